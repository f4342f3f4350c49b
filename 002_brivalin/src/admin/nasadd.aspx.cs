/*
 * Adds an allowed NAS entry, an IP address plus an address text, to the nas table and then
 * redirects to nasmanager.aspx. Page_Load sends visitors without a session to the login page. It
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
using System.Data.SqlClient;
using System.Data.OleDb;


public class admin_nasadd : System.Web.UI.Page
{
    protected HtmlHead Head1;
    protected TextBox TextBox1;
    protected TextBox TextBox2;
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
        AdoSql  adomanager = new AdoSql();
        DataTable dtmanager = adomanager.admincheck(Session["Useradmin"].ToString());
        // Rows[0] needs admincheck to return a row for the session name, and only level "0"
        // passes.
        if (dtmanager.Rows[0]["user_level"].ToString() != "0")
        {
            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            // Response.End stops the request after the alert, so the add handler never runs for a
            // lower-level admin.
            Response.End();



        }
    }




    protected void Button2_Click(object sender, EventArgs e)
    {
        
  
    Response.Redirect("nasmanager.aspx");
    }

    protected void Button1_Click(object sender, EventArgs e)
    {

        // An empty box just gets the focus, with no alert. The text is not trimmed, so a box
        // holding only spaces passes.
        if (TextBox1.Text.ToString() == "")
        {
            TextBox1.Focus();
            return;
        }

        if (TextBox2.Text.ToString() == "")
        {
            TextBox2.Focus();
            return;

        }
        try
        {
            AdoSql nasadd = new AdoSql();
            // Quotes in both fields are doubled before they are placed in the insert.
            nasadd.ExecuteSqlWrite("insert into nas (ipaddress,address) values('" + TextBox1.Text.Replace("'", "''") + "','" + TextBox2.Text.Replace("'", "''") + "')");
            Response.Write("<script>alert('许可NAS接入,添加成功!  ');window.location.href='nasmanager.aspx'</script>");

        }
        catch
        {
            // A failed insert shows this alert and keeps the entered values on the page.
            Response.Write("<script>alert('许可NAS接入,添加失败!    ')</script>");


        }
    }
}
