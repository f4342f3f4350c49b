public partial class admin_Countlog
{
    protected global::System.Web.UI.WebControls.DropDownList DropDownList1;
    protected global::eWorld.UI.CalendarPopup txtDate1;
    protected global::eWorld.UI.CalendarPopup txtDate2;
    protected global::System.Web.UI.WebControls.GridView GridView1;
}
