/*
 * Tests the administrator pages end to end. Browser gets pages and posts their forms by control
 * name, Db seeds rows and reads them back, and Notices.Next, read inside a using block, is
 * compared with an expected notice. A typical test seeds rows with names from Db.Unique, logs in
 * through adminlogin.aspx, acts on a page, then compares Browser.Alert and the database with what
 * was posted. The helpers find grid rows, delete buttons, pager links and page numbers by regex in
 * the returned HTML, so they follow the markup the grids render.
 */
using System;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

// Administrator side (admin/), driven over HTTP as a browser would.
public class AdminTests
{
    /// <summary>
    /// The alert expected from pages that refuse an administrator of too low a level, compared with
    /// Browser.Alert as is.
    /// </summary>
    const string Refused = "权限不够,你不能操作该模块!";

    /// <summary>
    /// Each call gets a new Browser, so logins never share one; the form is loaded first so that
    /// Button1 can be posted with the typed name and password.
    /// </summary>
    static Browser Login(string name = "admin", string password = "admin")
    {
        var b = new Browser();
        b.Get("admin/adminlogin.aspx");
        b.Post("Button1", "TextBox1", name, "TextBox2", password);
        return b;
    }

    /// <summary>
    /// The password pw is hashed by the same admin_Adminappend.md5 call the login page applies, so
    /// the new administrator can log in with pw; tests use level 1 for ordinary administrators and
    /// level 0 where Countlog must refuse.
    /// </summary>
    static string NewAdmin(int level)
    {
        string name = Db.Unique("m");
        Db.Exec("insert into admin (user_name,user_password,user_level) values (@p0,@p1,@p2)", name, admin_Adminappend.md5("pw", 32), level);
        return name;
    }

    /// <summary>
    /// First cell of the first row the query returns; a query with no rows makes Rows[0] throw.
    /// </summary>
    static int Id(string sql, params object[] values) { return Convert.ToInt32(Db.Rows(sql, values).Rows[0][0]); }

    // A customer (user_inform) looked after by the given administrator; returns its id.
    static int NewCustomer(string account, string manager, float count = 10)
    {
        // Personal fields are fixed; only the account (user_pppoed), the balance (user_count) and
        // the managing administrator (user_manger) vary.
        Db.Exec("insert into user_inform (user_name,user_department,user_address,user_telephone,user_age,user_sex,user_date,user_pppoed,user_password,user_count,user_manger) "
            + "values ('Li','id1','addr','123','30','男',@p0,@p1,'pw',@p2,@p3)", DateTime.Now, account, count, manager);
        return Id("select id from user_inform where user_pppoed=@p0", account);
    }

    // A service (user_pppoe) of the account with the given rate, ending at end; returns its id.
    static int NewService(string account, string rate, DateTime end)
    {
        // The service begins 30 days before end, carries order_count 50 and order_manager admin,
        // and has every _if flag false; the back-order test expects that 50 again.
        Db.Exec("insert into user_pppoe (user_name,user_password,user_begindate,user_enddate,user_rate,order_count,order_manager,user_mac_if,user_nasportid_if,user_framedipaddress_if,user_router_if) "
            + "values (@p0,'pw',@p1,@p2,@p3,50,'admin',false,false,false,false)", account, end.AddDays(-30), end, rate);
        // max(id) picks this newest row when the account already has services.
        return Id("select max(id) from user_pppoe where user_name=@p0", account);
    }

    static string NewRate()
    {
        // The rate row gets pool pool1 and an empty ratedown; its daikuan value is what products
        // and services store as their rate.
        string rate = Db.Unique("r");
        Db.Exec("insert into rate (daikuan,pool,ratedown) values (@p0,'pool1','')", rate);
        return rate;
    }

    // The grid row whose first cell is the id, or that shows the text.
    static string Row(Browser b, object key)
    {
        // With an int key, the id must be the whole first cell, so 1 does not match a row starting
        // with 10; a string key may appear anywhere in the row, and no match gives null.
        return Regex.Matches(b.Html, "<tr.*?</tr>", RegexOptions.Singleline).Cast<Match>().Select(m => m.Value)
            .FirstOrDefault(r => key is int ? Regex.IsMatch(r, "^<tr[^>]*>\\s*<td>" + key + "</td>") : r.Contains((string)key));
    }

    // The delete button (ImageButton Del) of that row.
    static string Del(Browser b, object key)
    {
        // Throws when Row returns null; the .x suffix names the coordinate field that an image
        // button click posts.
        return Regex.Match(Row(b, key), "name=\"([^\"]*\\$Del)\"").Groups[1].Value + ".x";
    }

