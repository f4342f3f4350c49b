/*
 * Lets a logged-in admin view and edit one customer record, chosen by the numeric "id" query
 * value. The first load fills the manager list with every admin name, copies the customer's row
 * into the form, and keeps the original account name in oldname. Admins whose user_level is not
 * "0" may only save customers they manage. Save repeats that check, validates each field, and
 * checks the new account name with findpppoe. It then updates user_inform and the user_pppoe row
 * found through oldname, and sends a UDP message that carries the account name.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.Profile;
using brivalin.sql;
public partial class admin_Useredit : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        // Every later step reads Session["Useradmin"], so a request without it leaves at once.
        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
            return;
        }

        // Everything below runs only on the first GET. On a postback the form keeps its edited
        // values and oldname keeps the name loaded here.
        if (!IsPostBack)
        {
            //增加用户权限判断
            AdoSql sqlcli = new AdoSql();
            DataTable dt = sqlcli.readadminall();
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                DropDownList2.Items.Add(dt.Rows[i]["user_name"].ToString());

            }

            AdoSql sql = new AdoSql();
             // int.Parse throws when "id" is missing or not a whole number. An id with no row
             // (Rows.Count 0) leaves the form empty.
             dt = sql.readuserid(int.Parse(Request.QueryString["id"].ToString()));
            if (dt.Rows.Count == 1)
            {
                TextBox1.Text = dt.Rows[0]["user_name"].ToString();
                
                TextBox2.Text = dt.Rows[0]["user_address"].ToString();
                TextBox3.Text = dt.Rows[0]["user_department"].ToString();
                TextBox4.Text = dt.Rows[0]["user_telephone"].ToString();
                TextBox5.Text = dt.Rows[0]["user_age"].ToString();
                // Only an exact match with that stored value selects item 0. Any other value, even
                // an empty one, selects item 1.
                if (dt.Rows[0]["user_sex"].ToString() == "男")
                    DropDownList1.SelectedIndex = 0;
                else
                    DropDownList1.SelectedIndex = 1;
                DropDownList2.SelectedValue = dt.Rows[0]["user_manger"].ToString();
                TextBox6.Text = dt.Rows[0]["user_pppoed"].ToString();
                // This is the account name as loaded. Button1_Click uses it to find the user_pppoe
                // row after the name may have been changed in TextBox6.
                oldname.Text = dt.Rows[0]["user_pppoed"].ToString();
                TextBox7.Text = dt.Rows[0]["user_password"].ToString();
                TextBox8.Text = dt.Rows[0]["user_memo"].ToString();
            }

            AdoSql sqllevel = new AdoSql();
            DataTable dtlevel = sqllevel.admincheck(Session["Useradmin"].ToString());
            // Only level "0" is unrestricted. The code assumes the logged-in admin has a row,
            // because Rows[0] throws if none comes back.
            if (dtlevel.Rows[0]["user_level"].ToString() != "0")
            {

                DropDownList2.Enabled = false;
                // The comparison uses the manager just selected from the customer's row, so a
                // restricted admin keeps Save enabled only for their own customers.
                if (DropDownList2.SelectedValue != Session["Useradmin"].ToString())
                {
                    Button1.Enabled = false;

                    Response.Write("<script>alert('你不是该客户的管理用户,你只能查看,不能修改该客户信息,!  ')</script>");
                    

                }
            }
        }
    }
   
    
    protected void Button1_Click(object sender, EventArgs e)
    {

        AdoSql adochu = new AdoSql();
        DataTable dthu = adochu.admincheck(Session["Useradmin"].ToString());
        // Disabled controls are enforced only in the browser, so the rule from Page_Load is
        // checked again on the server before anything is written.
        if (dthu.Rows[0]["user_level"].ToString() != "0")
        {
            if (DropDownList2.SelectedValue != Session["Useradmin"].ToString())
            {

                Response.Write("<script>alert('你不是该客户的管理用户,你无权修改该客户信息!  ')</script>");
                return;
            }
        }
          
        // The single | evaluates both sides. A blank or all-space name (trimmed length 0) and a
        // 21-character name both fail.
        if (TextBox1.Text.Trim().Length < 1 | TextBox1.Text.Trim().Length > 20)
        {
            TextBox1.Focus();

            Response.Write("<script>alert('请输入完整的用户姓名,为1-20位字符!  ')</script>");
            return;
        }
        if (TextBox2.Text.Trim().Length < 1 | TextBox2.Text.Trim().Length > 200)
        {
            TextBox2.Focus();
            Response.Write("<script>alert('请输入完整的单位/地址,为1-200位字符!  ')</script>");
            return;
        }
        if (TextBox3.Text.Trim().Length < 1 | TextBox3.Text.Trim().Length > 200)
        {
            TextBox3.Focus();
            Response.Write("<script>alert('请输入完整的证件号码,为1-200位字符!  ')</script>");
            return;
        }
        if (TextBox4.Text.Trim().Length < 1 | TextBox4.Text.Trim().Length > 200)
        {
            TextBox4.Focus();
            Response.Write("<script>alert('请输入完整的用户电话,为1-20位字符!  ')</script>");
            return;
        }
        // IsNumberic accepts anything Convert.ToSingle can parse, so "25" and "25.5" pass and ""
        // fails.
        if (IsNumberic(TextBox5.Text) == false)
        {
            TextBox5.Focus();

            Response.Write("<script>alert('年龄必须为数字!  ')</script>");
            return;
        }

        if (TextBox6.Text.Trim().Length < 2 | TextBox6.Text.Trim().Length > 20)
        {
            TextBox6.Focus();
            Response.Write("<script>alert('输入帐户名为2-20位字符!  ')</script>");
            return;
        }
        if (TextBox7.Text.Trim().Length < 1 | TextBox7.Text.Trim().Length > 20)
        {
            TextBox7.Focus();
            Response.Write("<script>alert('帐户密码为1-20位字符!  ')</script>");
            return;
        }
        //增加新判断
        AdoSql remang = new AdoSql();
         // When findpppoe returns exactly one row for the new name and this id, the save stops and
         // the page reloads with the same id.
         DataTable mang = remang.findpppoe(TextBox6.Text.Trim(),int.Parse(Request.QueryString["id"].ToString()));
         if (mang.Rows.Count == 1)
         {
             Response.Write("<script>alert('  帐户名修改是不成功的!  ');window.location.href='Useredit.aspx?id=" + int.Parse(Request.QueryString["id"].ToString()) + "'</script>");
             TextBox6.Focus();
             return;
         }
        AdoSql adozhu = new AdoSql();
        // The password is stored lowercased and every text value goes through SqlText. The account
        // name is stored here exactly as typed.
        adozhu.ExecuteSqlWrite("update user_inform set user_name='" + SqlText(TextBox1.Text.ToString()) + "',user_address='" + SqlText(TextBox2.Text) + "',user_department='" + SqlText(TextBox3.Text) + "',user_telephone='" + SqlText(TextBox4.Text) + "',user_age='" + SqlText(TextBox5.Text) + "',user_sex='" + SqlText(DropDownList1.SelectedItem.Text) + "',user_password='" + SqlText(TextBox7.Text.ToLower()) + "',user_pppoed='" + SqlText(TextBox6.Text) + "',user_memo='" + SqlText(TextBox8.Text) + "',user_manger='" + SqlText(DropDownList2.SelectedValue) + "' where id=" + int.Parse(Request.QueryString["id"].ToString()) + "");


        AdoSql map = new AdoSql();
        // This update must use oldname, because user_inform may already hold the new account name.
        // Here both the new name and the password are lowercased.
        map.ExecuteSqlWrite("update user_pppoe set user_password='" + SqlText(TextBox7.Text.ToLower()) + "',user_name='" + SqlText(TextBox6.Text.ToLower()) + "' where user_name='" + SqlText(oldname.Text) + "'");
        websock.sock.MySocket datatest = new websock.sock.MySocket();
        datatest.Socksendudp("·40967‖"+TextBox6.Text+"‖·") ;
        Response.Write("<script>alert('更新用户数据成功！  ');window.location.href='Usermanager.aspx'</script>");

    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("Usermanager.aspx");
    }
    /// <summary>
    /// Returns true only when Convert.ToSingle succeeds. A failure of any kind, including null or
    /// empty text, gives false.
    /// </summary>
    public bool IsNumberic(string tmp)
    {
        try
        {
            Convert.ToSingle(tmp);
            return true;
        }
        catch
        {
            return false;
        }
    }
    /// <summary>
    /// Doubles each single quote so the value can sit inside a quoted SQL literal: O'Neil becomes
    /// O''Neil. A null value is returned unchanged.
    /// </summary>
    private string SqlText(string value)
    {
        if (value == null)
            return value;
        return value.Replace("'", "''");
    }
}
