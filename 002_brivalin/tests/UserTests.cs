/*
 * Customer-side integration tests. Each test makes unique names with Db.Unique, seeds rows
 * straight into the tables, drives pages through Browser, and then checks the alert text, the
 * final URL and the database. Register, Login and Recharge wrap the multi-step flows: GET the page
 * first so Post has its state fields, then read the captcha in the same session before posting.
 * Ctl finds a grid row's postback name so a test can click that row's button. AdoSqlReads calls
 * AdoSql read methods directly against rows it inserts.
 */
using System;
using System.Data;
using System.Net;
using System.Text.RegularExpressions;
using brivalin.sql;
using Xunit;

// Customer side driven over HTTP like a browser.
public class UserTests
{
    // Registers a new customer at regnet.aspx; the browser is then logged in as that customer.
    static Browser Register(string user, string pass = "pw1234", string name = "n", string address = "a")
    {
        // The GET loads the form's hidden state fields, which Post sends back.
        var b = new Browser();
        b.Get("regnet.aspx");
        b.Post("Button1", "user_pppoed", user, "user_password", pass, "user_password1", pass, "user_name", name,
            "user_department", "d", "user_address", address, "user_telephone", "123", "user_age", "30");
        return b;
    }

    static Browser Login(string user, string pass)
    {
        var b = new Browser();
        b.Get("Default.aspx");
        // Captcha runs after the GET, so the session holds the code drawn for this form when the
        // post arrives.
        b.Post("Button1", "username", user, "password", pass, "TextBox3", b.Captcha());
        return b;
    }

    static object One(string sql, params object[] values)
    {
        DataTable t = Db.Rows(sql, values);
        // Returns the first column of the first row, or null when the query finds nothing.
        return t.Rows.Count == 0 ? null : t.Rows[0][0];
    }

    // The postback name of control id in the grid row that shows text.
    static string Ctl(Browser b, string text, string id)
    {
        // Splitting on "<tr" puts each grid row in its own piece, and the first piece containing
        // the text wins. That is why callers pass markers such as ">90<", which matches a cell
        // holding exactly 90 and not 190. The result looks like GridView1$ctl03$ImageButton1.
        foreach (string row in Regex.Split(b.Html, "<tr"))
            if (row.Contains(text)) return Regex.Match(row, @"GridView1\$ctl\d+\$" + id).Value;
        return null;
    }

    static void Order(string user, int day, float count, string rate)
    {
        Db.Exec("insert into user_order (user_name,begin_date,day,count,rate) values (@p0,@p1,@p2,@p3,@p4)", user, DateTime.Now, day, count, rate);
    }

    static void Service(string user, string pass, DateTime end, string ip = "", int stat = 0)
    {
        // The service starts 30 days before end, with rate '1M' and order_count 10. Status
        // defaults to 0 and the address to empty.
        Db.Exec("insert into user_pppoe (user_name,user_password,user_begindate,user_enddate,user_rate,order_count,user_framedipaddress,user_stat) values (@p0,@p1,@p2,@p3,'1M',10,@p4,@p5)",
            user, pass, end.AddDays(-30), end, ip, stat);
    }

    [Fact]
    public void CheckCodeIsGifKeptInTheSession()
    {
        var b = new Browser();
        // Every GIF file starts with GIF87a or GIF89a.
        Assert.StartsWith("GIF8", b.Get("checkcode.aspx"));
        // Six characters from 0-9 and A-Z, the alphabet CaptchaReader searches.
        Assert.Matches("^[0-9A-Z]{6}$", b.Captcha());
        // A cookie-less request: no Set-Cookie header may carry the code, so the code has to live
        // server-side.
        var request = (HttpWebRequest)WebRequest.Create(Browser.Base + "checkcode.aspx");
        using (var response = request.GetResponse())
            Assert.DoesNotContain("CheckCode", response.Headers["Set-Cookie"] ?? "");
    }

