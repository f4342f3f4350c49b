/*
 * Wraps the database access used by the pages. Every call builds a new SqlConnection from the
 * ConnString app setting and runs one text command. Reads return the first result table, and
 * writes run a non-query. String and date values go through CreateParameter, while integer ids are
 * appended to the command text. The named query methods each map one question onto a table such as
 * user_inform, user_pppoe, order_pppoe, rate or admin. They return the raw DataTable for the
 * caller to test by row count or bind to a grid.
 */
namespace brivalin.sql
{
    using System;
    using System.Configuration;
    using System.Data;
    using System.Data.SqlClient;
    using System.Web;

    /// <summary>
    /// Holds no fields, so each method works the same on a fresh instance, as the pages create one
    /// per use.
    /// </summary>
    public class AdoSql
    {
        public AdoSql()
        {
        }

        /// <summary>
        /// A null value is sent as an empty string rather than DBNull, so a null argument matches
        /// only rows holding an empty string.
        /// </summary>
        private static SqlParameter CreateParameter(string name, object value)
        {
            return new SqlParameter(name, value ?? string.Empty);
        }

        /// <summary>
        /// SqlDataAdapter.Fill opens the closed connection itself and closes it again, so no
        /// explicit Open is needed; only the first result table is returned, and a command with no
        /// result set makes Tables[0] throw.
        /// </summary>
        public DataTable ExecuteSqlRead(string SqlString)
        {
            SqlCommand selectCommand = new SqlCommand();
            selectCommand.Connection = new SqlConnection(ConfigurationSettings.AppSettings["ConnString"]);
            selectCommand.CommandText = SqlString;
            selectCommand.CommandType = CommandType.Text;
            SqlDataAdapter adapter = new SqlDataAdapter(selectCommand);
            DataSet set = new DataSet();
            adapter.Fill(set);
            return set.Tables[0];
        }

        /// <summary>
        /// Same as the public overload but attaches the given parameters first; the named lookups
        /// taking string or date values go through here.
        /// </summary>
        private DataTable ExecuteSqlRead(string SqlString, SqlParameter[] parameters)
        {
            SqlCommand selectCommand = new SqlCommand();
            selectCommand.Connection = new SqlConnection(ConfigurationSettings.AppSettings["ConnString"]);
            selectCommand.CommandText = SqlString;
            selectCommand.CommandType = CommandType.Text;
            selectCommand.Parameters.AddRange(parameters);
            SqlDataAdapter adapter = new SqlDataAdapter(selectCommand);
            DataSet set = new DataSet();
            adapter.Fill(set);
            return set.Tables[0];
        }

        /// <summary>
        /// Opens the connection explicitly because ExecuteNonQuery needs it open, and closes it in
        /// finally even when the command throws; every normal return is true, so failures surface
        /// only as exceptions.
        /// </summary>
        public bool ExecuteSqlWrite(string SqlString)
        {
            SqlCommand command = new SqlCommand();
            command.Connection = new SqlConnection(ConfigurationSettings.AppSettings["ConnString"]);
            command.CommandText = SqlString;
            command.CommandType = CommandType.Text;
            command.Connection.Open();
            try
            {
                command.ExecuteNonQuery();
            }
            finally
            {
                command.Connection.Close();
            }
            return true;
        }

        /// <summary>
        /// Parameterized counterpart of the write above; the pages pass their form values as
        /// SqlParameter objects through this overload.
        /// </summary>
        public bool ExecuteSqlWrite(string SqlString, SqlParameter[] parameters)
        {
            SqlCommand command = new SqlCommand();
            command.Connection = new SqlConnection(ConfigurationSettings.AppSettings["ConnString"]);
            command.CommandText = SqlString;
            command.CommandType = CommandType.Text;
            command.Parameters.AddRange(parameters);
            command.Connection.Open();
            try
            {
                command.ExecuteNonQuery();
            }
            finally
            {
                command.Connection.Close();
            }
            return true;
        }

        /// <summary>
        /// Compares the password exactly as passed, so the caller must supply it in the stored
        /// form.
        /// </summary>
        public DataTable adminlogin(string UserNameStr, string PassWordStr)
        {
            string cmdText = "select * from admin where (user_name=@user_name) and (user_password=@user_password)";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@user_name", UserNameStr), CreateParameter("@user_password", PassWordStr) });
        }

        /// <summary>
        /// Returns the admin row for a name; the admin pages read user_level from Rows[0] of this
        /// result.
        /// </summary>
        public DataTable admincheck(string UserNameStr)
        {
            string cmdText = "select * from admin where user_name=@user_name";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@user_name", UserNameStr) });
        }

