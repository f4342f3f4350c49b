public partial class admin_adslpool
{
    protected global::System.Web.UI.WebControls.GridView GridView1;
}
