/*
 * Adds a top-up amount to a user's balance and logs the top-up. Button1_Click checks the account
 * name and amount, then looks the user up by the lowercased name. It adds the amount to user_count
 * and writes the new balance to user_inform. It then inserts a user_countlog row with the session
 * admin's name and the current time. Button3_Click shows the lookup result for the typed name in
 * GridView1. Page_Load checks for an admin session but not for a level.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using brivalin.sql;
using System.Data.SqlClient;
using System.Data.OleDb;


public class admin_Usercount : System.Web.UI.Page
{
    protected HtmlHead Head1;
    protected TextBox TextBox6;
    protected Button Button3;
    protected GridView GridView1;
    protected TextBox TextBox8;
    protected Label Label1;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {

        if (Session["Useradmin"] == null)
        {
            // The one-argument Response.Redirect ends the response, so the rest of the page does
            // not run without a session.
            Response.Redirect("adminlogin.aspx");

        }
       

    }

    protected void Button1_Click(object sender, EventArgs e)
    {

        // The trimmed account name must be 1 to 20 characters.
        if (TextBox6.Text.Trim().Length < 1 | TextBox6.Text.Trim().Length > 20)
        {
            Response.Write("<script>alert('帐户名太长或太短,请更正后,再进行充值!  ')</script>");
            TextBox6.Focus();
            return;
        }
        // An empty amount gets its own message here. IsNumberic below would also reject it, but
        // with a different alert.
        if (TextBox8.Text.Trim().Length < 1 )
        {
            Response.Write("<script>alert('对不起，请输入充值金额后再进行充值!  ')</script>");
            TextBox8.Focus();
            return;
        }
        if (IsNumberic(TextBox8.Text) == false)
        {
            Response.Write("<script>alert('对不起，该项是数字录入,请输入正确充值金额!  ')</script>");
            TextBox8.Focus();
            return;
        }


        AdoSql adoread1 = new AdoSql();
        // The name is lowercased for the lookup, and exactly one matching row is required.
        DataTable dt = adoread1.readuser(TextBox6.Text.ToLower());
        float count;

        if (dt.Rows.Count == 1)
        {
            string b_name = dt.Rows[0]["user_pppoed"].ToString();
            // An empty stored balance counts as 0, because Convert.ToSingle("") would throw.
            if ( dt.Rows[0]["user_count"].ToString() == "")
            {

                count = 0;

            }
            else
            {

                count = Convert.ToSingle(dt.Rows[0]["user_count"].ToString());
            }
        }

        else
        {

            Response.Write("<script>alert('对不起，不存在该帐户,请更正帐户名再进行充值!  ')</script>");
            TextBox6.Focus();
            return;
        }

        // Example: a stored "12.5" plus an entered "20" gives 32.5, which is written back as the
        // text "32.5" through float.ToString under the current culture.
        count = count + Convert.ToSingle(TextBox8.Text); 
    
     

        AdoSql adouser = new AdoSql();
       
     // The WHERE clause uses the lowercased name, matching the lookup. The log row below stores
     // the name as typed.
     adouser.ExecuteSqlWrite("update user_inform set user_count='" + count.ToString() + "' where user_pppoed='" + TextBox6.Text.ToLower().Replace("'", "''") + "'");
        AdoSql adocountlog = new AdoSql();
        // The log keeps the entered amount text, not the new balance. The admin name comes
        // straight from the session.
        adocountlog.ExecuteSqlWrite("insert user_countlog (username,indate,manager,count) values('" + TextBox6.Text.Replace("'", "''") +
         "',@now,'" + Session["Useradmin"].ToString()
           + "','" + TextBox8.Text + "')", new SqlParameter[] { new SqlParameter("@now", DateTime.Now) }); 
          
        TextBox6.Text = "";
        TextBox8.Text = "";

        Response.Write("<script>alert('进行充值成功！  ');window.location.href='Usercount.aspx'</script>");

        



    }

    protected void Button2_Click(object sender, EventArgs e)
    {

        Response.Redirect("Manager.aspx");
    }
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
    /// Binds whatever readuser returns for the typed name, with no length check, so an unknown name
    /// shows an empty grid.
    /// </summary>
    protected void Button3_Click(object sender, EventArgs e)
    {

        AdoSql adoread1 = new AdoSql();
        DataTable dt = adoread1.readuser(TextBox6.Text.ToLower());
        GridView1.DataSource = dt;
        GridView1.DataBind();



    }
}
