/*
 * Login control that checks a one-time verification code before checking the user name and
 * password. Button1 takes the stored code out of the session so each code serves a single attempt.
 * It then asks xiaoyan for matching rows and signs the user in on exactly one match. Button2 signs
 * the user out.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public partial class loginuser : System.Web.UI.UserControl
{
    protected void Page_Load(object sender, EventArgs e)
    {
    }
    protected void Button1_Click1(object sender, EventArgs e)
    {
        string code = Convert.ToString(Session["CheckCode"]);
        // Removed before the comparison, so a code cannot be reused whether this attempt succeeds
        // or fails.
        Session.Remove("CheckCode");
        if (code == "" || code.ToLower() != checkcode.Text.ToLower())// 不匹配:
        {
            Session["UserSession"] = null;
            Response.Write("<script>alert('对不起，用户名、密码或者验证码不正确，请重新输入！')</script>");
            return;
        }
        else//匹配!
        {
            brivalin.sql.AdoSql sqladd = new brivalin.sql.AdoSql();
            DataTable t5 = sqladd.xiaoyan(username.Text, password.Text);
            // Zero or several rows both fail. The message matches the wrong-code one, so the reply
            // does not reveal which check failed.
            if (t5.Rows.Count == 1)//用户名正确 
            {
                Session["UserSession"] = username.Text;
                Response.Redirect("Default.aspx");
            }
            else//用户名不正确 
            {
                Session["UserSession"] = null;
                Response.Write("<script>alert('对不起，用户名、密码或者验证码不正确，请重新输入！')</script>");
            }
        }
    }
    protected void Button2_Click1(object sender, EventArgs e)
    {
        Session["UserSession"] = null;
        Response.Redirect("Default.aspx");
    }
}
