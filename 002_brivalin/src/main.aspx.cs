/*
 * Runs a customer's home page. A first load, or any load without UserSession, binds the product
 * list; with a session it also binds the customer's record, pending orders and services, and
 * without one it redirects to Default.aspx. GridView1's row commands work on pending orders:
 * DelCmd deletes one and rebinds, while Goumai buys one by inserting a user_pppoe service,
 * deleting the order and subtracting its price from user_count. Each query uses a new AdoSql.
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

public class _Default : Page, IRequiresSessionState
{
    /// <summary>
    /// Count of service rows last read by readservice; a zero makes Goumai start the new service
    /// now.
    /// </summary>
    public int serviceCount;
    protected HtmlHead Head1;
    protected GridView GridView3;
    protected Label Label4;
    protected GridView GridView1;
    protected Label Label5;
    protected GridView GridView2;
    protected Image Image1;
    protected Image Image3;
    protected DataList DataList1;
    protected HtmlForm Form1;

    protected void Button1_Click(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// CommandArgument carries the order id; command names other than DelCmd and Goumai do nothing.
    /// </summary>
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        if (e.CommandName == "DelCmd")
        {
            int orderId = Convert.ToInt32(e.CommandArgument);
            AdoSql sql = new AdoSql();
            // The user_name condition limits the delete to the session's own orders, so the id of
            // another customer's order deletes nothing.
            sql.ExecuteSqlWrite("delete from user_order where id=" + orderId + " and user_name=@username", new SqlParameter[] { new SqlParameter("@username", Convert.ToString(base.Session["UserSession"])) });
            // Only the re-read and rebind sit in the try, so the failure alert reports a refresh
            // that threw, for example with UserSession null.
            try
            {
                AdoSql sql2 = new AdoSql();
                DataTable dataSource = sql2.readorder(base.Session["UserSession"].ToString());
                this.GridView1.DataSource = dataSource;
                this.GridView1.DataBind();
                return;
            }
            catch
            {
                base.Response.Write("<script>alert('删除失败! ')</script>");
                return;
            }
        }
        if (e.CommandName != "Goumai")
        {
            return;
        }
        int id = Convert.ToInt32(e.CommandArgument);
        // The order and the balance are read afresh: the page's cells may be stale, and the order already bought.
        DataRow user = new AdoSql().readuser(base.Session["UserSession"].ToString()).Rows[0];
        // Select filters the session's own orders by id, so an id not among them gives no row and
        // the buyer is sent back to main.aspx.
        DataRow[] order = new AdoSql().readorder(base.Session["UserSession"].ToString()).Select("id=" + id);
        if (order.Length == 0)
        {
            base.Response.Redirect("main.aspx");
            return;
        }
        // Equal amounts pass: an order costing 10 with a balance of 10 is bought and leaves 0.
        if (Convert.ToSingle(order[0]["count"]) > Convert.ToSingle(user["user_count"]))
        {
            base.Response.Write("<script>alert('对不起，你的金额不足，请充值再购买！')</script>");
        }
        else
        {
            AdoSql sql3 = new AdoSql();
            // GridView2 is rebound so that the end date in cell 3 of its first row can be read
            // below.
            DataTable table = sql3.readservice(base.Session["UserSession"].ToString());
            this.GridView2.DataSource = table;
            this.GridView2.DataBind();
            this.serviceCount = table.Rows.Count;
            string pppoeName = user["user_pppoed"].ToString();
            string password = user["user_password"].ToString();
            int days = Convert.ToInt16(order[0]["day"]);
            DateTime beginDate;
            DateTime endDate;
            // The new service starts at that end date while it is still ahead, otherwise now; for
            // example, a 30-day order with an end 5 days ahead begins then and ends 35 days from
            // now.
            if (this.serviceCount == 0)
            {
                beginDate = DateTime.Now;
                endDate = beginDate.AddDays(days);
            }
            else if (Convert.ToDateTime(this.GridView2.Rows[0].Cells[3].Text) > DateTime.Now)
            {
                beginDate = Convert.ToDateTime(this.GridView2.Rows[0].Cells[3].Text);
                endDate = beginDate.AddDays(days);
            }
            else
            {
                beginDate = DateTime.Now;
                endDate = beginDate.AddDays(days);
            }
            string rate = order[0]["rate"].ToString();
            float price = Convert.ToSingle(order[0]["count"]);
            AdoSql sql4 = new AdoSql();
            // Account and password come from the customer's user_inform row, and all four _if
            // columns are stored as '0'.
            sql4.ExecuteSqlWrite("insert user_pppoe (user_name,user_password,user_begindate,user_enddate,user_rate,order_count,user_framedipaddress_if,user_mac_if,user_nasportid_if,user_router_if) values (@user_name,@user_password,@begindate,@enddate,@rate,@count,'0','0','0','0')", new SqlParameter[] { new SqlParameter("@user_name", pppoeName), new SqlParameter("@user_password", password), new SqlParameter("@begindate", beginDate), new SqlParameter("@enddate", endDate), new SqlParameter("@rate", rate), new SqlParameter("@count", price) });
            AdoSql sql5 = new AdoSql();
            // The three writes run one after another in this order: add the service, remove the
            // order, then charge the balance.
            sql5.ExecuteSqlWrite("delete from user_order where id=" + id + " and user_name=@username", new SqlParameter[] { new SqlParameter("@username", Convert.ToString(base.Session["UserSession"])) });
            AdoSql sql6 = new AdoSql();
            // The balance is reduced inside the SQL and matched by user_pppoed, so the result does
            // not depend on the value read above.
            sql6.ExecuteSqlWrite("update  user_inform set user_count=user_count-@count where user_pppoed=@user_pppoed", new SqlParameter[] { new SqlParameter("@count", price), new SqlParameter("@user_pppoed", pppoeName) });
            base.Response.Write("<script>alert('购买产品成功,请及时享受您的服务!  ');window.location.href='main.aspx'</script>");
        }
    }

    protected void GridView1_SelectedIndexChanged(object sender, EventArgs e)
    {
    }

    protected void Page_Load(object sender, EventArgs e)
    {
        // A postback with a session binds nothing here; one without a session still takes this
        // branch and is redirected.
        if (!this.IsPostBack || base.Session["UserSession"] == null)
        {
            AdoSql sql = new AdoSql();
            DataTable dataSource = sql.readproduct();
            this.DataList1.DataSource = dataSource;
            this.DataList1.DataBind();
            if (base.Session["UserSession"] != null)
            {
                AdoSql sql2 = new AdoSql();
                DataTable table2 = sql2.readuser(base.Session["UserSession"].ToString());
                this.GridView3.DataSource = table2;
                this.GridView3.DataBind();
                AdoSql sql3 = new AdoSql();
                DataTable table3 = sql3.readorder(base.Session["UserSession"].ToString());
                this.GridView1.DataSource = table3;
                this.GridView1.DataBind();
                AdoSql sql4 = new AdoSql();
                DataTable table4 = sql4.readservice(base.Session["UserSession"].ToString());
                this.GridView2.DataSource = table4;
                this.GridView2.DataBind();
                this.serviceCount = table4.Rows.Count;
            }
            else
            {
                base.Response.Redirect("Default.aspx");
            }
        }
    }
}