    // Clicks through a numeric pager (its shown page links and "...") to the 0-based page.
    static void GoTo(Browser b, int page)
    {
        for (int current = 0; current < page; )
        {
            // Pager arguments Page$n are 1-based, hence the -1; the "..." links also carry a page
            // number and count among the shown pages.
            var shown = Regex.Matches(b.Html, "Page\\$(\\d+)").Cast<Match>().Select(m => int.Parse(m.Groups[1].Value) - 1).ToList();
            // For example, with target 12 and links 1 to 10 plus "...", 12 is not shown and the
            // highest below it is 10 (the "..." link), which is posted; the next pager shows 12,
            // so one more post reaches it. With no pager links at all, Max throws.
            current = shown.Contains(page) ? page : shown.Where(p => p < page).Max();
            // A first argument starting with $ names a postback target, as PagerLink's results do,
            // and the 1-based page goes in __EVENTARGUMENT.
            b.Post("$GridView1", "__EVENTARGUMENT", "Page$" + (current + 1));
        }
    }

    // afterorder's pager template: its go-to-page box (when there is more than one page) and its links.
    static void GoToPage(Browser b, int page)
    {
        string box = Regex.Match(b.Html, "name=\"([^\"]*txtGoPage)\"").Groups[1].Value;
        // With one page there is no box and nothing is posted, leaving the grid on page 0;
        // otherwise the 1-based number is typed into the box and the btnGoPage beside it is
        // clicked.
        if (box != "") b.Post(box.Replace("txtGoPage", "btnGoPage"), box, (page + 1).ToString());
    }

    static string PagerLink(Browser b, string id)
    {
        // The match is the __doPostBack target whose name ends with id, with its quotes
        // HTML-encoded as &#39;; no match returns just "$".
        return "$" + Regex.Match(b.Html, "__doPostBack\\(&#39;([^&]*" + id + ")&#39;").Groups[1].Value;
    }

    // 0-based page of a grid of page size 10 that shows the row with this id, given the ids in the grid's order.
    static int PageOf(DataTable ids, int id)
    {
        // FindIndex returns -1 for a missing id, and -1 / 10 is 0 in integer division, so a
        // missing id gives page 0; an id at index 23 gives page 2.
        return ids.Rows.Cast<DataRow>().ToList().FindIndex(r => Convert.ToInt32(r[0]) == id) / 10;
    }

    [Fact]
    public void LoginAndEveryPageSendsVisitorsWithoutSessionToLogin()
    {
        // A Browser that never logged in visits every page, including those with query strings,
        // and each must end on the login page.
        var b = new Browser();
        foreach (string page in new[] { "Adminappend.aspx", "Adminmanger.aspx", "Countlog.aspx", "Product.aspx", "Product_append.aspx",
            "Serviceorder.aspx", "Serviceorderedit.aspx?id=1", "Serviceuserorder.aspx?pppoename=x", "Usercount.aspx", "Useredit.aspx?id=1",
            "Usermanager.aspx", "Userorder.aspx", "adslpool.aspx", "adslpoolappend.aspx", "adslpooledit.aspx?id=1", "afterorder.aspx",
            "afterorderedit.aspx?id=1", "chongzhimanger.aspx", "nasadd.aspx", "nasmanager.aspx" })
        {
            b.Get("admin/" + page);
            Assert.True(b.Url.EndsWith("admin/adminlogin.aspx"), page + " → " + b.Url);
        }
        // The expected text lacks the two trailing spaces of the message adminlogin.aspx writes.
        Assert.Equal("管理员名或密码错误!", Login("admin", "wrong").Alert);
        b = Login();
        Assert.EndsWith("admin/manager.aspx", b.Url);
        Assert.NotNull(b.Link("^Usermanager.aspx$"));
    }

    [Fact]
    public void SuperAdminAddsAdministratorWhoThenLogsIn()
    {
        var b = Login();
        b.Get("admin/Adminmanger.aspx");
        // The add page is reached through the link on Adminmanger.aspx rather than by URL.
        b.Get("admin/" + b.Link("Adminappend.aspx"));
        string name = Db.Unique("a");
        b.Post("Button1", "TextBox1", name, "TextBox2", "secret", "DropDownList1", "1");
        Assert.Equal("管理员添加成功!", b.Alert);
        DataTable row = Db.Rows("select user_password,user_level from admin where user_name=@p0", name);
        // The stored password must equal the md5 call applied at login, which the final login
        // under the new name confirms.
        Assert.Equal(admin_Adminappend.md5("secret", 32), row.Rows[0][0]);
        Assert.Equal(1, Convert.ToInt32(row.Rows[0][1]));
        b.Get("admin/Adminmanger.aspx");
        Assert.Contains(name, b.Html);
        Assert.EndsWith("admin/manager.aspx", Login(name, "secret").Url);
    }

