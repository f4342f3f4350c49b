/*
 * Lists NAS access entries from readnas for admins whose level is "0" and lets them delete one or
 * open nasadd.aspx to add another. Other admins get an alert and are sent to manager.aspx, and a
 * visitor without a Useradmin session goes to adminlogin.aspx.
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
public partial class admin_nasmanager : System.Web.UI.Page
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
        // An empty result from admincheck throws here, before the level is checked at all.
        if (dtlevel.Rows[0]["user_level"].ToString() != "0")
        {

            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            Response.End();
            return;
        }

        if (!IsPostBack)
        {
            AdoSql sqlnas = new AdoSql();
            DataTable dt = sqlnas.readnas();
            GridView1.DataSource = dt;
            GridView1.DataBind();

        }
    }
   
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("manager.aspx");
    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        if (e.CommandName == "DelCmd")
        {
            // A failed id conversion or delete shows the failure alert and does not reload the
            // page.
            try
            {
                int id = System.Convert.ToInt32(e.CommandArgument);
                AdoSql sqldelnas = new AdoSql();
                sqldelnas.ExecuteSqlWrite("delete from nas where id=" + id);
                // On success the script reloads nasmanager.aspx, so the list is read again without
                // the deleted entry.
                Response.Write("<script>alert('该NAS地址接入许可删除成功!  ');window.location.href='nasmanager.aspx'</script>");

            }
            catch
            {
                Response.Write("<script>alert('该NAS地址接入许可删除失败!  ')</script>");

            }
        }
    }
    protected void Button1_Click(object sender, EventArgs e)
    {
        Response.Redirect("nasadd.aspx");
    }
}
