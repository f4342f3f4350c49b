/*
 * Handles the customer login page. The two text boxes and the check code are validated in turn. A
 * single matching account row puts the lowercased account name into Session["UserSession"] and
 * redirects to main.aspx. The expected check code is the one CheckCode stores in
 * Session["CheckCode"] when it draws its image, so the image request must come before the login
 * post. The other buttons clear the session or close the window with a script, and static helpers
 * read the client address.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public class Default : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected HtmlHead Head1;
    protected TextBox username;
    protected TextBox password;
    protected TextBox TextBox3;
    protected ImageButton ImageButton1;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// The forwarded-for header is read only when a Via header is present; if that leaves an empty
    /// string, the direct REMOTE_ADDR value is returned instead.
    /// </summary>
    public static string GetClientIp()
    {
        string UserIP = string.Empty;
        if (!string.IsNullOrEmpty(HttpContext.Current.Request.ServerVariables["HTTP_VIA"]))
        {
            UserIP = Convert.ToString(HttpContext.Current.Request.ServerVariables["HTTP_X_FORWARDED_FOR"]);
        }

        if (string.IsNullOrEmpty(UserIP))
            UserIP = Convert.ToString(HttpContext.Current.Request.ServerVariables["REMOTE_ADDR"]);
        return UserIP;
    }

    private static int ipaddressnumber(string userip)
    {
        string[] strip = userip.Split('.');
        return Convert.ToInt16(strip[2]);
    }


    protected void Button1_Click1(object sender, System.EventArgs e)
    {
        Session["UserSession"] = null;
        Response.Write("<script>window.close()</script>");
    }
    /// <summary>
    /// Returns false when the lowercased input contains any listed token and true otherwise; empty
    /// or all-space input passes, and any exception (such as a null string) yields false.
    /// </summary>
    private bool ProcessSqlStr(string Str)
    {
        bool ReturnValue = true;
        try
        {
            if (Str.Trim() != "")
            {
                string SqlStr = "'¦or ¦and ¦exec ¦insert ¦select ¦delete ¦update ¦count ¦*¦chr ¦mid ¦master ¦truncate ¦char ¦declare";

                // Splitting on the broken-bar separator gives tokens such as a single quote, "or "
                // and "select " with their trailing space, so "o'neil" and "tom or jerry" fail
                // while "selected" passes.
                string[] anySqlStr = SqlStr.Split('¦');

                foreach (string ss in anySqlStr)
                {
                    if (Str.ToLower().IndexOf(ss) >= 0)
                    {
                        ReturnValue = false;
                        break;
                    }
                }
            }
        }

        catch
        {

            ReturnValue = false;
        }

        return ReturnValue;
    }

    protected void Button2_Click(object sender, System.EventArgs e)
    {
        Response.Write("<script>window.close()</script>");
    }

    protected void Button1_Click2(object sender, EventArgs e)
    {

        // Username and password must each be non-blank and pass ProcessSqlStr; the first field
        // that fails gets focus and an alert, and the later steps do not run.
        if (!ProcessSqlStr(username.Text) || username.Text.Trim() == "")
        {
            Response.Write("<script>alert('宽带帐户名输入错误! ')</script>");
            username.Focus();
            return;
        }

        if (!ProcessSqlStr(password.Text) || password.Text.Trim() == "")
        {
            Response.Write("<script>alert('宽带密码输入错误! ')</script>");
            password.Focus();
            return;
        }
        try
        {
            // Convert.ToString turns a missing session value into an empty string, which the check
            // below rejects; removing the code before comparing makes each code good for one
            // attempt only.
            string CheckCode = Convert.ToString(Session["CheckCode"]);
            Session.Remove("CheckCode");
            if (CheckCode == "" || CheckCode.ToLower() != TextBox3.Text.ToLower())
            {

                Response.Write("<script>alert('验证码不正确，请重新输入! ')</script>");
                return;
            }
        }
        catch
        {
            Response.Redirect("default.aspx");
            return;
        }
        try
        {
            brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
            // Both fields are lowercased before the lookup, so the stored account name and
            // password must match in lower case.
            DataTable dtref = ado.xiaoyan(username.Text.ToLower(), password.Text.ToLower());
            // Only exactly one matching row logs in; zero or several rows fall through to the
            // retry alert.
            if (dtref.Rows.Count == 1)
            {

                Session["UserSession"] = username.Text.ToLower();
                Response.Redirect("main.aspx");
            }
            else
            {

                Response.Write("<script>alert('请重新输入!')</script>");
                return;
            }
        }
        catch
        {
            Response.Write("<script>alert('请重新输入!')</script>");
        }
    }
}