        public DataTable findpppoe(string username, int idnum)
        {
            // Returns rows that already use the PPPoE name under a different id, so a non-empty
            // result means another record holds the name; idnum is formatted into the text as a
            // number.
            string cmdText = "select user_pppoed from user_inform where (user_pppoed=@username) and (id<>" + idnum + ")";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        /// <summary>
        /// Returns true when the reader yields at least one row; the loop only records that a row
        /// was seen.
        /// </summary>
        public bool LoginCheck(string UserNameStr, string PassWordStr)
        {
            string cmdText = "select user_name,user_password from user_inform where user_name=@user_name and user_password=@user_password";
            SqlConnection connection = new SqlConnection(ConfigurationSettings.AppSettings["ConnString"]);
            SqlCommand command = new SqlCommand(cmdText, connection);
            command.Parameters.Add(CreateParameter("@user_name", UserNameStr));
            command.Parameters.Add(CreateParameter("@user_password", PassWordStr));
            connection.Open();
            SqlDataReader reader = command.ExecuteReader();
            bool flag = false;
            while (reader.Read())
            {
                flag = true;
            }
            connection.Close();
            if (flag)
            {
                return true;
            }
            return false;
        }

        public DataTable readuserbyip(string userip)
        {
            // Matches the framed IP address among rows with user_stat 1; several rows can come
            // back if they share an address.
            string cmdText = "select * from user_pppoe where user_framedipaddress=@userip and user_stat=1";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@userip", userip) });
        }

        public DataTable readcard(string cardnumber, string cardpass)
        {
            // Only cards whose card_stat equals the fixed status literal are returned, so a card
            // in any other state gives an empty table.
            string cmdText = "select card_number,card_count,card_enddate from count_card where (card_number=@cardnumber) and (card_pass=@cardpass) and (card_stat='新卡')";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@cardnumber", cardnumber), CreateParameter("@cardpass", cardpass) });
        }

        public DataTable readcardall()
        {
            string cmdText = "select * from count_card order by card_number desc";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable regjianyan(string UserNameStr)
        {
            // A non-empty result means the PPPoE name is already present in user_inform.
            string cmdText = "select user_pppoed from user_inform where user_pppoed=@user_pppoed";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@user_pppoed", UserNameStr) });
        }

        /// <summary>
        /// Used by the customer login in Default, which passes both values lowercased and accepts
        /// only a single-row result.
        /// </summary>
        public DataTable xiaoyan(string UserNameStr, string PassWordStr)
        {
            string cmdText = "select user_pppoed,user_password from user_inform where user_pppoed=@user_pppoed and user_password=@user_password";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@user_pppoed", UserNameStr), CreateParameter("@user_password", PassWordStr) });
        }

        public DataTable xnzyfuwu(string UserNameStr, string PassWordStr)
        {
            // Checks a name and password against user_pppoe rather than user_inform; the caller
            // judges the row count.
            string cmdText = "select user_name,user_password from user_pppoe where user_name=@user_name and user_password=@user_password";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@user_name", UserNameStr), CreateParameter("@user_password", PassWordStr) });
        }

        public DataTable findservice(string UserNameStr)
        {
            string cmdText = "select user_name from user_pppoe where user_name=@user_name";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@user_name", UserNameStr) });
        }

        public DataTable readuser(string username)
        {
            string cmdText;
            // A % or _ in the input switches to LIKE so they act as wildcards: "zh%" finds every
            // name starting with "zh", while "zhang" uses exact equality.
            if ((username.IndexOf("%") >= 0) || (username.IndexOf("_") >= 0))
            {
                cmdText = "select * from user_inform where user_pppoed like @username";
                return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
            }
            cmdText = "select * from user_inform where user_pppoed=@username";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        public DataTable readusername(string username)
        {
            string cmdText;
            if ((username.IndexOf("%") >= 0) || (username.IndexOf("_") >= 0))
            {
                // Same wildcard rule as readuser, but matched on user_name instead of user_pppoed.
                cmdText = "select * from user_inform where user_name like @username";
                return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
            }
            cmdText = "select * from user_inform where user_name=@username";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        public DataTable readusertel(string telphone)
        {
            string cmdText = "select * from user_inform where user_telephone=@telphone";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@telphone", telphone) });
        }

        public DataTable readuserid(int id)
        {
            // The int id is appended as text and the whole user_inform row is returned.
            string cmdText = "select * from user_inform where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readuserpass(string username)
        {
            string cmdText = "select user_password from user_inform where user_pppoed=@username";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        public DataTable readalluser()
        {
            string cmdText = "select * from user_inform order by user_date desc";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readproduct()
        {
            string cmdText = "select * from product";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable ReadproductByID(int id)
        {
            string cmdText = "select * from product where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readproductone(int id)
        {
            // Runs the same query as ReadproductByID.
            string cmdText = "select * from product where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readproductname(string daikuan)
        {
            string cmdText = "select * from product where product_rate=@daikuan";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@daikuan", daikuan) });
        }

        public DataTable readtimejiage(string product_name)
        {
            string cmdText = "select * from product where product_name=@product_name";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@product_name", product_name) });
        }

        public DataTable readservice(string username)
        {
            string cmdText;
            // Same wildcard switch as readuser; results are ordered by end date, latest first.
            if ((username.IndexOf("%") >= 0) || (username.IndexOf("_") >= 0))
            {
                cmdText = "select * from user_pppoe where user_name like @username order by user_enddate desc";
                return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
            }
            cmdText = "select * from user_pppoe where user_name=@username order by user_enddate desc";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        public DataTable readservicedaoqi(DateTime tempdate0, DateTime tempdate)
        {
            // Joins user_inform to user_pppoe on the PPPoE name and keeps end dates after
            // tempdate0 up to and including tempdate, so adjacent windows such as (d0, d1] and
            // (d1, d2] never share a row.
            string cmdText = "select user_inform.user_name,user_inform.user_address,user_inform.user_telephone,user_inform.user_pppoed,user_inform.user_password,user_pppoe.user_begindate,user_pppoe.user_enddate,user_pppoe.user_rate from user_inform,user_pppoe where  (user_pppoe.user_enddate<=@tempdate)and(user_pppoe.user_enddate>@tempdate0)and(user_inform.user_pppoed=user_pppoe.user_name)";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@tempdate", tempdate), CreateParameter("@tempdate0", tempdate0) });
        }

        public DataTable readserviceid(int id)
        {
            string cmdText = "select * from user_pppoe where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readallservice()
        {
            string cmdText = "select * from user_pppoe order by userid asc";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readafterservice()
        {
            // Feeds the afterorder grid, which rebinds from this full query on every page change.
            string cmdText = "select * from order_pppoe order by order_name asc";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readafterserviceid(int id)
        {
            string cmdText = "select * from order_pppoe where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readonline()
        {
            // Uses the same user_stat 1 filter as readuserbyip, ordered by user_name descending.
            string cmdText = "select * from user_pppoe where user_stat=1 order by user_name desc";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readuserorder()
        {
            string cmdText = "select * from user_order";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readorder(string username)
        {
            string cmdText = "select * from user_order where user_name=@username";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        public void Addorder(string username, int day, float count, string rate)
        {
            string SqlString = "insert into user_order (user_name,begin_date,day,count,rate) values (@username,@begin_date,@day,@count,@rate)";
            // begin_date is the web server's clock at insert time, not a value from the caller.
            this.ExecuteSqlWrite(SqlString, new SqlParameter[] { CreateParameter("@username", username), CreateParameter("@begin_date", DateTime.Now), CreateParameter("@day", day), CreateParameter("@count", count), CreateParameter("@rate", rate) });
        }

        public DataTable readcountlog()
        {
            string cmdText = "select * from user_countlog";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readcountlogdate(DateTime startdate, DateTime enddate, string username)
        {
            // Both date bounds are inclusive, and rows are further limited to one manager.
            string cmdText = "select * from user_countlog where (indate>=@startdate) and (indate<=@enddate)and (manager=@username)";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@startdate", startdate), CreateParameter("@enddate", enddate), CreateParameter("@username", username) });
        }

        public DataTable readlog(string username)
        {
            // Newest entries first by log_id.
            string cmdText = "select * from log where log_user=@username order by log_id desc";
            return this.ExecuteSqlRead(cmdText, new SqlParameter[] { CreateParameter("@username", username) });
        }

        public DataTable readrate()
        {
            string cmdText = "select * from rate";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readnas()
        {
            string cmdText = "select * from nas";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readrateid(int id)
        {
            // The int id is appended as text; adslpooledit fills its form only when exactly one
            // row comes back.
            string cmdText = "select * from rate where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readadminall()
        {
            string cmdText = "select * from admin";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readadminid(int id)
        {
            string cmdText = "select * from admin where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readdatacontrol()
        {
            string cmdText = "select * from datecontrol";
            return this.ExecuteSqlRead(cmdText);
        }

        public DataTable readdateid(int id)
        {
            string cmdText = "select * from datecontrol where id=" + id;
            return this.ExecuteSqlRead(cmdText);
        }
    }
}
