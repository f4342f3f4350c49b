/*
 * Adds an admin account from a form, open only to a session admin whose user_level is "0".
 * Page_Load checks that level on every request and ends the response otherwise, so the click
 * handler only runs after it passes. The click handler checks the lengths, stores the password as
 * a lowercase MD5 hex string and inserts the row with the chosen level.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using brivalin.sql;

public class admin_Adminappend : Page, IRequiresSessionState
{
    protected TextBox TextBox1;
    protected TextBox TextBox2;
    protected DropDownList DropDownList1;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        // A session name with no admin row makes Rows[0] throw; a present row with any level other
        // than "0" gets an alert that returns to manager.aspx.
        if (base.Session["Useradmin"] != null)
        {
            AdoSql sql = new AdoSql();
            DataTable table = sql.admincheck(base.Session["Useradmin"].ToString());
            if (table.Rows[0]["user_level"].ToString() != "0")
            {
                base.Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
                base.Response.End();
                return;
            }
        }
        else
        {
            base.Response.Redirect("adminlogin.aspx");
        }
    }

    protected void Button1_Click(object sender, EventArgs e)
    {
        // Both fields must be 1 to 20 characters after trimming; the first failing field gets
        // focus and an alert.
        if ((this.TextBox1.Text.Trim().Length < 1) || (this.TextBox1.Text.Trim().Length > 20))
        {
            this.TextBox1.Focus();
            base.Response.Write("<script>alert('请输入1-20位的普通管理员名!  ')</script>");
            return;
        }
        if ((this.TextBox2.Text.Trim().Length < 1) || (this.TextBox2.Text.Trim().Length > 20))
        {
            this.TextBox2.Focus();
            base.Response.Write("<script>alert('请输入1-20位的普通管理员密码!  ')</script>");
            return;
        }
        try
        {
            AdoSql sql = new AdoSql();
            // The password is stored as md5(..., 32), the full 32-character digest, and the level
            // is the dropdown's selected value as text.
            sql.ExecuteSqlWrite("insert into admin (user_name,user_password,user_level) values(@user_name,@user_password,@user_level)", new SqlParameter[] { new SqlParameter("@user_name", this.TextBox1.Text), new SqlParameter("@user_password", md5(this.TextBox2.Text, 32)), new SqlParameter("@user_level", this.DropDownList1.SelectedValue) });
            base.Response.Write("<script>alert('管理员添加成功!  ');window.location.href='Adminmanger.aspx'</script>");
        }
        catch
        {
            // Any exception from the insert ends here with a failure alert.
            base.Response.Write("<script>alert('管理员添加失败!  ')</script>");
        }
    }

    protected void Button2_Click(object sender, EventArgs e)
    {
        base.Response.Redirect("Manager.aspx");
    }

    /// <summary>
    /// Length 16 returns hex characters 8 through 23 of the lowercase MD5 digest; any other length
    /// returns all 32, so md5("x", 20) equals md5("x", 32).
    /// </summary>
    public static string md5(string str, int length)
    {
        if (length == 16)
        {
            return FormsAuthentication.HashPasswordForStoringInConfigFile(str, "MD5").ToLower().Substring(8, 16);
        }
        return FormsAuthentication.HashPasswordForStoringInConfigFile(str, "MD5").ToLower();
    }
 }
