/*
 * Shows the caller's IP address and looks up an account by that address with readuserbyip. It
 * displays the account's user name and password. When no row comes back, the empty catch leaves
 * those two labels blank.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public class userinfor : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected Label userip;
    protected Label username;
    protected Label userpass;
    protected HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (!IsPostBack)
        {

            userip.Text = GetClientIp();
            brivalin.sql.AdoSql ado = new brivalin.sql.AdoSql();
            DataTable dt = ado.readuserbyip(GetClientIp());
            try
            {
                username.Text = dt.Rows[0]["user_name"].ToString();
                userpass.Text = dt.Rows[0]["user_password"].ToString();

            }
            catch
            {

            }
        }
    }
    /// <summary>
    /// This reads REMOTE_ADDR, the address of the direct connection as the server sees it.
    /// </summary>
    public static string GetClientIp()
    {
        return Convert.ToString(HttpContext.Current.Request.ServerVariables["REMOTE_ADDR"]);
    }
    //字符串ip转换成整数 
    private static int ipaddressnumber(string userip)
    {
        string[] strip = userip.Split('.');
        return Convert.ToInt32(strip[0]) * 256 * 256 * 256 + Convert.ToInt32(strip[1]) * 256 * 256 + Convert.ToInt32(strip[2]) * 256 + Convert.ToInt32(strip[3]);

    }
}
