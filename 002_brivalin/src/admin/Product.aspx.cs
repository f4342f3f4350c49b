/*
 * Lists products for admins whose user_level is "0" and lets them delete rows or move to the add
 * page. Other levels get an alert and go to manager.aspx, and visitors without a Useradmin session
 * go to adminlogin.aspx.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.Profile;
using brivalin.sql;
public partial class admin_Product : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
            return;
        }

        //增加用户权限判断
        AdoSql sqllevel = new AdoSql();
        DataTable dtlevel = sqllevel.admincheck(Session["Useradmin"].ToString());
        // Assumes admincheck returns at least one row for the session name; an empty table throws
        // here.
        if (dtlevel.Rows[0]["user_level"].ToString() != "0")
        {

            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            Response.End();
            return;
        }

        if (!IsPostBack)
        {
            AdoSql sql = new AdoSql();
            DataTable dt = sql.readproduct();
            GridView1.DataSource = dt;
            GridView1.DataBind();
          
        }
    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        if (e.CommandName == "DelCmd")
        {
            // CommandArgument must hold the row's integer id; a non-numeric value throws.
            int id = System.Convert.ToInt32(e.CommandArgument);
            AdoSql sqldelproduct = new AdoSql();
            sqldelproduct.ExecuteSqlWrite("delete from product where id=" + id);
            // The script reloads Product.aspx, so Page_Load rebinds the grid without the deleted
            // row.
            Response.Write("<script>alert('该发布的产品删除成功！  ');window.location.href='Product.aspx'</script>");

        }
    }
    protected void Button1_Click(object sender, EventArgs e)
    {
        Response.Redirect("Product_append.aspx");
    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("Manager.aspx");
    }
}
