/*
 * Lets a signed-in user change their own password. Page_Load sends visitors with no UserSession to
 * index.aspx and, on the first request, puts the session's user name into Label1. Button2_Click
 * later reads Label1 as the key for the update. After checking the two entries, it writes the
 * lowercased password to user_pppoe, sends a UDP notice carrying the user name, and returns the
 * browser to index.aspx.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public partial class fuwuedit : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        if (Session["UserSession"] == null)
        {
            // Response.Redirect ends the response here, so the session value is never read while
            // it is null.
            Response.Redirect("index.aspx");
        }
        if (!IsPostBack)
        {
            // Runs only on the first request; on postbacks Label1 keeps the name it was given
            // then.
            Label1.Text =  Session["UserSession"].ToString();
        }
    }
  
    protected void Button2_Click(object sender, EventArgs e)
    {
        // Equality is checked before emptiness, so two empty boxes pass this test and are stopped
        // by the next one.
        if (TextBox1.Text != TextBox2.Text)
        {
            TextBox2.Focus();
            Response.Write("<script>alert('两次密码输入不一样,请更正！')</script>");
            return;
        }
        if (TextBox1.Text == "")
        {
            Response.Write("<script>alert('密码不能为空，请输入2次密码！')</script>");
            return;
        }
        brivalin.sql.AdoSql sqladd = new brivalin.sql.AdoSql();
        // Single quotes are doubled so the values stay inside the SQL string literals.
        sqladd.ExecuteSqlWrite("update  user_pppoe set user_password='" + TextBox1.Text.ToLower().Replace("'", "''") + "' where user_name='" + Label1.Text.Replace("'", "''") + "'");

        websock.sock.MySocket sock = new websock.sock.MySocket();
        // Sent only after the update has run.
        sock.Socksendudp("·40967‖用户自助‖" + Label1.Text + "‖·");

        Response.Write("<script>alert('用户密码修改成功！  ');window.location.href='index.aspx'</script>");

    }

    //设置为关闭窗口
    protected void Button3_Click(object sender, EventArgs e)
    {
        Response.Write("<script>window.close()</script>");
    }
}
