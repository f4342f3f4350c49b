/*
 * Registers a new account. Each button click checks the fields in a fixed order and stops at the
 * first failure with an alert. The checks are a keyword blocklist, length limits, password
 * confirmation and numeric phone and age. Availability of the lowercased account name is then
 * checked with regjianyan. A successful insert starts the balance at 0 and logs the new user in
 * through Session["UserSession"]. A separate button runs only the blocklist and availability
 * checks, so a name can be tried before the form is sent.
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

public class regnet : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected Label Label9;
    protected Label Label1;
    protected TextBox user_pppoed;
    protected Button Button2;
    protected Label Label2;
    protected TextBox user_password;
    protected Label Label8;
    protected TextBox user_password1;
    protected Label Label7;
    protected TextBox user_name;
    protected Label Label3;
    protected TextBox user_department;
    protected Label Label10;
    protected TextBox user_address;
    protected Label Label4;
    protected TextBox user_telephone;
    protected Label Label5;
    protected TextBox user_age;
    protected Label Label6;
    protected DropDownList user_sex;
    protected Button Button1;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {

    }

    protected void Button1_Click(object sender, EventArgs e)
    {

        if (!ProcessSqlStr(user_pppoed.Text))
        {
            Response.Write("<script>alert('申请帐号存在非法输入！')</script>");
            user_pppoed.Focus();
            return;
        }
        if (!ProcessSqlStr(user_password.Text))
        {
            Response.Write("<script>alert('帐号密码存在非法输入！')</script>");
            user_password.Focus();
            return;
        }
        if (!ProcessSqlStr(user_department.Text))
        {
            Response.Write("<script>alert('单位地址存在非法输入！')</script>");
            user_department.Focus();
            return;
        }

        if (!ProcessSqlStr(user_pppoed.Text))
        {
            Response.Write("<script>alert('申请帐号存在非法输入！')</script>");
            user_pppoed.Focus();
            return;
        }

        if (!ProcessSqlStr(user_address.Text))
        {
            Response.Write("<script>alert('存在非法输入！')</script>");
            user_address.Focus();
            return;
        }
               

        // This limit is applied to the untrimmed text, while the minimum below uses the trimmed
        // text. So " ab" passes both checks, with length 3 and then 2.
        if (user_pppoed.Text.Length > 20)
        {
            user_pppoed.Focus();
            Response.Write("<script>alert('申请的帐户名请低于20个字符,以字母和数字组合,才认可!  ')</script>");
            return;
        }
        if (user_pppoed.Text.Trim().Length <= 1)
        {
            user_pppoed.Focus();
            Response.Write("<script>alert('申请的帐户名问题,请至少2位字符以上才认可!  ')</script>");
            return;
        }


        // The two entries are compared exactly, before trimming, so a trailing space in only one
        // of them fails here.
        if (user_password.Text != user_password1.Text)
        {
            Response.Write("<script>alert('密码2次不一样,请更正!  ')</script>");
            user_password.Focus();
            return;

        }

        if (user_password.Text.Trim().Length < 1 | user_password.Text.Trim().Length > 20)
        {
            user_password.Focus();
            Response.Write("<script>alert('密码必须为1-20个字符才认可!  ')</script>");
            return;
        }




        // The phone must parse as a float. "13800000000" passes, while a number with a dash or a
        // space between its digits fails.
        if (IsNumberic(user_telephone.Text) == false)
        {
            Response.Write("<script>alert('电话号码肯定是您真实的号码,并且是数字啊!  ')</script>");
            user_telephone.Focus();
            return;

        }
        if (IsNumberic(user_age.Text) == false)
        {
            Response.Write("<script>alert('年龄必须为数字才被系统认可!  ')</script>");
            user_age.Focus();
            return;

        }
     
        brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
        // The lowercased name is checked, so "Bob" is refused when "bob" already exists.
        DataTable dtprod = ado.regjianyan(user_pppoed.Text.ToLower());
        if (dtprod.Rows.Count >= 1)
        {
            user_pppoed.Text = "";
            Response.Write("<script>alert('申请的帐户名不可用,请更改申请帐户名!  ')</script>");
            user_pppoed.Focus();
            return;

        }
        try
        {
            brivalin.sql.AdoSql ado1 = new brivalin.sql.AdoSql();

            //注册登记提交
            ado1.ExecuteSqlWrite("insert into  user_inform (user_name,user_department,user_address,user_telephone,user_age,user_sex,user_date,user_pppoed,user_password,user_count) values('" + user_name.Text.ToLower().Replace("'", "''") + "','" + user_department.Text.ToLower().Replace("'", "''") + "','" + user_address.Text.Replace("'", "''") + "','" + user_telephone.Text.Replace("'", "''") + "','" + user_age.Text.Replace("'", "''") + "','" + user_sex.Text.Replace("'", "''") + "',@now,'" + user_pppoed.Text.Replace("'", "''") + "','" + user_password.Text.Trim().Replace("'", "''") + "','" + 0 + "')", new System.Data.SqlClient.SqlParameter[] { new System.Data.SqlClient.SqlParameter("@now", System.DateTime.Now) });
            Session["UserSession"] = user_pppoed.Text.ToLower();
            Response.Write("<script>alert('用户注册成功!然后购买充值卡为帐户充值-购买订单服务!  ');window.location.href='main.aspx'</script>");
        }
        catch
        {

            Response.Write("<script>alert('注册失败,请重新注册!  ')</script>");

        }

    }
    protected void Button2_Click(object sender, EventArgs e)
    {

        if (!ProcessSqlStr(user_pppoed.Text))
        {
            Response.Write("<script>alert('申请帐号存在非法输入！')</script>");
            user_pppoed.Focus();
            return;
        }



        // A blank name skips the lookup, so no alert appears for it.
        if (user_pppoed.Text.Trim() != "")
        {
            brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
            DataTable dtprod = ado.regjianyan(user_pppoed.Text.ToLower());
            if (dtprod.Rows.Count >= 1)
            {
                user_pppoed.Text = "";
                Response.Write("<script>alert('该帐户不可用,请更改!  ')</script>");
                user_pppoed.Focus();
                return;

            }
            Response.Write("<script>alert('该帐户可以注册!  ');</script>");
        }

    }
    /// <summary>
    /// True when Convert.ToSingle parses the text. The culture's decimal separator and exponent
    /// forms are accepted, so "1e3" passes.
    /// </summary>
    public bool IsNumberic(string tmp)
    {
        try
        {
            System.Convert.ToSingle(tmp);
            return true;

        }
        catch
        { return false; }

    }
    //判断是否字符串含有特殊符号 
    //返回值列表true含有,false不含有。 

    /* 是否为字母、数字、符号 */
    public static bool IsLetterOrNumber(string str)
    {
        // Returns true when any one listed punctuation character appears anywhere in the text:
        // "a#b" gives true and "abc" gives false.
        bool reval = Regex.IsMatch(str, @"[!#$%'()+\-:;<=>?@^{|}]");
        return reval;

    }
    private bool ProcessSqlStr(string Str)
    {
        bool ReturnValue = true;
        try
        {
            if (Str.Trim() != "")
            {
                // Unlike the card page, this list also has "or ". Because entries are matched as
                // plain substrings of the lowercased text, "Floor 3" is rejected.
                string SqlStr = "'¦or ¦and ¦exec ¦insert ¦select ¦delete ¦update ¦count ¦*¦chr ¦mid ¦master ¦truncate ¦char ¦declare";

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
