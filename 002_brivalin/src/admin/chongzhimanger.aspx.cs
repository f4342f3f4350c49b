/*
 * Shows every row that readcardall returns in GridView1, for level-"0" admins only. The login
 * check, level check and binding all sit inside the first-request branch. Button1 goes back to
 * manager.aspx.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using brivalin.sql;
using System.Data.SqlClient;
using System.Data.OleDb;

public class admin_chongzhimanger : System.Web.UI.Page
{
    protected HtmlHead Head1;
    protected Label Label1;
    protected GridView GridView1;
    protected Button Button1;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {

        if (!IsPostBack)
        {

            if (Session["Useradmin"] == null)
            {
                Response.Redirect("adminlogin.aspx");
                return;
            }

            AdoSql adomanager = new AdoSql();
            DataTable dtmanager = adomanager.admincheck(Session["Useradmin"].ToString());
            // Only user_level "0" continues. Rows[0] needs admincheck to return a row for the
            // session name.
            if (dtmanager.Rows[0]["user_level"].ToString() != "0")
            {
                Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
                // There is no Response.End here: return leaves Page_Load with the grid unbound,
                // and the alert script then sends the browser to manager.aspx.
                return;

            }

            AdoSql  acount= new AdoSql();
            DataTable dtcount = acount.readcardall();
            GridView1.DataSource = dtcount;
            GridView1.DataBind();
        }



    }








    protected void Button1_Click(object sender, EventArgs e)
    {
        Response.Redirect("manager.aspx");

    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {



    }
}