    [Fact]
    public void RegisterCreatesCustomerAndLogsIn()
    {
        string user = Db.Unique("u");
        // Non-ASCII name and address must round-trip through the UTF-8 form encoding into the
        // database unchanged.
        var b = Register(user, name: "张三丰", address: "北京市海淀区");
        Assert.StartsWith("用户注册成功", b.Alert);
        Assert.Contains("charset=utf-8", b.ContentType);
        DataRow row = Db.Rows("select user_count, user_name, user_address from user_inform where user_pppoed=@p0 and user_password='pw1234'", user).Rows[0];
        // A new customer starts with a balance of 0.
        Assert.Equal(0f, Convert.ToSingle(row["user_count"]));
        Assert.Equal("张三丰", row["user_name"]);
        Assert.Equal("北京市海淀区", row["user_address"]);
        Assert.Contains(user, b.Get("main.aspx"));
        b.Get("regnet.aspx");
        // Button2 only checks whether an account name is free; no registration happens.
        b.Post("Button2", "user_pppoed", Db.Unique("free"));
        Assert.Equal("该帐户可以注册!", b.Alert);
    }

    [Fact]
    public void DuplicateAccountRefused()
    {
        string user = Db.Unique("u");
        var b = Register(user);
        b.Get("regnet.aspx");
        b.Post("Button2", "user_pppoed", user);
        Assert.Equal("该帐户不可用,请更改!", b.Alert);
        // The same name is refused by the check button and by a full registration, leaving exactly
        // one row.
        Assert.StartsWith("申请的帐户名不可用", Register(user).Alert);
        Assert.Equal(1, Db.Rows("select id from user_inform where user_pppoed=@p0", user).Rows.Count);
    }

    [Fact]
    public void PasswordMismatchRefused()
    {
        string user = Db.Unique("u");
        var b = new Browser();
        b.Get("regnet.aspx");
        b.Post("Button1", "user_pppoed", user, "user_password", "a1", "user_password1", "a2", "user_telephone", "1", "user_age", "1");
        Assert.StartsWith("密码2次不一样", b.Alert);
        Assert.Null(One("select id from user_inform where user_pppoed=@p0", user));
    }

    [Fact]
    public void LoginGoesToMain()
    {
        string user = Db.Unique("u");
        Register(user);
        var b = Login(user, "pw1234");
        // Login succeeds by redirecting, and Send followed that redirect to main.aspx.
        Assert.EndsWith("/main.aspx", b.Url);
        Assert.Contains(user, b.Html);
    }

    [Fact]
    public void WrongCaptchaOrPasswordRefused()
    {
        string user = Db.Unique("u");
        Register(user);
        var b = new Browser();
        b.Get("Default.aspx");
        // Puts a code into the session so that "wrong" is actually compared against one.
        b.Captcha();
        b.Post("Button1", "username", user, "password", "pw1234", "TextBox3", "wrong");
        Assert.Equal("验证码不正确，请重新输入!", b.Alert);
        b = Login(user, "bad");
        Assert.Equal("请重新输入!", b.Alert);
        // A correct captcha with a bad password leaves the browser on the login page.
        Assert.EndsWith("/Default.aspx", b.Url);
        // Post re-sends the fields the refusal page rendered, so the same typed code is submitted
        // again. It must be refused because that session code has already been used.
        b.Post("Button1", "password", "pw1234"); // the code typed before, once more
        Assert.Equal("验证码不正确，请重新输入!", b.Alert);
    }