    [Fact]
    public void ProductPublishedWithRateAndHtmlContentThenDeleted()
    {
        string rate = NewRate(), name = Db.Unique("p");
        var b = Login();
        b.Get("admin/Product.aspx");
        // The first Button1 post shows the publishing form, whose rate list must contain the new
        // rate.
        b.Post("Button1");
        Assert.Contains(">" + rate + "</option>", b.Html);
        // The rate is posted by its text, and the HTML content must come back from the product row
        // unchanged.
        b.Post("Button1", "TextBox1", name, "TextBox2", "30", "DropDownList1", rate, "TextBox4", "99.5", "FreeTextBox1", "<p>It's <b>fast</b></p>");
        Assert.Equal("发布产品成功!", b.Alert);
        DataRow p = Db.Rows("select * from product where product_name=@p0", name).Rows[0];
        Assert.Equal(rate, p["product_rate"]);
        Assert.Equal(30, Convert.ToInt32(p["product_time"]));
        Assert.Equal(99.5f, Convert.ToSingle(p["product_count"]));
        Assert.Equal("<p>It's <b>fast</b></p>", p["product_content"]);
        b.Get("admin/Product.aspx");
        // The delete button is located by the product name shown in its row.
        b.Post(Del(b, name));
        Assert.Equal("该发布的产品删除成功！", b.Alert);
        Assert.Equal(0, Db.Rows("select id from product where product_name=@p0", name).Rows.Count);
    }

    [Fact]
    public void AddressPoolAddedEditedAndDeleted()
    {
        string rate = Db.Unique("r");
        var b = Login();
        b.Get("admin/adslpoolappend.aspx");
        b.Post("Button1", "TextBox1", rate, "TextBox2", "poolA", "TextBox3", "2M");
        Assert.Equal("带宽和地址池对应添加成功!", b.Alert);
        int id = Id("select id from rate where daikuan=@p0", rate);
        b.Get("admin/adslpool.aspx");
        // The trailing $ in the link pattern keeps id 1 from matching the link of id 10.
        b.Get("admin/" + b.Link("adslpooledit.aspx\\?id=" + id + "$"));
        Assert.Contains("value=\"poolA\"", b.Html);
        b.Post("Button1", "TextBox2", "poolB");
        Assert.Equal("地址池更新成功!", b.Alert);
        Assert.Equal("poolB", Db.Rows("select pool from rate where id=@p0", id).Rows[0][0]);
        b.Get("admin/adslpool.aspx");
        b.Post(Del(b, rate));
        Assert.Equal("地址池删除成功!", b.Alert);
        Assert.Equal(0, Db.Rows("select id from rate where id=@p0", id).Rows.Count);
    }

    [Fact]
    public void NasAddedListedAndDeleted()
    {
        string place = Db.Unique("n");
        var b = Login();
        b.Get("admin/nasmanager.aspx");
        // The first Button1 post sends no fields; the second sends the IP and the place that is
        // used to find the row again.
        b.Post("Button1");
        b.Post("Button1", "TextBox1", "127.0.0.9", "TextBox2", place);
        Assert.Equal("许可NAS接入,添加成功!", b.Alert);
        Assert.Equal("127.0.0.9", Db.Rows("select ipaddress from nas where address=@p0", place).Rows[0][0]);
        b.Get("admin/nasmanager.aspx");
        b.Post(Del(b, place));
        Assert.Equal("该NAS地址接入许可删除成功!", b.Alert);
        Assert.Equal(0, Db.Rows("select id from nas where address=@p0", place).Rows.Count);
    }

    [Fact]
    public void CustomerEditedServiceFollowsAndNoticeSent()
    {
        string account = Db.Unique("u"), renamed = Db.Unique("v");
        int id = NewCustomer(account, "admin");
        int service = NewService(account, NewRate(), DateTime.Now.AddDays(10));
        var b = Login();
        b.Get("admin/Usermanager.aspx");
        b.Get("admin/" + b.Link("Useredit.aspx\\?id=" + id + "$"));
        Assert.Contains("value=\"" + account + "\"", b.Html);
        // Notices wraps only the update, and the expected notice embeds the new account name.
        using (var notices = new Notices())
        {
            b.Post("Button1", "TextBox1", "Wang", "TextBox6", renamed, "TextBox7", "NewPw");
            Assert.Equal("更新用户数据成功！", b.Alert);
            Assert.Equal("·40967‖" + renamed + "‖·", notices.Next());
        }
        DataRow c = Db.Rows("select * from user_inform where id=@p0", id).Rows[0];
        Assert.Equal("Wang", c["user_name"]);
        Assert.Equal(renamed, c["user_pppoed"]);
        // The password is expected in lower case in both tables while the name keeps its case, and
        // the seeded service follows the rename.
        Assert.Equal("newpw", c["user_password"]);
        DataRow s = Db.Rows("select * from user_pppoe where id=@p0", service).Rows[0];
        Assert.Equal(renamed, s["user_name"]);
        Assert.Equal("newpw", s["user_password"]);
    }

