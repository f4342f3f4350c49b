/*
 * Redeems a prepaid card for the logged-in user. The card number and password are screened against
 * a keyword list, then a one-time check code is compared. The card is then looked up and must not
 * be past its end date. Its value is added to the user's balance, the card is marked as used by
 * this user, and a log row records the amount. The three writes run one after another as separate
 * calls.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public class countcard : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected Label Label3;
    protected Label Label1;
    protected TextBox TextBox1;
    protected Label Label2;
    protected TextBox TextBox2;
    protected Label Label4;
    protected TextBox TextBox3;
    protected Image Image1;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        // Button1_Click reads Session["UserSession"] without a null check, so a visitor without a
        // session is redirected here.
        if (Session["UserSession"] == null)
        {
            Response.Redirect("Default.aspx");
        }
    }
  
    protected void Button1_Click(object sender, EventArgs e)
    {

        if (!ProcessSqlStr(TextBox1.Text))
        {
            Response.Write("<script>alert('充值卡输入错误，重新输入！')</script>");
            TextBox1.Focus();
            return;
        }
        if (!ProcessSqlStr(TextBox2.Text))
        {
            Response.Write("<script>alert('卡密码输入错误，重新输入！')</script>");
            TextBox2.Focus();
            return;
        }
        // The code is removed before it is compared, so each generated code can be tried only
        // once. When none was stored, Convert.ToString gives "" and the check fails.
        string CheckCode = Convert.ToString(Session["CheckCode"]);
        Session.Remove("CheckCode");
        if (CheckCode == "" || CheckCode.ToLower() != TextBox3.Text.ToLower())
        {

            Response.Write("<script>alert('对不起，验证码不正确，请重新输入！')</script>");
            return;
        }
        

        brivalin.sql.AdoSql sd = new brivalin.sql.AdoSql();
        // The rows returned for the number and password entered decide the result. An empty result
        // rejects the card, and only Rows[0] is used after that.
        DataTable dtsd = sd.readcard(TextBox1.Text, TextBox2.Text);
        if (dtsd.Rows.Count == 0)
        {
            Response.Write("<script>alert('对不起，充值卡号不存在，请重新输入！')</script>");
            return;
        }
        else
        {
            // A card whose end date is earlier than the current server time is rejected. The date
            // text must parse, or Convert.ToDateTime throws.
            if (Convert.ToDateTime(dtsd.Rows[0]["card_enddate"].ToString()) < System.DateTime.Now)
            {
                Response.Write("<script>alert('对不起，充值卡为废卡，请重新输入！')</script>");
                return;
            }
        }
        float count = Convert.ToSingle(dtsd.Rows[0]["card_count"].ToString());

        brivalin.sql.AdoSql adosj = new brivalin.sql.AdoSql();
        DataTable dtsj = adosj.readuser(Session["UserSession"].ToString());

        // Example: a card worth 50 and a balance of 20.5 give 70.5, which is written back as the
        // text "70.5". readuser must return a row, or Rows[0] throws.
        count = count + Convert.ToSingle(dtsj.Rows[0]["user_count"].ToString());

        // Quotes in the session name are doubled once here, and the result is reused by all three
        // statements below.
        string sessionUser = Session["UserSession"].ToString().Replace("'", "''");
        //更新余额
        brivalin.sql.AdoSql ado1 = new brivalin.sql.AdoSql();
        ado1.ExecuteSqlWrite("update user_inform set user_count='" + count.ToString() + "' where user_pppoed='" + sessionUser + "'");
        //修改充值卡为废卡
        brivalin.sql.AdoSql ado2 = new brivalin.sql.AdoSql();

        // The use time is passed as the @now parameter rather than put into the SQL text.
        ado2.ExecuteSqlWrite("update count_card set card_stat='废卡',card_user='" + sessionUser + "',card_usedate=@now where card_number='" + TextBox1.Text.Replace("'", "''") + "'", new System.Data.SqlClient.SqlParameter[] { new System.Data.SqlClient.SqlParameter("@now", System.DateTime.Now) });
        //增加充值日志
        brivalin.sql.AdoSql ado3 = new brivalin.sql.AdoSql();
        ado3.ExecuteSqlWrite("insert into user_countlog (username,indate,manager,count) values('" + sessionUser + "',@now,'充值卡','" + dtsd.Rows[0]["card_count"].ToString().Replace("'", "''") + "')", new System.Data.SqlClient.SqlParameter[] { new System.Data.SqlClient.SqlParameter("@now", System.DateTime.Now) });
        Response.Write("<script>alert('恭喜您, 充值成功!  ');window.location.href='main.aspx'</script>");
    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("main.aspx");
    }
    /// <summary>
    /// Returns false when the lowercased text contains any entry of the list. For example, "abc*1"
    /// fails on "*" and "x and y" fails on "and ". Blank or all-space text is accepted, and a null
    /// argument is caught and gives false.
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
