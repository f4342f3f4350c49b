/*
 * Handles a login form that checks a one-time code first and then calls xnzyfuwu with the
 * lowercased user name and password. At least one returned row stores the lowercased name in
 * Session["UserSession"] and redirects to fuwuedit.aspx. Any failure clears that session value. A
 * plain GET is redirected to an external site, so only postbacks reach the form logic.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public class login : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected HtmlHead Head1;
    protected Label Label1;
    protected TextBox username;
    protected Label Label2;
    protected TextBox password;
    protected Label Label4;
    protected TextBox TextBox1;
    protected ImageButton ImageButton1;
    protected Label Label7;
    protected Label usrip;
    protected Button LoginCmd;
    protected Button Button1;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (!IsPostBack)
        {
            usrip.Text = Request.ServerVariables["Remote_Addr"].ToString();
            // Response.Redirect ends the response, so the address placed in usrip is never
            // rendered.
            Response.Redirect("http://www.baidu.com");
        }
    }
    protected void LoginCmd_Click(object sender, EventArgs e)
    {

        string CheckCode = Convert.ToString(Session["CheckCode"]);
        // The stored code is removed before the comparison, so a wrong guess uses it up. A missing
        // code becomes "" and is always rejected.
        Session.Remove("CheckCode");
        if (CheckCode == "" || CheckCode.ToLower() != TextBox1.Text.ToLower())
        {
            Session["UserSession"] = null;
            Response.Write("<script>alert('对不起，验证码不正确，请重新输入！')</script>");
            return;
        }
        else
        {

            brivalin.sql.AdoSql li = new brivalin.sql.AdoSql();
            DataTable dt = li.xnzyfuwu(username.Text.ToLower(), password.Text.ToLower());
            // Any number of matching rows (one or more) counts as success.
            if (dt.Rows.Count >= 1)
            {
                Session["UserSession"] = username.Text.ToLower(); ;
                Response.Redirect("fuwuedit.aspx");
            }
            else
            {
                Session["UserSession"] = null;
                Response.Write("<script>alert('对不起，用户名、密码不正确，请重新输入！')</script>");
                return;
            }
        }
    }
    protected void Button1_Click(object sender, EventArgs e)
    {

    }
    /// <summary>
    /// Writes a script that closes the browser window. The server does no other work.
    /// </summary>
    protected void Button1_Click1(object sender, EventArgs e)
    {
     
        Response.Write("<script>window.close()</script>");
    }
}
