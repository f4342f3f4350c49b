/*
 * Shows one product chosen by the integer "id" query value and lets a logged-in user order it. The
 * first load copies the product's fields into labels. The order button reads those labels back on
 * postback, because they keep their text across the round trip in view state, and passes them to
 * Addorder with the session user name.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public class showproduct : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected HtmlHead Head1;
    protected Image Image1;
    protected Label Label3;
    protected Label Label2;
    protected Label Label5;
    protected Label Label1;
    protected Label Label4;
    protected Button Button1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (!IsPostBack)
        {
            int id = GetID();
            brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
            DataTable dt = ado.readproductone(id);
            // An id with no matching product leaves the labels empty. Ordering then fails when the
            // empty time text is converted.
            if (dt.Rows.Count == 1)
            {
                Label3.Text = dt.Rows[0]["product_name"].ToString();
                Label2.Text = dt.Rows[0]["product_time"].ToString();
                Label1.Text = dt.Rows[0]["product_count"].ToString();
                Label4.Text = dt.Rows[0]["product_content"].ToString();
                Label5.Text = dt.Rows[0]["product_rate"].ToString();
            }

        }
    }

    /// <summary>
    /// A missing or non-integer id redirects to default.aspx. Response.Redirect ends the response,
    /// so the final return is not normally reached.
    /// </summary>
    private int GetID()
    {
        int id;
        if (int.TryParse(Request.QueryString["id"], out id))
            return id;
        else
            Response.Redirect("default.aspx");
        return 0;
    }
    protected void Button1_Click(object sender, EventArgs e)
    {
        if (Session["UserSession"] == null)
        {
            Response.Write("<script>alert('请先登陆，只有登陆用户才能订购该产品啊！请返回主页！')</script>");
            return;
        }
        string username = System.Convert.ToString(Session["UserSession"]);
        brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
        // The time label must convert to a 16-bit integer and the count label to a float, or the
        // conversion throws before the order is added.
        ado.Addorder(username, System.Convert.ToInt16(Label2.Text), System.Convert.ToSingle(Label1.Text), Label5.Text);
        Response.Write("<script>alert('订购产品成功，只等你购买了！');window.location.href='main.aspx'</script>");

    }
    protected void Button2_Click(object sender, EventArgs e)
    {

        Response.Redirect("Main.aspx");
    }
}