    [Fact]
    public void DuplicateAccountNameRefused()
    {
        string taken = Db.Unique("u"), account = Db.Unique("u");
        NewCustomer(taken, "admin");
        int id = NewCustomer(account, "admin");
        var b = Login();
        b.Get("admin/Useredit.aspx?id=" + id);
        // Renaming to an account another customer already holds is refused, and the row keeps its
        // account.
        b.Post("Button1", "TextBox6", taken);
        Assert.Equal("帐户名修改是不成功的!", b.Alert);
        Assert.Equal(account, Db.Rows("select user_pppoed from user_inform where id=@p0", id).Rows[0][0]);
    }

    [Fact]
    public void AccountRechargedAndLogged()
    {
        string account = Db.Unique("u");
        NewCustomer(account, "admin", 5);
        var b = Login();
        b.Get("admin/Usercount.aspx");
        // Button3 finds and lists the account; Button1 then recharges it by the amount in
        // TextBox8.
        b.Post("Button3", "TextBox6", account);
        Assert.Contains("<td>" + account + "</td>", b.Html);
        b.Post("Button1", "TextBox8", "20");
        Assert.Equal("进行充值成功！", b.Alert);
        // The 5 seeded plus the 20 recharged give 25, and one log row records admin and 20.
        Assert.Equal(25f, Convert.ToSingle(Db.Rows("select user_count from user_inform where user_pppoed=@p0", account).Rows[0][0]));
        DataRow log = Db.Rows("select * from user_countlog where username=@p0", account).Rows[0];
        Assert.Equal("admin", log["manager"]);
        Assert.Equal(20f, Convert.ToSingle(log["count"]));
        b.Get("admin/Countlog.aspx");
        // The page is worked out from today's log rows of admin in the order the select returns
        // them, which is taken to match the order Countlog shows.
        GoTo(b, PageOf(Db.Rows("select id from user_countlog where indate>=@p0 and manager='admin'", DateTime.Today), Convert.ToInt32(log["id"])));
        Assert.NotNull(Row(b, Convert.ToInt32(log["id"])));
        b.Get("admin/Usercount.aspx");
        // An unknown account and a non-numeric amount each get their own alert.
        b.Post("Button1", "TextBox6", Db.Unique("none"), "TextBox8", "20");
        Assert.Equal("对不起，不存在该帐户,请更正帐户名再进行充值!", b.Alert);
        b.Post("Button1", "TextBox6", account, "TextBox8", "abc");
        Assert.Equal("对不起，该项是数字录入,请输入正确充值金额!", b.Alert);
    }

    [Fact]
    public void CountlogByAdminAndDates_PagedAndDeletable()
    {
        string manager = NewAdmin(1), account = Db.Unique("u");
        // Eleven rows at 10 per page give a first page of 10 and a second page of 1.
        for (int i = 0; i < 11; i++)
            Db.Exec("insert into user_countlog (username,indate,manager,count) values (@p0,@p1,@p2,1)", account, DateTime.Now, manager);
        var b = Login();
        b.Get("admin/Countlog.aspx");
        b.Post("Button3", "DropDownList1", manager);
        Assert.Equal(10, Regex.Matches(b.Html, "<td>" + account + "</td>").Count);
        // Page$2 is the second page, counting from 1.
        b.Post("$GridView1", "__EVENTARGUMENT", "Page$2");
        Assert.Equal(1, Regex.Matches(b.Html, "<td>" + account + "</td>").Count);
        // Deleting the single row on page 2 leaves 10 of the 11.
        b.Post(Del(b, account));
        Assert.Equal(10, Db.Rows("select id from user_countlog where username=@p0", account).Rows.Count);
        // A start date of tomorrow leaves none of today's rows in the grid.
        b.Post("Button3", "txtDate1", DateTime.Today.AddDays(1).ToString("yyyy-MM-dd"));
        Assert.DoesNotContain("<td>" + account + "</td>", b.Html);
    }

