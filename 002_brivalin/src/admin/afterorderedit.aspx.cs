/*
 * Lets any signed-in admin edit the expiry value of one order_pppoe record, chosen by the id query
 * value. First load shows the record's name and expiry. It sends the user back to afterorder.aspx
 * when the id is missing or does not match exactly one row. Button1_Click checks that the text
 * parses as a date, then stores it as typed.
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
public partial class admin_afterorderedit : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
            return;
        }
        if (!IsPostBack)
        {
            if (Request.QueryString["id"] == null)
            {
                Response.Redirect("afterorder.aspx");
                return;
            }
            AdoSql sqlservice = new AdoSql();
            DataTable dt = sqlservice.readafterserviceid(int.Parse(Request.QueryString["id"].ToString()));
            // Zero rows and several rows both count as no match.
            if (dt.Rows.Count ==1)
            {

                Label1.Text = dt.Rows[0]["order_name"].ToString();
                TextBox2.Text = dt.Rows[0]["order_expire"].ToString();
            }
            else
                Response.Redirect("afterorder.aspx");
        }
    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("afterorder.aspx");
    }


    protected void Button1_Click(object sender, EventArgs e)
    {

        if (Request.QueryString["id"] == null)
        {
            Response.Redirect("afterorder.aspx");
            return;
        }

        // Convert.ToDateTime parses with the server's current culture, so the accepted formats
        // depend on it.
        if (Isdatetime(TextBox2.Text) == false)
        {

            Response.Write("<script>alert('输入正确的截止日期,请更正!  ')</script>");
            TextBox2.Focus();
            return;
        }
        try
        {
            AdoSql sqlproduct = new AdoSql();
            // The text is written as entered, with single quotes doubled. A non-integer id throws
            // inside the try and shows the failure alert.
            sqlproduct.ExecuteSqlWrite("update order_pppoe set order_expire='" + SqlText(TextBox2.Text) + "' where id=" + int.Parse(Request.QueryString["id"].ToString()) + "");
            Response.Write("<script>alert('更新成功！  ');window.location.href='afterorder.aspx'</script>");

        }
        catch
        {
            Response.Write("<script>alert('更新失败,请修改再次更新!  ')</script>");

        }
    }

    public bool Isdatetime(string tmp)
    {
        try
        {
          Convert.ToDateTime(tmp);
            return true;
        }
        catch
        {
            return false;
        }
    }
    /// <summary>
    /// Null comes back unchanged; otherwise each quote is doubled, so "a'b" becomes "a''b".
    /// </summary>
    private string SqlText(string value)
    {
        if (value == null)
            return value;
        return value.Replace("'", "''");
    }
}