    [Fact]
    public void MainShowsProductsOwnDetailsAndLinks()
    {
        var anonymous = new Browser();
        anonymous.Get("main.aspx");
        // Without a session, main.aspx redirects to the login page.
        Assert.EndsWith("/Default.aspx", anonymous.Url);
        string user = Db.Unique("u"), product = Db.Unique("p");
        Db.Exec("insert into product (product_name,product_rate,product_count,product_content,product_time) values (@p0,'4M',99,'c',45)", product);
        var b = Register(user);
        b.Get("main.aspx");
        object pid = One("select id from product where product_name=@p0", product), uid = One("select id from user_inform where user_pppoed=@p0", user);
        // The product's name link must be followed by its time in days (45) and then its price
        // (99).
        Assert.Matches(product + @"</a>[\s\S]*?45\s*天[\s\S]*?99\s*元", b.Html);
        Assert.NotNull(b.Link("^showproduct.aspx\\?id=" + pid + "$"));
        Assert.NotNull(b.Link("^countcard.aspx$"));
        Assert.NotNull(b.Link("^userreport.aspx$"));
        Assert.NotNull(b.Link("^Useredit.aspx\\?id=" + uid + "$"));
    }

    [Fact]
    public void CancelOwnOrderDeletesThatOrder()
    {
        string user = Db.Unique("u");
        var b = Register(user);
        Order(user, 30, 10, "1M");
        Order(user, 90, 20, "2M");
        b.Get("main.aspx");
        // The ".x" suffix makes Post send image-button coordinates for the 90-day order's row.
        b.Post(Ctl(b, ">90<", "ImageButton1") + ".x");
        DataTable left = Db.Rows("select day from user_order where user_name=@p0", user);
        Assert.Equal(1, left.Rows.Count);
        // Only the other order, the 30-day one, remains.
        Assert.Equal(30, Convert.ToInt32(left.Rows[0][0]));
    }

    [Fact]
    public void BuyOrderAddsServiceAfterRunningOneAndLowersBalance()
    {
        string user = Db.Unique("u");
        var b = Register(user);
        Db.Exec("update user_inform set user_count=100 where user_pppoed=@p0", user);
        // One service runs until 20 days from now, and another ended 10 days ago. The new service
        // should start when the running one ends, within 2 seconds, not now and not at the expired
        // one's end.
        DateTime running = DateTime.Now.AddDays(20);
        Service(user, "pw1234", running);
        Service(user, "pw1234", DateTime.Now.AddDays(-10));
        Order(user, 30, 40, "8M");
        b.Get("main.aspx");
        // The "$" prefix turns the LinkButton's name into a __doPostBack target.
        b.Post("$" + Ctl(b, ">8M<", "LinkButton1"));
        Assert.StartsWith("购买产品成功", b.Alert);
        DataRow s = Db.Rows("select * from user_pppoe where user_name=@p0 and user_rate='8M'", user).Rows[0];
        Assert.Equal(40f, Convert.ToSingle(s["order_count"]));
        Assert.InRange(((DateTime)s["user_begindate"] - running).TotalSeconds, -2, 2);
        // The last argument is a decimal precision: the span must equal 30 days to three decimals.
        Assert.Equal(30, ((DateTime)s["user_enddate"] - (DateTime)s["user_begindate"]).TotalDays, 3);
        // 100 - 40 = 60. The order row is also consumed.
        Assert.Equal(60f, Convert.ToSingle(One("select user_count from user_inform where user_pppoed=@p0", user)));
        Assert.Null(One("select id from user_order where user_name=@p0", user));
    }

