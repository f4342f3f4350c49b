/*
 * An admin page that inserts a rate row pairing a daikuan name with a pool and a ratedown value,
 * then returns to adslpool.aspx. Page_Load sends visitors without a session to the login page. It
 * ends the request for any admin whose user_level is not "0".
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
using System.Data.OleDb;



public class admin_adslpoolappend : System.Web.UI.Page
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



        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
            return;
        }

        AdoSql adomanager = new AdoSql();
        DataTable dtmanager = adomanager.admincheck(Session["Useradmin"].ToString());
        // Rows[0] needs admincheck to return a row for the session name, and only level "0"
        // continues.
        if (dtmanager.Rows[0]["user_level"].ToString() != "0")
        {
            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            // Response.End stops the request after the alert script, so Button1_Click cannot run
            // for a lower-level admin.
            Response.End();

        }





    }

    protected void Button1_Click(object sender, EventArgs e)
    {

        // TextBox1 and TextBox2 must be non-blank after trimming and at most 45 characters counted
        // untrimmed. TextBox3 is not checked, so an empty ratedown is inserted as ''.
        if (TextBox1.Text.Trim() == ""
            | TextBox2.Text.Trim() == ""
            | TextBox1.Text.Length > 45
            | TextBox2.Text.Length > 45
            )
        {

            Response.Write("<script>alert('文本录入限制是1位到45位,更正错误后再进行添加!  ')</script>");
            return;

        }
        try
        {

            AdoSql ado = new AdoSql();
            // Quotes in all three values are doubled so each value stays inside its SQL string
            // literal.
            ado.ExecuteSqlWrite("insert into rate (daikuan,pool,ratedown) values('" + TextBox1.Text.Replace("'", "''") + "','" + TextBox2.Text.Replace("'", "''") + "','" + TextBox3.Text.Replace("'", "''") + "')");
            Response.Write("<script>alert('带宽和地址池对应添加成功!  ');window.location.href='adslpool.aspx'</script>");
        }
        catch
        {
            // Any exception from the insert shows this alert and leaves the entered text on the
            // form.
            Response.Write("<script>alert('添加失败,请更正错误后再进行添加!  ')</script>");

        }
    }

    protected void Button2_Click(object sender, EventArgs e)
    {

        Response.Redirect("adslpool.aspx");
    }
}
