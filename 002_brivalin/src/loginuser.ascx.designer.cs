public partial class loginuser
{
    protected global::System.Web.UI.WebControls.TextBox username;
    protected global::System.Web.UI.WebControls.TextBox password;
    protected global::System.Web.UI.WebControls.TextBox checkcode;
}