    // The purchase reads the order and the balance from the database, not from the page, and only with a session.
    [Fact]
    public void StalePageBuysOnceAtTheCurrentBalance()
    {
        string user = Db.Unique("u");
        // The & in the password must survive URL encoding and arrive unchanged in user_pppoe, as
        // checked at the end.
        var b = Register(user, "p&w");
        Db.Exec("update user_inform set user_count=100 where user_pppoed=@p0", user);
        Order(user, 30, 40, "8M");
        b.Get("main.aspx");
        string page = b.Html, buy = "$" + Ctl(b, ">8M<", "LinkButton1");
        // Same page and URL but no cookies. The purchase must redirect to login and buy nothing.
        var expired = new Browser { Html = page, Url = b.Url };
        expired.Post(buy);
        Assert.EndsWith("/Default.aspx", expired.Url);
        // The balance is raised to 150 after the page was rendered, so any amount taken from the
        // page would be stale.
        Db.Exec("update user_inform set user_count=user_count+50 where user_pppoed=@p0", user);
        b.Post(buy);
        // Posting the old page a second time must not buy again, because the order row is already
        // gone: 150 - 40 = 110, with one service.
        b.Html = page;
        b.Post(buy);
        Assert.Equal(110f, Convert.ToSingle(One("select user_count from user_inform where user_pppoed=@p0", user)));
        DataTable services = Db.Rows("select user_password from user_pppoe where user_name=@p0", user);
        Assert.Equal(1, services.Rows.Count);
        Assert.Equal("p&w", services.Rows[0][0]);
    }

    [Fact]
    public void BalanceTooLowRefused()
    {
        string user = Db.Unique("u");
        var b = Register(user);
        // The balance is still 0 from registration, below the order's 40.
        Order(user, 30, 40, "8M");
        b.Get("main.aspx");
        b.Post("$" + Ctl(b, ">8M<", "LinkButton1"));
        Assert.StartsWith("对不起，你的金额不足", b.Alert);
        Assert.Null(One("select id from user_pppoe where user_name=@p0", user));
        // A refused purchase creates no service and keeps the order.
        Assert.NotNull(One("select id from user_order where user_name=@p0", user));
    }

    [Fact]
    public void OrderProductWhenLoggedIn()
    {
        string user = Db.Unique("u"), product = Db.Unique("p");
        Db.Exec("insert into product (product_name,product_rate,product_count,product_content,product_time) values (@p0,'6M',120,'text',60)", product);
        object pid = One("select id from product where product_name=@p0", product);
        var anonymous = new Browser();
        anonymous.Get("showproduct.aspx?id=" + pid);
        anonymous.Post("Button1");
        // Ordering without a session asks the visitor to log in first.
        Assert.StartsWith("请先登陆", anonymous.Alert);
        var b = Register(user);
        Assert.Contains(product, b.Get("showproduct.aspx?id=" + pid));
        b.Post("Button1");
        Assert.Equal("订购产品成功，只等你购买了！", b.Alert);
        Assert.Contains("window.location.href='main.aspx'", b.Html);
        DataRow o = Db.Rows("select * from user_order where user_name=@p0", user).Rows[0];
        Assert.Equal(60, Convert.ToInt32(o["day"]));
        Assert.Equal(120f, Convert.ToSingle(o["count"]));
        Assert.Equal("6M", o["rate"]);
    }

    static string Card(float count, DateTime end)
    {
        string card = Db.Unique("c");
        // The card has password 'cp', the given value and end date, and the status '新卡' that later
        // changes to '废卡' when used.
        Db.Exec("insert into count_card (card_number,card_pass,card_count,card_enddate,card_stat) values (@p0,'cp',@p1,@p2,'新卡')", card, count, end);
        return card;
    }

    static void Recharge(Browser b, string card, string captcha = null)
    {
        b.Get("countcard.aspx");
        // Reads a fresh captcha after the GET unless the caller supplies one.
        b.Post("Button1", "TextBox1", card, "TextBox2", "cp", "TextBox3", captcha ?? b.Captcha());
    }

    [Fact]
    public void RechargeWithCard()
    {
        string user = Db.Unique("u"), card = Card(50, DateTime.Now.AddDays(30));
        var b = Register(user);
        Recharge(b, card);
        Assert.Equal("恭喜您, 充值成功!", b.Alert);
        Assert.Equal(50f, Convert.ToSingle(One("select user_count from user_inform where user_pppoed=@p0", user)));
        // A used card is marked '废卡' and tied to the user, and the recharge is logged with manager
        // '充值卡'.
        Assert.Equal("废卡", One("select card_stat from count_card where card_number=@p0 and card_user=@p1", card, user));
        Assert.Equal(50f, Convert.ToSingle(One("select count from user_countlog where username=@p0 and manager='充值卡'", user)));
    }

