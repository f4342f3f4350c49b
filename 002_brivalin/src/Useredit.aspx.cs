/*
 * Lets a signed-in user change their broadband password. Page_Load sends visitors without a
 * UserSession value to Default.aspx. On first load it shows the account name of the user_inform
 * row whose id is in the query string. Button2_Click screens the new password, requires both boxes
 * to match and checks that the shown account is the session user. It then writes the lowercased
 * password to user_inform and user_pppoe, sends a UDP notice and returns to main.aspx.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Text.RegularExpressions;

public class Useredit : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected HtmlHead Head1;
    protected Label Label1;
    protected TextBox TextBox2;
    protected TextBox TextBox1;
    protected Button Button2;
    protected Button Button3;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (Session["UserSession"] == null)
        {
            // Response.Redirect with one argument ends the response, so a request without
            // UserSession never reaches the lookup below.
            Response.Redirect("Default.aspx");
        }
        if (!IsPostBack)
        {
            brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
            // The id query value must be an integer that matches a row; a missing value or an
            // empty table throws here.
            DataTable dt = ado.readuserid(int.Parse(Request.QueryString["id"].ToString()));

            // Label1 keeps this account name across postbacks, and Button2_Click compares it with
            // the session user.
            Label1.Text = dt.Rows[0]["user_pppoed"].ToString();
        }

    }

    protected void Button2_Click(object sender, EventArgs e)
    {
        if (!ProcessSqlStr(TextBox1.Text))
        {
            Response.Write("<script>alert('宽带密码存在非法输入！')</script>");
            TextBox1.Focus();
            return;
        }
        if (TextBox1.Text != TextBox2.Text)
        {
            TextBox2.Focus();
            Response.Write("<script>alert('两次密码输入不一样,请更正！')</script>");
            return;

        }

        if (TextBox1.Text.Trim().Length <= 1 | TextBox1.Text.Trim().Length > 20)
        {
            Response.Write("<script>alert('  密码为1-20位字符!  ')</script>");
            return;
        }
        string sessionUser = Session["UserSession"].ToString();
        // Case is ignored here. The account also goes into the first update's WHERE clause, so
        // only the session user's own row can change.
        if (!string.Equals(Label1.Text, sessionUser, StringComparison.OrdinalIgnoreCase))
        {
            Response.Redirect("main.aspx");
            return;
        }
        // Doubling single quotes keeps each value inside its quoted SQL literal; the password is
        // stored lowercased.
        string newPassword = TextBox1.Text.ToLower().Replace("'", "''");
        string pppoeUser = sessionUser.Replace("'", "''");
        brivalin.sql.AdoSql ado1 = new brivalin.sql.AdoSql();
        ado1.ExecuteSqlWrite("update  user_inform set user_password='" + newPassword + "' where id='" + int.Parse(Request.QueryString["id"].ToString()) + "' and user_pppoed='" + pppoeUser + "'");


        brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();

        ado.ExecuteSqlWrite("update  user_pppoe set user_password='" + newPassword + "' where user_name='" + pppoeUser + "'");
        websock.sock.MySocket mysock = new websock.sock.MySocket();
        mysock.Socksendudp("·40967‖自我管理‖" + Label1.Text + "‖·");
        Response.Redirect("main.aspx");

    }
    protected void Button3_Click(object sender, EventArgs e)
    {
        Response.Redirect("main.aspx");
    }

    /* 是否为字母、数字、符号 */
    public static bool IsLetterOrNumber(string str)
    {
        bool reval = Regex.IsMatch(str, @"[!#$%'()+\-:;<=>?@^{|}]");
        return reval;

    }

    /// <summary>
    /// Returns false when the lowercased input contains any listed fragment, or when it throws, as
    /// with null; an empty or blank string passes. For example, "a*b" contains "*" and fails, while
    /// "selection" passes because the keyword entry needs a trailing space.
    /// </summary>
    private bool ProcessSqlStr(string Str)
    {
        bool ReturnValue = true;
        try
        {
            if (Str.Trim() != "")
            {
                string SqlStr = "'¦and ¦exec ¦insert ¦select ¦delete ¦update ¦count ¦*¦chr ¦mid ¦master ¦truncate ¦char ¦declare";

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


}