    [Fact]
    public void RechargeCardsListed()
    {
        string card = Db.Unique("c");
        // A card seeded straight into count_card must appear as a cell of the list.
        Db.Exec("insert into count_card (card_number,card_pass,card_count,card_enddate,card_stat) values (@p0,'x',30,@p1,'新卡')", card, DateTime.Now.AddDays(30));
        var b = Login();
        b.Get("admin/chongzhimanger.aspx");
        Assert.Contains("<td>" + card + "</td>", b.Html);
    }

    [Fact]
    public void OrdersPagedAndDeleted()
    {
        string account = Db.Unique("u");
        for (int i = 0; i < 11; i++)
            Db.Exec("insert into user_order (user_name,begin_date,day,count,rate) values (@p0,@p1,30,10,'r')", account, DateTime.Now);
        // The newest of the eleven orders is sought, and its page is computed over every
        // user_order row.
        int id = Id("select max(id) from user_order where user_name=@p0", account);
        int page = PageOf(Db.Rows("select id from user_order"), id);
        var b = Login();
        b.Get("admin/Userorder.aspx");
        GoTo(b, page);
        Assert.NotNull(Row(b, id));
        // Deleting by the row's id confirms that the row shown was that order.
        b.Post(Del(b, id));
        Assert.Equal("删除用户订单成功！", b.Alert);
        Assert.Equal(0, Db.Rows("select id from user_order where id=@p0", id).Rows.Count);
    }

    [Fact]
    public void ServiceEditedThenTurnedIntoBackOrder()
    {
        string account = Db.Unique("u"), rate = NewRate();
        NewCustomer(account, "admin");
        int id = NewService(account, rate, DateTime.Now.AddDays(10));
        var b = Login();
        b.Get("admin/Serviceorder.aspx");
        b.Get("admin/" + b.Link("Serviceorderedit.aspx\\?id=" + id + "$"));
        Assert.DoesNotContain("name=\"TextBox6\"", b.Html);
        // Setting DropDownList2 to 1 through its own postback makes TextBox6 appear.
        b.Post("$DropDownList2", "DropDownList2", "1");
        Assert.Contains("name=\"TextBox6\"", b.Html);
        using (var notices = new Notices())
        {
            // After this post the end date and MAC are stored, user_mac_if and user_router_if
            // become true, and user_framedipaddress_if stays false.
            b.Post("Button1", "TextBox5", "2030-01-02 03:04:05", "TextBox6", "00-11-22-33-44-55", "DropDownList5", "1");
            Assert.Equal("更新用户服务订单成功!", b.Alert);
            Assert.Equal("·40979‖www.radius-notify.example‖·", notices.Next());
            DataRow s = Db.Rows("select * from user_pppoe where id=@p0", id).Rows[0];
            Assert.Equal(new DateTime(2030, 1, 2, 3, 4, 5), s["user_enddate"]);
            Assert.Equal(true, s["user_mac_if"]);
            Assert.Equal("00-11-22-33-44-55", s["user_mac"]);
            Assert.Equal(true, s["user_router_if"]);
            Assert.Equal(false, s["user_framedipaddress_if"]);
            b.Get("admin/Serviceorderedit.aspx?id=" + id);
            Assert.Contains("name=\"TextBox6\"", b.Html);
            // Button3 moves the service into order_pppoe: the service row is gone, and the order
            // keeps the rate, the MAC flag and the price of 50.
            b.Post("Button3");
            Assert.Equal("服务订单成功转为后选订单成功!", b.Alert);
            Assert.Equal("·40979‖www.radius-notify.example‖·", notices.Next());
        }
        Assert.Equal(0, Db.Rows("select id from user_pppoe where id=@p0", id).Rows.Count);
        DataRow o = Db.Rows("select * from order_pppoe where order_name=@p0", account).Rows[0];
        Assert.Equal(rate, o["order_rate"]);
        Assert.Equal(true, o["order_mac_if"]);
        // order_service_day must lie within about a day of the time left until the new end date.
        Assert.InRange(Convert.ToDouble(o["order_service_day"]), (new DateTime(2030, 1, 2) - DateTime.Now).TotalDays - 1, (new DateTime(2030, 1, 3) - DateTime.Now).TotalDays);
        Assert.Equal(50f, Convert.ToSingle(o["order_count"]));
    }

