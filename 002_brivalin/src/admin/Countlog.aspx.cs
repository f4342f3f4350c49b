/*
 * Shows a filtered, pageable log grid only to the session admin named "admin"; any other admin
 * gets an alert and is sent to manager.aspx. First load fills the account list from readadminall
 * and binds the grid. The query button, row deletion and paging each rerun readcountlogdate with
 * the two chosen dates and the selected account, because the grid's data source is not kept
 * between postbacks.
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
public partial class admin_Countlog : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
            return;
        }
        //增加用户权限判断
        if (Session["Useradmin"].ToString() != "admin")
        {
            Response.Write("<script>alert('只有超级管理才能使用此功能!  ');window.location.href='manager.aspx'</script>");
            // Response.End stops the page, so nothing below runs for other admins.
            Response.End();
            return;
        }


        if (!IsPostBack)
        {
             AdoSql sqlclient = new AdoSql();
            DataTable dtclient = sqlclient.readadminall();
            for (int i = 0; i < dtclient.Rows.Count; i++)
            {
                DropDownList1.Items.Add(dtclient.Rows[i]["user_name"].ToString());

            }
            
            AdoSql sql = new AdoSql();
            System.DateTime dt1 = txtDate1.SelectedDate;
            System.DateTime dt2 = txtDate2.SelectedDate;
            // The upper bound is the day after the second date, so entries on that date's own day
            // fall inside: picking day D sends midnight at the start of D+1. On first load the
            // list's first account is the selected one.
            DataTable dt = sql.readcountlogdate(dt1, dt2.AddDays(1.00), DropDownList1.Text);
            GridView1.DataSource = dt;
            GridView1.DataBind();

        }
    }
    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("Manager.aspx");
    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {
        if (e.CommandName == "DelCmd")
        {
            int id = System.Convert.ToInt32(e.CommandArgument);
            AdoSql sqldelcount = new AdoSql();
            // The row is deleted by the integer id carried in the command argument, and then the
            // grid is rebound from the same filter.
            sqldelcount.ExecuteSqlWrite("delete from user_countlog where id=" + id);

            AdoSql sql = new AdoSql();
            System.DateTime dt1 = txtDate1.SelectedDate;
            System.DateTime dt2 = txtDate2.SelectedDate;
            DataTable dt = sql.readcountlogdate(dt1, dt2.AddDays(1.00), DropDownList1.Text);
            GridView1.DataSource = dt;
            GridView1.DataBind();
        }
    }
    protected void GridView1_PageIndexChanging(object sender, GridViewPageEventArgs e)
    {
        // PageIndex must be set before binding so that the new page is the one shown.
        GridView1.PageIndex = e.NewPageIndex;
        AdoSql sql = new AdoSql();
        DataTable dt = sql.readcountlogdate(txtDate1.SelectedDate, txtDate2.SelectedDate.AddDays(1.00), DropDownList1.Text);
        GridView1.DataSource = dt;
        GridView1.DataBind();
    }
    protected void Button3_Click(object sender, EventArgs e)
    {
        AdoSql sql = new AdoSql();
        DataTable dt = sql.readcountlogdate(txtDate1.SelectedDate, txtDate2.SelectedDate.AddDays(1.00), DropDownList1.Text);
        GridView1.DataSource = dt;
        GridView1.DataBind();


    }
}
