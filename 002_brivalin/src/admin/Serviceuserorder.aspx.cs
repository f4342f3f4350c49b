/*
 * Shows level "0" admins the service orders of the account named in the pppoename query value and
 * lets them delete single orders. A deletion first sends a UDP notice carrying the row id, then
 * removes the user_pppoe row and returns to Serviceorder.aspx.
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
public partial class admin_Serviceuserorder : System.Web.UI.Page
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
        if (dtlevel.Rows[0]["user_level"].ToString() != "0")
        {

            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            Response.End();
            return;
        }


        if (!IsPostBack)
        {
            AdoSql sqlservice = new AdoSql();
            // A missing pppoename value throws at ToString here.
            DataTable dt = sqlservice.readservice(Request.QueryString["pppoename"].ToString());
            GridView1.DataSource = dt;
            GridView1.DataBind();

        }
    }
    protected void Button1_Click(object sender, EventArgs e)
    {
        Response.Redirect("Serviceorder.aspx");

    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        // The id is converted before the command name is checked, so every row command must carry
        // an integer argument.
        int id = System.Convert.ToInt32(e.CommandArgument);
        if (e.CommandName == "DelCmd")
        {
            websock.sock.MySocket  datatest = new websock.sock.MySocket();
            // The notice goes out before the delete, so it is sent even if the delete then fails.
            datatest.Socksendudp("·40978‖" + id + "‖·"); 
            AdoSql sqldelservice = new AdoSql();
            sqldelservice.ExecuteSqlWrite("delete from user_pppoe where id=" + id);
            Response.Write("<script>alert('删除用户服务订单成功！  ');window.location.href='Serviceorder.aspx'</script>");

        }
      
    }
}