    [Fact]
    public void BackOrderOfExpiredServiceRefused_BadDateRefused()
    {
        string account = Db.Unique("u");
        NewCustomer(account, "admin");
        int id = NewService(account, NewRate(), DateTime.Now.AddDays(-1));
        var b = Login();
        b.Get("admin/Serviceorderedit.aspx?id=" + id);
        // An unparsable end date is refused, and an expired service cannot become an order, so
        // neither table changes.
        b.Post("Button1", "TextBox5", "not a date");
        Assert.Equal("请输入正确的时间格式!", b.Alert);
        b.Post("Button3");
        Assert.Equal("该服务订单已经过期,无需再做停机保号的操作!", b.Alert);
        Assert.Equal(1, Db.Rows("select id from user_pppoe where id=@p0", id).Rows.Count);
        Assert.Equal(0, Db.Rows("select id from order_pppoe where order_name=@p0", account).Rows.Count);
    }

    [Fact]
    public void AccountServicesListedAndDeletedWithNotice()
    {
        string account = Db.Unique("u");
        // No customer row is seeded; the service alone must make the account's link appear on
        // Serviceorder.aspx.
        int id = NewService(account, NewRate(), DateTime.Now.AddDays(10));
        var b = Login();
        b.Get("admin/Serviceorder.aspx");
        b.Get("admin/" + b.Link("Serviceuserorder.aspx\\?pppoename=" + account + "$"));
        using (var notices = new Notices())
        {
            b.Post(Del(b, id));
            Assert.Equal("删除用户服务订单成功！", b.Alert);
            Assert.Equal("·40978‖" + id + "‖·", notices.Next());
        }
        Assert.Equal(0, Db.Rows("select id from user_pppoe where id=@p0", id).Rows.Count);
    }

    [Fact]
    public void BackOrdersGoToPageEditExpiryDelete()
    {
        string last = null;
        for (int i = 0; i < 11; i++)
        {
            // last holds the greatest of the eleven names by ordinal comparison; that row is the
            // one sought in the grid.
            string name = Db.Unique("~o");
            Db.Exec("insert into order_pppoe (order_name,order_password,order_service_day,order_count,order_rate,order_stat,order_expire,order_create_time,order_manager) values (@p0,'pw',5,10,'r','生成',@p1,@p1,'admin')", name, DateTime.Now);
            if (last == null || string.CompareOrdinal(name, last) > 0) last = name;
        }
        int id = Id("select id from order_pppoe where order_name=@p0", last);
        // The page is computed in ascending order_name order, the order afterorder.aspx is taken
        // to list.
        int page = PageOf(Db.Rows("select id from order_pppoe order by order_name asc"), id);
        var b = Login();
        b.Get("admin/afterorder.aspx");
        GoToPage(b, page);
        Assert.NotNull(Row(b, id));
        string box = Regex.Match(b.Html, "name=\"([^\"]*txtGoPage)\"").Groups[1].Value;
        // A non-numeric page number must leave the grid where it is.
        b.Post(box.Replace("txtGoPage", "btnGoPage"), box, "x");
        Assert.NotNull(Row(b, id));
        // Prev leaves the row's page and Next comes back to it.
        b.Post(PagerLink(b, "lbPrev"));
        Assert.Null(Row(b, id));
        b.Post(PagerLink(b, "lbNext"));
        Assert.NotNull(Row(b, id));
        b.Get("admin/" + b.Link("afterorderedit.aspx\\?id=" + id + "$"));
        Assert.Contains(last, b.Html);
        b.Post("Button1", "TextBox2", "2031-05-06 07:08:09");
        Assert.Equal("更新成功！", b.Alert);
        Assert.Equal(new DateTime(2031, 5, 6, 7, 8, 9), Db.Rows("select order_expire from order_pppoe where id=@p0", id).Rows[0][0]);
        b.Get("admin/afterorder.aspx");
        // Reloading afterorder.aspx starts again at page 0, so the page is sought again before
        // deleting.
        GoToPage(b, page);
        b.Post(Del(b, id));
        Assert.Equal(0, Db.Rows("select id from order_pppoe where id=@p0", id).Rows.Count);
    }