    [Fact]
    public void WrongCaptchaUnknownUsedAndExpiredCardsRefused()
    {
        string user = Db.Unique("u"), card = Card(50, DateTime.Now.AddDays(30));
        var b = Register(user);
        // Makes sure the session holds a code, so "wrong" is a real mismatch.
        b.Captcha();
        Recharge(b, card, "wrong");
        Assert.Equal("对不起，验证码不正确，请重新输入！", b.Alert);
        Recharge(b, Db.Unique("none"));
        Assert.Equal("对不起，充值卡号不存在，请重新输入！", b.Alert);
        // A card whose end date was yesterday is reported as a void card.
        Recharge(b, Card(50, DateTime.Now.AddDays(-1)));
        Assert.Equal("对不起，充值卡为废卡，请重新输入！", b.Alert);
        Recharge(b, card);
        // The first recharge succeeds, and the second use of the same card is reported as not
        // existing.
        Recharge(b, card);
        Assert.Equal("对不起，充值卡号不存在，请重新输入！", b.Alert);
        var expired = new Browser { Html = b.Html, Url = b.Url };
        // A session-less post with a fresh valid card goes to login. The balance stays at the
        // single 50 recharge.
        expired.Post("Button1", "TextBox1", Card(50, DateTime.Now.AddDays(30)), "TextBox2", "cp", "TextBox3", "x");
        Assert.EndsWith("/Default.aspx", expired.Url);
        Assert.Equal(50f, Convert.ToSingle(One("select user_count from user_inform where user_pppoed=@p0", user)));
    }

    [Fact]
    public void ChangeOwnPasswordNotifies()
    {
        string user = Db.Unique("u");
        var b = Register(user);
        Service(user, "pw1234", DateTime.Now.AddDays(5));
        object uid = One("select id from user_inform where user_pppoed=@p0", user);
        Assert.Contains(user, b.Get("Useredit.aspx?id=" + uid));
        // Mismatched new passwords are refused before anything changes.
        b.Post("Button2", "TextBox1", "x1", "TextBox2", "x2");
        Assert.Equal("两次密码输入不一样,请更正！", b.Alert);
        // The listener is opened before the postback so the notice sent for the change is not
        // lost.
        using (var notices = new Notices())
        {
            b.Post("Button2", "TextBox1", "new99", "TextBox2", "new99");
            Assert.Equal("·40967‖自我管理‖" + user + "‖·", notices.Next());
        }
        Assert.EndsWith("/main.aspx", b.Url);
        Assert.Equal("new99", One("select user_password from user_inform where id=@p0", uid));
        // The new password reaches both the account row and the service row.
        Assert.Equal("new99", One("select user_password from user_pppoe where user_name=@p0", user));
    }

    [Fact]
    public void LogPagesByTen()
    {
        string user = Db.Unique("u");
        var b = Register(user);
        // Twelve entries: 10 on the first grid page and 2 on the second.
        for (int i = 0; i < 12; i++)
            Db.Exec("insert into log (log_user,log_date,log_content) values (@p0,@p1,@p2)", user, DateTime.Now, "entry" + user);
        Assert.Equal(10, Regex.Matches(b.Get("userreport.aspx"), "entry" + user).Count);
        // Copied before paging so the copy holds a valid page but no cookies.
        var expired = new Browser { Html = b.Html, Url = b.Url };
        b.Post("$GridView1", "__EVENTARGUMENT", "Page$2");
        Assert.Equal(2, Regex.Matches(b.Html, "entry" + user).Count);
        expired.Post("$GridView1", "__EVENTARGUMENT", "Page$2");
        // EndsWith is case-sensitive, so this expects the lowercase default.aspx path.
        Assert.EndsWith("/default.aspx", expired.Url);
    }

