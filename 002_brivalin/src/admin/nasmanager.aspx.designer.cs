public partial class admin_nasmanager
{
    protected global::System.Web.UI.WebControls.GridView GridView1;
}