    [Fact]
    public void OrdinaryAdministratorRefusedWhereTheCodeRefuses()
    {
        string name = NewAdmin(1);
        var b = Login(name, "pw");
        // Each of these pages must refuse a level-1 administrator on first load with the Refused
        // alert.
        foreach (string page in new[] { "Adminappend.aspx", "Product.aspx", "Product_append.aspx", "adslpool.aspx", "adslpoolappend.aspx",
            "adslpooledit.aspx?id=1", "nasmanager.aspx", "nasadd.aspx", "chongzhimanger.aspx", "Serviceuserorder.aspx?pppoename=x" })
        {
            b.Get("admin/" + page);
            Assert.True(b.Alert == Refused, page);
        }
        string account = Db.Unique("u");
        NewCustomer(account, "admin");
        b.Get("admin/Serviceorderedit.aspx?id=" + NewService(account, NewRate(), DateTime.Now.AddDays(10)));
        // On the service edit page, these three selects must be rendered disabled for the ordinary
        // administrator.
        foreach (string select in new[] { "DropDownList1", "DropDownList4", "DropDownList5" })
            Assert.Matches("<select[^>]*name=\"" + select + "\"[^>]*disabled=\"disabled\"", b.Html);
        string orderName = Db.Unique("o");
        Db.Exec("insert into order_pppoe (order_name,order_expire) values (@p0,@p1)", orderName, DateTime.Now);
        int order = Id("select id from order_pppoe where order_name=@p0", orderName);
        int page1 = PageOf(Db.Rows("select id from order_pppoe order by order_name asc"), order);
        b.Get("admin/afterorder.aspx");
        GoToPage(b, page1);
        // Deleting an order needs super rights, so the row survives.
        b.Post(Del(b, order));
        Assert.Equal("只有超级权限才能删除用户,你不能操删除!", b.Alert);
        Assert.Equal(1, Db.Rows("select id from order_pppoe where id=@p0", order).Rows.Count);
    }

    // Posts back a page as the super administrator sees it, from browser b, which is another administrator or has no session.
    static void PostAs(Browser b, string page, Func<Browser, string> control, params string[] fields)
    {
        var super = Login();
        super.Get("admin/" + page);
        // Copying Html and Url makes b post the super administrator's form while keeping b's own
        // session.
        b.Html = super.Html;
        b.Url = super.Url;
        // control runs against super's page, so a Del lookup finds the button there.
        b.Post(control(super), fields);
    }

    [Fact]
    public void PostBacksCheckedLikeFirstLoads()
    {
        var b = Login(NewAdmin(1), "pw");
        string name = Db.Unique("m"), place = Db.Unique("n"), rate = NewRate(), account = Db.Unique("u");
        Db.Exec("insert into nas (ipaddress,address) values ('127.0.0.7',@p0)", place);
        Db.Exec("insert into product (product_name,product_rate,product_count,product_time) values (@p0,@p1,1,1)", place, rate);
        NewCustomer(account, "admin", 5);
        int service = NewService(account, rate, DateTime.Now.AddDays(10)), rateId = Id("select id from rate where daikuan=@p0", rate);
        // Every post replays a form the super administrator was shown, so each page must check
        // rights on postback too, not only on first load.
        PostAs(b, "Adminappend.aspx", x => "Button1", "TextBox1", name, "TextBox2", "pw");
        Assert.Equal(Refused, b.Alert);
        PostAs(b, "nasadd.aspx", x => "Button1", "TextBox1", "127.0.0.8", "TextBox2", name);
        PostAs(b, "adslpoolappend.aspx", x => "Button1", "TextBox1", name, "TextBox2", "pool");
        PostAs(b, "Product_append.aspx", x => "Button1", "TextBox1", name, "TextBox2", "30", "TextBox4", "10");
        PostAs(b, "adslpooledit.aspx?id=" + rateId, x => "Button1", "TextBox2", name);
        PostAs(b, "nasmanager.aspx", x => Del(x, place));
        PostAs(b, "Product.aspx", x => Del(x, place));
        PostAs(b, "Serviceuserorder.aspx?pppoename=" + account, x => Del(x, service));
        PostAs(b, "adslpool.aspx", x => Del(x, rate));
        // Only the last alert is compared; the row counts below show that none of the posts
        // changed anything.
        Assert.Equal(Refused, b.Alert);
        // No row may carry name, so no administrator, NAS, rate or product was added or renamed to
        // it.
        Assert.Equal(0, Db.Rows("select id from admin where user_name=@p0 union select id from nas where address=@p0 union select id from rate where daikuan=@p0 or pool=@p0 "
            + "union select id from product where product_name=@p0", name).Rows.Count);
        // union all keeps duplicates, so the four seeded rows (NAS, product, service, rate) must
        // each still exist.
        Assert.Equal(4, Db.Rows("select id from nas where address=@p0 union all select id from product where product_name=@p0 union all select id from user_pppoe where id=@p1 "
            + "union all select id from rate where id=@p2", place, service, rateId).Rows.Count);
        string log = Db.Unique("u");
        Db.Exec("insert into user_countlog (username,indate,manager,count) values (@p0,@p1,'admin',1)", log, DateTime.Now);
        // A level-0 administrator is refused when deleting a count log row, and the row stays.
        b = Login(NewAdmin(0), "pw");
        PostAs(b, "Countlog.aspx", x => Del(x, log));
        Assert.Equal("只有超级管理才能使用此功能!", b.Alert);
        Assert.Equal(1, Db.Rows("select id from user_countlog where username=@p0", log).Rows.Count);

        // A Browser with no session must be sent to the login page on these postbacks, leaving the
        // balance at 5 and the expiry unchanged.
        b = new Browser();
        PostAs(b, "Usercount.aspx", x => "Button1", "TextBox6", account, "TextBox8", "20");
        Assert.EndsWith("admin/adminlogin.aspx", b.Url);
        Assert.Equal(5f, Convert.ToSingle(Db.Rows("select user_count from user_inform where user_pppoed=@p0", account).Rows[0][0]));
        Db.Exec("insert into order_pppoe (order_name,order_expire) values (@p0,@p1)", name, new DateTime(2030, 1, 1));
        PostAs(b, "afterorderedit.aspx?id=" + Id("select id from order_pppoe where order_name=@p0", name), x => "Button1", "TextBox2", "2031-01-01");
        Assert.EndsWith("admin/adminlogin.aspx", b.Url);
        Assert.Equal(new DateTime(2030, 1, 1), Db.Rows("select order_expire from order_pppoe where order_name=@p0", name).Rows[0][0]);
    }