    [Fact]
    public void OnlineServiceAtVisitorsAddress()
    {
        string user = Db.Unique("s");
        Db.Exec("update user_pppoe set user_stat=0 where user_framedipaddress='127.0.0.1'");
        Service(user, "sp77", DateTime.Now.AddDays(5), "127.0.0.1", 1);
        string html = new Browser().Get("userinfor.aspx");
        Assert.Contains("127.0.0.1", html);
        Assert.Contains(user, html);
        Assert.Contains("sp77", html);
    }

    [Fact]
    public void ServiceLoginChangesServicePassword()
    {
        string user = Db.Unique("s");
        Service(user, "old1", DateTime.Now.AddDays(5));
        var b = new Browser();
        b.Get("index.aspx");
        // index.aspx redirects off-site. Send did not follow, and the target stays in Location.
        Assert.NotEqual(new Uri(Browser.Base).Host, new Uri(b.Location).Host);
        // Instead of that GET, a bare postback (an empty __VIEWSTATE) renders the login form with its own state fields.
        b.Url = Browser.Base + "index.aspx";
        b.Html = "";
        // With empty Html the post goes to Url. The control sets __VIEWSTATE to "x", and the pair
        // then overwrites it with "", so only an empty __VIEWSTATE is sent.
        b.Post("__VIEWSTATE", "__VIEWSTATE", "");
        b.Post("LoginCmd", "username", user, "password", "bad", "TextBox1", b.Captcha());
        Assert.Equal("对不起，用户名、密码不正确，请重新输入！", b.Alert);
        b.Post("LoginCmd", "username", user, "password", "old1", "TextBox1", b.Captcha());
        // A correct service login lands on fuwuedit.aspx.
        Assert.EndsWith("/fuwuedit.aspx", b.Url);
        using (var notices = new Notices())
        {
            b.Post("Button2", "TextBox1", "new2", "TextBox2", "new2");
            // The notice differs from the one from Useredit.aspx only in its second field.
            Assert.Equal("·40967‖用户自助‖" + user + "‖·", notices.Next());
        }
        Assert.Equal("用户密码修改成功！", b.Alert);
        Assert.Equal("new2", One("select user_password from user_pppoe where user_name=@p0", user));
    }

    [Fact]
    public void LoginBoxLogsInAndOut()
    {
        string user = Db.Unique("u");
        Register(user);
        var b = new Browser();
        b.Get("Default.aspx");
        // The login box is a user control, so its field and button names carry the loginuser1$
        // prefix.
        b.Post("loginuser1$Button1", "loginuser1$username", user, "loginuser1$password", "pw1234", "loginuser1$checkcode", b.Captcha());
        // The browser stays on Default.aspx, but the session is now logged in, as main.aspx shows.
        Assert.EndsWith("/Default.aspx", b.Url);
        Assert.Contains(user, b.Get("main.aspx"));
        b.Get("Default.aspx");
        b.Post("loginuser1$Button2");
        b.Get("main.aspx");
        // After Button2 the session is gone, so main.aspx redirects to login again.
        Assert.EndsWith("/Default.aspx", b.Url);
    }

    [Fact]
    public void GoumaiorderRedirectsToDefault()
    {
        var b = new Browser();
        b.Get("Goumaiorder.aspx");
        Assert.EndsWith("/default.aspx", b.Url);
        // The redirect target is the login page, which has the Button1 login button.
        Assert.Contains("name=\"Button1\"", b.Html);
    }
}

