/*
 * Lists user_order rows in GridView1 and lets an admin delete one. The first request binds
 * readuserorder. Paging sets the new index, queries again and rebinds. A DelCmd row command
 * deletes the row whose id is the command argument, then reloads the page through a script.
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
using System.Data.SqlTypes;
using System.Data.OleDb;


public class admin_Userorder : System.Web.UI.Page
{
    protected HtmlHead Head1;
    protected Label Label1;
    protected GridView GridView1;
    protected Button Button2;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {


        if (Session["Useradmin"] == null)
        {
            Response.Redirect("adminlogin.aspx");
        }
        // The grid is bound on the first request only, and view state carries it across later
        // postbacks.
        if (!IsPostBack)
        {
            AdoSql adopro = new AdoSql();
            DataTable dt = adopro.readuserorder();
            GridView1.DataSource = dt;
            GridView1.DataBind();

        }


    }


    protected void Button2_Click(object sender, EventArgs e)
    {
        Response.Redirect("manager.aspx");

    }
    protected void GridView1_RowCommand(object sender, GridViewCommandEventArgs e)
    {

        if (e.CommandName == "DelCmd")
        {

            // CommandArgument has to convert to an int. Anything else throws before the delete
            // runs.
            int nrowid = Convert.ToInt32(e.CommandArgument);
            AdoSql adopro = new AdoSql();
            adopro.ExecuteSqlWrite("delete from user_order where id=" + nrowid + "");
            Response.Write("<script>alert('删除用户订单成功！  ');window.location.href='Userorder.aspx'</script>");


        }
    }
    protected void GridView1_PageIndexChanging(object sender, GridViewPageEventArgs e)
    {

        // The new index is set before DataBind so that page is shown. The data is fetched again
        // because the grid has no data source on a postback.
        GridView1.PageIndex = e.NewPageIndex;
        AdoSql adopro = new AdoSql();
        DataTable dt = adopro.readuserorder();
        GridView1.DataSource = dt;
        GridView1.DataBind();


    }
}
