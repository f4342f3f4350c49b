/*
 * Edits one user_pppoe row, chosen by the id query string, and can also turn it into a pending
 * order_pppoe entry. On the first request Page_Load fills the rate list and then loads the row.
 * Each stored flag becomes a drop-down index and shows or hides the matching input. For admins
 * whose level is not "0", the date, rate, framed-IP and router controls are disabled.
 * Button1_Click checks both dates, writes every field back and sends a UDP message through
 * MySocket. Button3_Click computes the remaining days, inserts an order_pppoe row, deletes the
 * user_pppoe row and sends the same message.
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
using websock.sock;


public class admin_Serviceorderedit : System.Web.UI.Page
{
    protected HtmlHead Head1;
    protected TextBox TextBox1;
    protected Button Button3;
    protected TextBox TextBox2;
    protected TextBox TextBox5;
    protected DropDownList DropDownList4;
    protected TextBox ipaddress;
    protected DropDownList DropDownList2;
    protected TextBox TextBox6;
    protected DropDownList DropDownList3;
    protected TextBox TextBox7;
    protected DropDownList DropDownList5;
    protected DropDownList DropDownList1;
    protected Label Label1;
    protected Label Label2;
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

        if (!IsPostBack)
        {
            // Every read and write on this page uses the id, so a request without one goes back to
            // the order list.
            if (Request.QueryString["id"] == null)
            {
                Response.Redirect("Serviceorder.aspx");
                return;
            }
            AdoSql adorate = new AdoSql();
            DataTable aa = adorate.readrate();
            for (int i = 0; i < aa.Rows.Count; i++)
            {

                DropDownList1.Items.Add(aa.Rows[i]["daikuan"].ToString());

            }

            AdoSql ad = new AdoSql();
            // Convert.ToInt32 throws on a non-numeric id, and nothing here catches that.
            DataTable dt = ad.readserviceid(Convert.ToInt32(Request.QueryString["id"].ToString()));
            // The controls are filled only when exactly one row comes back. Otherwise the form is
            // left empty.
            if (dt.Rows.Count == 1)
            {
                TextBox1.Text = dt.Rows[0]["user_name"].ToString();
                TextBox2.Text = dt.Rows[0]["user_begindate"].ToString();
                TextBox5.Text = dt.Rows[0]["user_enddate"].ToString();
                DropDownList1.SelectedValue = dt.Rows[0]["user_rate"].ToString();

                // Convert.ToBoolean accepts "True" or "False" in any letter case. Unlike the flags
                // below, user_mac_if has no empty-string check, so an empty value throws
                // FormatException.
                if (Convert.ToBoolean(dt.Rows[0]["user_mac_if"].ToString()) == true)
                {
                    DropDownList2.SelectedIndex = 0;
                    TextBox6.Visible = true;

                }
                else
                {
                    DropDownList2.SelectedIndex = 1;
                    TextBox6.Visible = false;

                }



                // An empty flag is handled like false: index 1 is selected and the input is
                // hidden.
                if (dt.Rows[0]["user_nasportid_if"].ToString() != "")
                {

                    if (Convert.ToBoolean(dt.Rows[0]["user_nasportid_if"].ToString()) == true)
                    {
                        DropDownList3.SelectedIndex = 0;
                        TextBox7.Visible = true;


                    }
                    else
                    {
                        DropDownList3.SelectedIndex = 1;
                        TextBox7.Visible = false;
                    }

                }
                else
                {

                    DropDownList3.SelectedIndex = 1;
                    TextBox7.Visible = false;
                }



                if (dt.Rows[0]["user_framedipaddress_if"].ToString() != "")
                {

                    if (Convert.ToBoolean(dt.Rows[0]["user_framedipaddress_if"].ToString()) == true)
                    {
                        DropDownList4.SelectedIndex = 0;
                        ipaddress.Visible = true;


                    }
                    else
                    {
                        DropDownList4.SelectedIndex = 1;
                        ipaddress.Visible = false;
                    }

                }
                else
                {

                    DropDownList4.SelectedIndex = 1;
                    ipaddress.Visible = false;
                }

                if (dt.Rows[0]["user_router_if"].ToString() != "")
                {

                    if (Convert.ToBoolean(dt.Rows[0]["user_router_if"].ToString()) == true)
                    {
                        // The router flag maps the other way round: true selects index 1, while
                        // false or empty selects index 0.
                        DropDownList5.SelectedIndex = 1;
                    }
                    else
                    {

                        DropDownList5.SelectedIndex = 0;

                    }
                }
                else
                {
                    DropDownList5.SelectedIndex = 0;
                }


                TextBox6.Text = dt.Rows[0]["user_mac"].ToString();
                TextBox7.Text = dt.Rows[0]["user_nasportid"].ToString();
                ipaddress.Text = dt.Rows[0]["user_framedipaddress"].ToString();
                // Label1 and Label2 keep the order's manager and count. Button3_Click copies both
                // into the new order_pppoe row.
                Label1.Text = dt.Rows[0]["order_manager"].ToString();
                Label2.Text = dt.Rows[0]["order_count"].ToString();
                AdoSql adom = new AdoSql();

                // A second lookup of the session admin. Below level "0" the dates, rate, framed-IP
                // flag and router flag are locked, while the MAC and NAS-port fields stay
                // editable.
                DataTable dtm = adom.admincheck(Session["Useradmin"].ToString());
                if (dtm.Rows[0]["user_level"].ToString() != "0")
                {
                    TextBox2.Enabled = false;
                    TextBox5.Enabled = false;
                    DropDownList1.Enabled = false;// 带宽
                    DropDownList4.Enabled = false;
                    DropDownList5.Enabled = false;// 虚拟路由

                }

            }

        }


    }

    protected void Button1_Click(object sender, EventArgs e)
    {
        if (Request.QueryString["id"] == null)
        {
            Response.Redirect("Serviceorder.aspx");
            return;

        }

        // Both dates must parse with Convert.ToDateTime. The end date is checked first, so it gets
        // the focus when both are invalid.
        if (Isdatetime(TextBox5.Text.Trim()) == false)
        {
            Response.Write("<script>alert('请输入正确的时间格式!  ')</script>");
            TextBox5.Focus();
            return;
        }

        if (Isdatetime(TextBox2.Text.Trim()) == false)
        {

            Response.Write("<script>alert('请输入正确的时间格式!  ')</script>");
            TextBox2.Focus();
            return;
        }

        try
        {

            // When the MAC selection's value is "0", the MAC text is cleared before the update, so
            // user_mac is written as an empty string.
            if (DropDownList2.SelectedValue == "0")
            {
                TextBox6.Text = "";
            }
            AdoSql adouser = new AdoSql();
            
            // Flag and rate columns receive the drop-down values as they are, and text fields have
            // their quotes doubled. int.Parse on a non-numeric id throws here and ends in the
            // catch below.
            adouser.ExecuteSqlWrite("update user_pppoe set user_begindate='" + TextBox2.Text.Replace("'", "''") + 
                "',user_enddate='" + TextBox5.Text.Replace("'", "''") + "',user_mac_if='" + DropDownList2.SelectedValue +
                "',user_mac='" + TextBox6.Text.Replace("'", "''") + "',user_nasportid_if='" + DropDownList3.SelectedValue + 
                "',user_nasportid='" + TextBox7.Text.Replace("'", "''") + "',user_router_if='" + DropDownList5.SelectedValue +
                "',user_rate='" + DropDownList1.SelectedValue + 
                "',user_framedipaddress_if='" + DropDownList4.SelectedValue +
                "',user_framedipaddress='" + ipaddress.Text.Replace("'", "''") + "' where id=" +
                int.Parse(Request.QueryString["id"].ToString()) + "");
            // The UDP message is sent only after the update has been written. If the send throws,
            // the catch shows the failure alert although the row has already changed.
            MySocket mysocket = new MySocket();
            mysocket.Socksendudp("·40979‖www.radius-notify.example‖·");
            Response.Write("<script>alert('更新用户服务订单成功!  ');window.location.href='Serviceorder.aspx'</script>");

        }
        catch
        {
            Response.Write("<script>alert('更新用户服务订单失败!  ')</script>");
        }

    }

    /// <summary>
    /// Returns true when Convert.ToDateTime parses tmp under the current culture. Empty or
    /// unparseable text gives false.
    /// </summary>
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

    protected void Button2_Click(object sender, EventArgs e)
    {
        
       Response.Redirect("Serviceorder.aspx");

    }


    protected void DropDownList1_SelectedIndexChanged(object sender, EventArgs e)
    {

    }

    /// <summary>
    /// A selected value of "1" shows the framed-IP box and any other value hides it. The
    /// DropDownList2 and DropDownList3 handlers below treat the MAC and NAS-port boxes the same
    /// way.
    /// </summary>
    protected void DropDownList4_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (DropDownList4.SelectedValue == "1")
        {
            ipaddress.Visible = true;
            return;
        }
        else
        {
            ipaddress.Visible = false;
            return;

        }

    }

    protected void DropDownList2_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (DropDownList2.SelectedValue == "1")
        {
            TextBox6.Visible = true;
            return;
        }

        else
        {
            TextBox6.Visible = false;
        }
    }

    protected void DropDownList3_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (DropDownList3.SelectedValue == "1")
        {
            TextBox7.Visible = true;
            return;

        }

        else
        {

            TextBox7.Visible = false;

        }
    }

    protected void Button3_Click(object sender, EventArgs e)
    {

        if (Request.QueryString["id"] == null)
        {
            Response.Redirect("Serviceorder.aspx");
            return;

        }

        // The button is disabled while the conversion runs and re-enabled on each early return, so
        // the admin can try again after an alert.
        Button3.Enabled = false;
        string user_enddate = "";

        // Account names shorter than 2 or longer than 20 trimmed characters are refused before any
        // lookup.
        if (TextBox1.Text.Trim().Length < 2 | TextBox1.Text.Trim().Length > 20)
        {
            Response.Write("<script>alert('该帐户是软件控制台建立的服务订单,无法转为停机保号服务! ')</script>");
            Button3.Enabled = true;
            return;


        }

        AdoSql adouser = new AdoSql();
        // The user record must match exactly one row, because its password is copied into the new
        // order below.
        DataTable dtb = adouser.readuser(TextBox1.Text);
        string b_password;
        float count;
        if (dtb.Rows.Count == 1)
        {
            b_password = dtb.Rows[0]["user_password"].ToString();

            count = Convert.ToSingle(dtb.Rows[0]["user_count"].ToString());
        }
        else
        {
            Response.Write("<script>alert('该服务订单不是通过 用户-充值-订单 模式建立,无用户信息,系统拒绝提供停机保号服务!  ')</script>");
            Button3.Enabled = true;
            return;

        }

        AdoSql adoservice = new AdoSql();
        // When readservice returns rows, the first row's end date replaces TextBox5: a date at or
        // before now becomes the current time, and a later date is kept. With no rows, TextBox5
        // keeps the posted value.
        DataTable dt = adoservice.readservice(TextBox1.Text);



        if (dt.Rows.Count >= 1)
        {

            user_enddate = dt.Rows[0]["user_enddate"].ToString();

            if (Convert.ToDateTime(user_enddate) <= DateTime.Now)
            {

                TextBox5.Text = DateTime.Now.ToString();


            }
            else
            {

                TextBox5.Text = dt.Rows[0]["user_enddate"].ToString();





            }


        }





        if (Isdatetime(TextBox5.Text.Trim()) == false)
        {
            Response.Write("<script>alert('对不起，请输入正确时间格式!  ')</script>");
            Button3.Enabled = true;

            TextBox5.Focus();
            return;

        }

        // Example: an end date 10 days and 12 hours ahead gives TotalDays of about 10.5, stored as
        // "10.5". An end date replaced by DateTime.Now.ToString() loses its sub-second part, so ts
        // usually comes out slightly negative and the expired branch runs.
        TimeSpan ts = Convert.ToDateTime(TextBox5.Text) - DateTime.Now;

        double intday = ts.TotalDays;
        if (intday < 0)
        {

            Response.Write("<script>alert('该服务订单已经过期,无需再做停机保号的操作!  ');window.location.href='Serviceorder.aspx'</script>");
            Button3.Enabled = true;
            return;


        }


        try
        {
            AdoSql adoorder = new AdoSql();
            // Values in order: name, the user's password, remaining days, the count from Label2,
            // the three flags and rate from the drop-downs, a literal status, an expiry 31 days
            // from now, the current time, and the manager from Label1. The two dates go in as
            // SqlParameters.
            adoorder.ExecuteSqlWrite("insert order_pppoe (order_name,order_password,order_service_day,order_count,order_mac_if,order_router_if,order_nasportid_if,order_rate,order_stat,order_expire,order_create_time,order_manager) values('" + TextBox1.Text.Replace("'", "''") + "','" + b_password.Replace("'", "''") + "','" + Convert.ToString(intday) + "','" + Label2.Text.Replace("'", "''") + "','" + DropDownList2.Text + "','" + DropDownList5.Text + "','" + DropDownList3.Text + "','" + DropDownList1.Text + "','生成',@expire,@now,'" + Label1.Text.Replace("'", "''") + "')", new SqlParameter[] { new SqlParameter("@expire", DateTime.Now.AddDays(31)), new SqlParameter("@now", DateTime.Now) });




        }
        catch
        {
            // Because the delete comes after this insert, a failed insert leaves the user_pppoe
            // row in place.
            Response.Write("<script>alert('服务订单成功转为后选订单失败!  ');window.location.href='Serviceorder.aspx'</script>");
            Button3.Enabled = true;
            return;

        }








        // The delete and UDP send run only after the insert has succeeded. They sit outside any
        // try, so an exception here is not turned into an alert.
        AdoSql adodelorder = new AdoSql();
        adodelorder.ExecuteSqlWrite("delete from user_pppoe where id=" + int.Parse(Request.QueryString["id"].ToString()) + "");
        MySocket mysocket = new MySocket();
        mysocket.Socksendudp("·40979‖www.radius-notify.example‖·");
        Response.Write("<script>alert('服务订单成功转为后选订单成功!  ');window.location.href='Serviceorder.aspx'</script>");

    }
}
