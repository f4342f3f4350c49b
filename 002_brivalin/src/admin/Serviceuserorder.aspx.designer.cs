public partial class admin_Serviceuserorder
{
    protected global::System.Web.UI.WebControls.GridView GridView1;
}
