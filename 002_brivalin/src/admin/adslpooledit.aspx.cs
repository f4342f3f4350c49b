/*
 * Edits one row of the rate table chosen by the id query value, restricted to admins whose
 * user_level is "0". On the first load, the row's daikuan, pool and ratedown fields fill three
 * text boxes. On save, the edited values are written back by id, and the browser goes to
 * adslpool.aspx whether the update succeeds or fails.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using brivalin.sql;

public class admin_adslpooledit : Page, IRequiresSessionState
{
    protected HtmlHead Head1;
    protected TextBox TextBox1;
    protected TextBox TextBox2;
    protected TextBox TextBox3;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        // Without a session the request is redirected and nothing else runs; with one, the admin
        // row must exist for Rows[0] to work.
        if (base.Session["Useradmin"] == null)
        {
            base.Response.Redirect("adminlogin.aspx");
            return;
        }
        AdoSql sql = new AdoSql();
        DataTable table = sql.admincheck(base.Session["Useradmin"].ToString());
        if (table.Rows[0]["user_level"].ToString() != "0")
        {
            base.Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            base.Response.End();
            return;
        }
        // Filling only on the first request keeps postbacks from overwriting what the user typed
        // before Button1_Click reads it.
        if (!this.IsPostBack)
        {
            AdoSql sql2 = new AdoSql();
            // A missing id makes ToString throw and a non-numeric one makes int.Parse throw; the
            // boxes stay empty unless exactly one row comes back.
            DataTable table2 = sql2.readrateid(int.Parse(base.Request.QueryString["id"].ToString()));
            if (table2.Rows.Count == 1)
            {
                this.TextBox1.Text = table2.Rows[0]["daikuan"].ToString();
                this.TextBox2.Text = table2.Rows[0]["pool"].ToString();
                this.TextBox3.Text = table2.Rows[0]["ratedown"].ToString();
            }
        }
    }

    protected void Button2_Click(object sender, EventArgs e)
    {
        base.Response.Redirect("adslpool.aspx");
    }

    protected void Button1_Click(object sender, EventArgs e)
    {
        if (base.Request.QueryString["id"] == null)
        {
            base.Response.Redirect("adslpool.aspx");
            return;
        }
        // The first two boxes must be non-blank and at most 45 characters, counted before
        // trimming; the third box is not checked.
        if ((this.TextBox1.Text.Trim() == "") || (this.TextBox2.Text.Trim() == "") || (this.TextBox1.Text.Length > 45) || (this.TextBox2.Text.Length > 45))
        {
            base.Response.Write("<script>alert('文本录入限制是1位到45位,更正错误后再进行添加!  ')</script>");
            return;
        }
        try
        {
            AdoSql sql = new AdoSql();
            // The id is parsed to an int before being appended to the command text, so a
            // non-numeric id throws FormatException and lands in the catch below.
            sql.ExecuteSqlWrite("update rate set daikuan=@daikuan,pool=@pool,ratedown=@ratedown where id=" + int.Parse(base.Request.QueryString["id"].ToString()), new SqlParameter[] { new SqlParameter("@daikuan", this.TextBox1.Text), new SqlParameter("@pool", this.TextBox2.Text), new SqlParameter("@ratedown", this.TextBox3.Text) });
            base.Response.Write("<script>alert('地址池更新成功!  ');window.location.href='adslpool.aspx'</script>");
        }
        catch
        {
            base.Response.Write("<script>alert('地址池修改失败!  ');window.location.href='adslpool.aspx'</script>");
        }
    }
}
