/*
 * Logs an administrator in: AdoSql.adminlogin gets the trimmed name and admin_Adminappend.md5 of
 * the untrimmed password, and a returned row sets Session["Useradmin"] and redirects to
 * manager.aspx; otherwise an alert is written.
 */
using System;
using System.Data;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using brivalin.sql;

public class admin_adminlogin : Page, IRequiresSessionState
{
    protected TextBox TextBox1;
    protected TextBox TextBox2;
    protected Button Button1;
    protected HtmlForm form1;

    protected void Button1_Click(object sender, EventArgs e)
    {
        AdoSql sql = new AdoSql();
        DataTable table = sql.adminlogin(this.TextBox1.Text.Trim(), admin_Adminappend.md5(this.TextBox2.Text, 32));
        if (table.Rows.Count > 0)
        {
            // The admin pages only test this key for null before showing their data.
            base.Session["Useradmin"] = table.Rows[0]["user_name"].ToString();
            base.Response.Redirect("manager.aspx");
            return;
        }
        base.Response.Write("<script>alert('管理员名或密码错误!  ')</script>");
    }
}
