public partial class admin_Product
{
    protected global::System.Web.UI.WebControls.GridView GridView1;
}
