/*
 * An admin page that adds a product row. Page_Load sends visitors with no admin session to the
 * login page and stops any admin whose user_level is not "0". On the first request it fills the
 * rate drop-down with daikuan values. Button1_Click checks the name length and, through
 * IsNumberic, the days and amount fields. It then builds an insert into product and redirects to
 * Product.aspx when the insert succeeds.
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


public class admin_Product_append : System.Web.UI.Page
{
    protected HtmlHead Head1;
    protected Image Image1;
    protected TextBox TextBox1;
    protected TextBox TextBox2;
    protected DropDownList DropDownList1;
    protected TextBox TextBox4;
    protected TextBox TextBox5;
    protected FreeTextBoxControls.FreeTextBox FreeTextBox1;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {


        // With no admin name in the session the page redirects to the login page, and the return
        // skips the level check, which would need that name.
        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
            return;

        }

        AdoSql adomanager = new AdoSql();
        DataTable dtmanager = adomanager.admincheck(Session["Useradmin"].ToString());
        // Rows[0] needs admincheck to return at least one row for the session name. Only a
        // user_level of exactly "0" gets past this check.
        if (dtmanager.Rows[0]["user_level"].ToString() != "0")
        {
            Response.Write("<script>alert('权限不够,你不能操作该模块!');window.location.href='manager.aspx'</script>");
            // Response.End ends the request after the alert script, so no click handler runs for a
            // lower-level admin.
            Response.End();
          return;


        }

        // Items persist across postbacks, so filling the list only on the first request keeps them
        // from being added twice and keeps the admin's selection.
        if (!IsPostBack)
        {
            AdoSql adorate = new AdoSql();
            DataTable aa = adorate.readrate();
            for (int i = 0; i < aa.Rows.Count; i++)
            {

                // Each daikuan string becomes both the item's text and its value.
                // DropDownList1.Text later sends that value into product_rate.
                DropDownList1.Items.Add(aa.Rows[i]["daikuan"].ToString());

            }






        }


    }

    protected void Button1_Click(object sender, EventArgs e)
    {
        // The trimmed name must be 2 to 45 characters. `|` evaluates both comparisons but gives
        // the same result as `||` here.
        if (TextBox1.Text.Trim().Length > 45 | TextBox1.Text.Trim().Length < 2)
        {
            Response.Write("<script>alert('带宽名称至少应输入2位-45位  ')</script>");
            TextBox1.Focus();
            return;

        }

        
        // TextBox2 holds the service days that go into product_time. Any text Convert.ToSingle
        // parses passes, so "7.5" and "-3" are both accepted.
        if (IsNumberic(TextBox2.Text) == false)
        {
            Response.Write("<script>alert('服务天数是数字格式!  ')</script>");
            TextBox2.Focus();
            return;
        }

        if (IsNumberic(TextBox4.Text) == false)
        {

            Response.Write("<script>alert('请输入正确金额数据!  ')</script>");
            TextBox4.Focus();
            return;

        }

        try
        {
            AdoSql adoproduct = new AdoSql();
            // Values follow the column list: name, rate, amount (product_count), content, images,
            // then days (product_time). Single quotes in the three free-text fields are doubled so
            // each value stays inside its quoted SQL literal.
            adoproduct.ExecuteSqlWrite("insert into product (product_name,product_rate,product_count,product_content,product_images,product_time) "
                + "values('" + TextBox1.Text.Replace("'", "''") + "','" + DropDownList1.Text + "','" + TextBox4.Text + "','" 
                + FreeTextBox1.Text.Replace("'", "''") +   "','" + TextBox5.Text.Replace("'", "''") + "','" + TextBox2.Text + "') ");
            Response.Write("<script>alert('发布产品成功!  ');window.location.href='Product.aspx'</script>");
        }
        catch {

            // Any exception from the insert lands here, and the posted form is shown again for
            // correction.
            Response.Write("<script>alert('请更正错误后,再发布产品!  ')</script>");
        
      
        
        }


        


    }

    protected void Button2_Click(object sender, EventArgs e)
    {


        Response.Redirect("Product.aspx");
    }
    /// <summary>
    /// Returns true when Convert.ToSingle can parse tmp under the current culture. An empty string
    /// throws FormatException and gives false.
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
}