    [Fact]
    public void OrdinaryAdministratorMayNotEditAnotherAdministratorsCustomer()
    {
        string name = NewAdmin(1), account = Db.Unique("u");
        int other = NewCustomer(account, "admin"), own = NewCustomer(Db.Unique("u"), name);
        var b = Login(name, "pw");
        // Another administrator's customer opens with a read-only alert, and a post still leaves
        // the customer's name unchanged.
        b.Get("admin/Useredit.aspx?id=" + other);
        Assert.Equal("你不是该客户的管理用户,你只能查看,不能修改该客户信息,!", b.Alert);
        b.Post("Button1", "TextBox1", "Zhao");
        Assert.Equal("Li", Db.Rows("select user_name from user_inform where id=@p0", other).Rows[0][0]);
        // For the administrator's own customer no alert appears, the update succeeds and
        // user_manger stays the editor.
        b.Get("admin/Useredit.aspx?id=" + own);
        Assert.Null(b.Alert);
        b.Post("Button1", "TextBox1", "Zhao");
        Assert.Equal("更新用户数据成功！", b.Alert);
        Assert.Equal(name, Db.Rows("select user_manger from user_inform where id=@p0", own).Rows[0][0]);
    }

    [Fact]
    public void CountlogOnlyForAdmin()
    {
        // Countlog refuses a level-0 administrator already on first load.
        var b = Login(NewAdmin(0), "pw");
        b.Get("admin/Countlog.aspx");
        Assert.Equal("只有超级管理才能使用此功能!", b.Alert);
    }

    [Fact]
    public void EmptyAndOverLongFieldsRefused()
    {
        var b = Login();
        b.Get("admin/Adminappend.aspx");
        // Limits tried here, each by its alert: administrator name and password up to 20
        // characters, a 46-character rate, a one-character product name, non-numeric days, a blank
        // customer name and a one-character account.
        b.Post("Button1", "TextBox1", "", "TextBox2", "pw");
        Assert.Equal("请输入1-20位的普通管理员名!", b.Alert);
        b.Post("Button1", "TextBox1", "x", "TextBox2", new string('p', 21));
        Assert.Equal("请输入1-20位的普通管理员密码!", b.Alert);
        b.Get("admin/adslpoolappend.aspx");
        b.Post("Button1", "TextBox1", new string('r', 46), "TextBox2", "pool");
        Assert.Equal("文本录入限制是1位到45位,更正错误后再进行添加!", b.Alert);
        b.Get("admin/Product_append.aspx");
        b.Post("Button1", "TextBox1", "p", "TextBox2", "30", "TextBox4", "1");
        Assert.Equal("带宽名称至少应输入2位-45位", b.Alert);
        b.Post("Button1", "TextBox1", "pp", "TextBox2", "thirty", "TextBox4", "1");
        Assert.Equal("服务天数是数字格式!", b.Alert);
        int id = NewCustomer(Db.Unique("u"), "admin");
        b.Get("admin/Useredit.aspx?id=" + id);
        b.Post("Button1", "TextBox1", " ");
        Assert.Equal("请输入完整的用户姓名,为1-20位字符!", b.Alert);
        b.Post("Button1", "TextBox1", "Li", "TextBox6", "x");
        Assert.Equal("输入帐户名为2-20位字符!", b.Alert);
        // None of the refused posts changed the customer's name.
        Assert.Equal("Li", Db.Rows("select user_name from user_inform where id=@p0", id).Rows[0][0]);
    }
}
