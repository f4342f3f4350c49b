/*
 * Lists order_pppoe rows in a paged grid for logged-in admins and lets level "0" admins delete a
 * row. The current page is kept in Session["pageid"] as a zero-based index. Paging stores it, and
 * the first load after coming back replays it through the pager's txtGoPage box and Turn_Click.
 * Every bind reads the whole table again through readafterservice.
 */
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using brivalin.sql;

public class admin_afterorder : Page, IRequiresSessionState
{
    protected HtmlHead Head1;
    protected Label Label1;
    protected GridView GridView1;
    protected Label Label2;
    protected Button Button1;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (base.Session["Useradmin"] == null)
        {
            base.Response.Redirect("adminlogin.aspx");
            return;
        }
        if (!this.IsPostBack)
        {
            AdoSql sql = new AdoSql();
            DataTable dataSource = sql.readafterservice();
            this.GridView1.DataSource = dataSource;
            this.GridView1.DataBind();
            try
            {
                // Restoring runs only when a page was saved and there is either more than one page
                // or no row at all; otherwise the index of this fresh load is saved.
                if (base.Session["pageid"] != null && (this.GridView1.PageCount > 1 || this.GridView1.Rows.Count == 0))
                {
                    ((TextBox) this.GridView1.BottomPagerRow.FindControl("txtGoPage")).Text = (Convert.ToInt32(base.Session["pageid"].ToString()) + 1).ToString();
                    this.Turn_Click(null, null);
                }
                else
                {
                    base.Session["pageid"] = this.GridView1.PageIndex.ToString();
                }
            }
            catch
            {
                // With no rows the grid has no bottom pager row, so the FindControl lookup above
                // throws and this alert moves the user to Serviceorder.aspx.
                base.Response.Write("<script>alert('后备服务订单为空,自动转服务订单!');window.location.href='Serviceorder.aspx'</script>");
            }
        }
    }

    protected void GridView1_PageIndexChanging(object sender, GridViewPageEventArgs e)
    {
        this.GridView1.PageIndex = e.NewPageIndex;
        // Stored as an int here but as a string in Page_Load; both forms are read back through
        // ToString and Convert.ToInt32.
        base.Session["pageid"] = this.GridView1.PageIndex;
        AdoSql sql = new AdoSql();
        DataTable dataSource = sql.readafterservice();
        this.GridView1.DataSource = dataSource;
        this.GridView1.DataBind();
    }

    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        if (e.CommandName == "DelCmd")
        {
            // Page_Load checks only that a session exists, so the level "0" rule for deleting is
            // enforced here; the row id comes from the button's CommandArgument.
            if (base.Session["Useradmin"] == null)
            {
                base.Response.Redirect("adminlogin.aspx");
                return;
            }
            AdoSql sql = new AdoSql();
            DataTable table = sql.admincheck(base.Session["Useradmin"].ToString());
            if (table.Rows[0]["user_level"].ToString() != "0")
            {
                base.Response.Write("<script>alert('只有超级权限才能删除用户,你不能操删除!');window.location.href='afterorder.aspx'</script>");
                return;
            }
            AdoSql sql2 = new AdoSql();
            sql2.ExecuteSqlWrite("delete from order_pppoe where id=" + Convert.ToInt32(e.CommandArgument));
            // Redirecting reloads the page, which rebinds the grid and restores the saved page.
            base.Response.Redirect("afterorder.aspx");
        }
    }

    protected void Button1_Click(object sender, EventArgs e)
    {
        base.Response.Redirect("manager.aspx");
    }

    /// <summary>
    /// Converts a row's position on the current page into its position across all rows, e.g. page
    /// index 2 with page size 10 and row 3 gives 23; without paging the row index is returned
    /// unchanged.
    /// </summary>
    private int getNowIndex(int pRowIndex)
    {
        int index = 0;
        if (this.GridView1.AllowPaging)
        {
            index = this.GridView1.PageIndex * this.GridView1.PageSize + pRowIndex;
        }
        else
        {
            index = pRowIndex;
        }
        return index;
    }

    protected void Turn_Click(object sender, EventArgs e)
    {
        int page;
        // Non-numeric input or a page below 1 is ignored; the typed value is one-based.
        if (!int.TryParse(((TextBox) this.GridView1.BottomPagerRow.FindControl("txtGoPage")).Text, out page) || page < 1)
        {
            return;
        }
        this.GridView1.PageIndex = page - 1;
        AdoSql sql = new AdoSql();
        DataTable dataSource = sql.readafterservice();
        this.GridView1.DataSource = dataSource;
        this.GridView1.DataBind();
    }
}
