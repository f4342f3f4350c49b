/*
 * Lists the logged-in user's recharge log, from readlog, in a paged grid and sends visitors
 * without a session to default.aspx. The grid is bound on the first load. Later postbacks rely on
 * the grid's saved state, except page changes, which load the log again and bind it at the new
 * page index.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public class userreport : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected HtmlHead Head1;
    protected Label Label1;
    protected GridView GridView1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        // The second condition forces this block on any request without a session, so a postback
        // after the session expires also redirects.
        if (!IsPostBack || Session["UserSession"] == null)
        {
            if (Session["UserSession"] != null)
            {
                brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
                DataTable dt = ado.readlog(Session["UserSession"].ToString());
                GridView1.DataSource = dt;
                GridView1.DataBind();  
            }
            else
            {
                Response.Redirect("default.aspx");
            }
        }
    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("Main.aspx");

    }

    protected void GridView1_PageIndexChanging(object sender, GridViewPageEventArgs e)
    {
        // The new index must be set before DataBind so the grid shows the requested page of the
        // fresh data.
        GridView1.PageIndex = e.NewPageIndex;
        brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
        // The session value is read with no null check, so a paging click after the session is
        // gone throws here.
        DataTable dt = ado.readlog(Session["UserSession"].ToString());
        GridView1.DataSource = dt;
        GridView1.DataBind(); 
    }
    protected void GridView1_SelectedIndexChanged(object sender, EventArgs e)
    {

    }

}
