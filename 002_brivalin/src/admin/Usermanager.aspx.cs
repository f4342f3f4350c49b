/*
 * Sends a visitor whose session lacks Useradmin to adminlogin.aspx; for any other, it rebinds
 * GridView1 to AdoSql.readalluser on every load, so postbacks show freshly read rows.
 */
using System;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using brivalin.sql;

public class admin_Usermanager : Page, IRequiresSessionState
{
    protected GridView GridView1;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (base.Session["Useradmin"] == null)
        {
            base.Response.Redirect("adminlogin.aspx");
            return;
        }
        AdoSql sql = new AdoSql();
        this.GridView1.DataSource = sql.readalluser();
        this.GridView1.DataBind();
    }
}