// The AdoSql reads that no page calls return the rows put in.
public class AdoSqlReads
{
    [Fact]
    public void EachReadReturnsTheRowsPutIn()
    {
        // Reads the same database the tests seed through Db.
        var ado = new AdoSql();
        string name = Db.Unique("a"), pppoe = Db.Unique("p"), tel = Db.Unique("9"), rate = Db.Unique("r");
        Db.Exec("insert into user_inform (user_name,user_telephone,user_pppoed,user_password,user_count) values (@p0,@p1,@p2,'pw',0)", name, tel, pppoe);
        Assert.True(ado.LoginCheck(name, "pw"));
        Assert.False(ado.LoginCheck(name, "no"));
        Assert.Equal(pppoe, ado.readusername(name).Rows[0]["user_pppoed"]);
        // The test expects a "%"-prefixed partial name to find the row, so this read treats its
        // argument as a LIKE pattern. The "_" below does the same for one character.
        Assert.Equal(pppoe, ado.readusername("%" + name.Substring(1)).Rows[0]["user_pppoed"]);
        Assert.Equal(name, ado.readuser("_" + pppoe.Substring(1)).Rows[0]["user_name"]);
        // 110 calls is more than the SqlClient pool's default limit of 100 connections. The reads
        // that follow must still succeed.
        for (int i = 0; i < 110; i++)
            ado.LoginCheck(name, "no");
        Assert.Equal(name, ado.readusertel(tel).Rows[0]["user_name"]);
        Assert.Equal("pw", ado.readuserpass(pppoe).Rows[0]["user_password"]);

        Db.Exec("insert into user_pppoe (user_name,user_password,user_begindate,user_enddate,user_rate,user_stat) values (@p0,'pw',@p1,@p2,'1M',1)",
            pppoe, DateTime.Now, DateTime.Now.AddDays(2));
        Assert.Equal(1, ado.findservice(pppoe).Rows.Count);
        Assert.Contains(ado.readonline().Select(), r => pppoe.Equals(r["user_name"]));
        Assert.Equal(1, ado.readservice("%" + pppoe.Substring(1)).Rows.Count);
        var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // The date-range read is checked under a day-first culture. finally restores the thread's
        // culture so later tests keep theirs.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-GB");
        try
        {
            // The service ends in 2 days, so a window of days 1 to 3 must contain it and a window
            // of days 3 to 4 must not.
            Assert.Contains(ado.readservicedaoqi(DateTime.Now.AddDays(1), DateTime.Now.AddDays(3)).Select(), r => pppoe.Equals(r["user_pppoed"]) && name.Equals(r["user_name"]));
            Assert.DoesNotContain(ado.readservicedaoqi(DateTime.Now.AddDays(3), DateTime.Now.AddDays(4)).Select(), r => pppoe.Equals(r["user_pppoed"]));
        }
        finally
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;
        }

        Db.Exec("insert into product (product_name,product_rate,product_count,product_time) values (@p0,@p1,30,15)", name, rate);
        int pid = Convert.ToInt32(Db.Rows("select id from product where product_name=@p0", name).Rows[0][0]);
        Assert.Equal(name, ado.ReadproductByID(pid).Rows[0]["product_name"]);
        Assert.Equal(pid, Convert.ToInt32(ado.readproductname(rate).Rows[0]["id"]));
        Assert.Equal(15, Convert.ToInt32(ado.readtimejiage(name).Rows[0]["product_time"]));

        Db.Exec("insert into user_countlog (username,indate,manager,count) values (@p0,@p1,'admin',5)", pppoe, DateTime.Now);
        Assert.Contains(ado.readcountlog().Select(), r => pppoe.Equals(r["username"]));

        // Relies on an admin row named 'admin' already existing.
        int aid = Convert.ToInt32(Db.Rows("select id from admin where user_name='admin'").Rows[0][0]);
        Assert.Equal("admin", ado.readadminid(aid).Rows[0]["user_name"]);

        Db.Exec("insert into datecontrol default values");
        // max(id) is this insert's row only because tests run one at a time.
        int did = Convert.ToInt32(Db.Rows("select max(id) from datecontrol").Rows[0][0]);
        Assert.Contains(ado.readdatacontrol().Select(), r => did == Convert.ToInt32(r["id"]));
        Assert.Equal(1, ado.readdateid(did).Rows.Count);
    }
}
