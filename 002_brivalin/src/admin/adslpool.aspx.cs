/*
 * Lists the address-pool rows read by readrate for level "0" admins, with links to add a pool or
 * go back to manager.aspx. Deleting a row removes it from the rate table by id and reloads the
 * page through a script, so Page_Load rebinds the list.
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
public partial class admin_adslpool : System.Web.UI.Page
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
        // Only the level in the first returned row is checked; any value other than "0" ends the
        // response after the alert.
        if (dtlevel.Rows[0]["user_level"].ToString() != "0")
        {

            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            Response.End();
            return;
        }

        if (!IsPostBack)
        {
            AdoSql sqlrate = new AdoSql();
            DataTable dt = sqlrate.readrate();
            GridView1.DataSource = dt;
            GridView1.DataBind();

        }
    }
    protected void Button1_Click(object sender, EventArgs e)
    {
        Response.Redirect("adslpoolappend.aspx"); 
    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        if (e.CommandName == "DelCmd")
        {
            // Conversion and database errors both land in the catch, which shows an alert without
            // reloading and leaves the user on the page.
            try
            {
                int id = System.Convert.ToInt32(e.CommandArgument);
                AdoSql sqldelrate = new AdoSql();
                sqldelrate.ExecuteSqlWrite("delete from rate where id=" + id);

                Response.Write("<script>alert('地址池删除成功!  ');window.location.href='adslpool.aspx'</script>");
            }
            catch
            {
                Response.Write("<script>alert('地址池删除失败!  ')</script>");
            }
        }
    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("manager.aspx");
    }
}
