// Stand-in for FreeTextBoxControls.FreeTextBox: a multi-line text field whose Text is what was posted.
namespace FreeTextBoxControls
{
    using System.Web.UI.WebControls;

    public class FreeTextBox : TextBox
    {
        public FreeTextBox()
        {
            TextMode = TextBoxMode.MultiLine;
        }
    }
}
