/*
 * Helpers that let the tests drive the running site over HTTP and reach its database and UDP
 * notices directly. Browser keeps one cookie container and the last response's Html, Url, Location
 * and ContentType. Post rebuilds its form body from that stored Html, so a Get, or an Html set by
 * hand, must come before each Post. Db runs SQL with positional @p0, @p1… parameters: Rows reads
 * through the ConnString app setting, and Exec writes through the site's AdoSql. Notices binds a
 * fixed loopback port, and the assembly attribute runs tests one at a time against the one shared
 * database.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

// Drives the running site as a browser does: cookies, GET, and postbacks that send the page's own form fields back.
public class Browser
{
    /// <summary>
    /// The trailing slash matters: Get resolves relative paths against Base, and Captcha appends to
    /// it. Without the slash, Uri resolution would replace the last path segment.
    /// </summary>
    public static readonly string Base = Environment.GetEnvironmentVariable("SITE_URL") ?? "http://127.0.0.1:8080/";
    /// <summary>
    /// Each Browser is its own session. Captcha uses the same container, so the code it reads
    /// belongs to the session that later posts the form.
    /// </summary>
    private readonly CookieContainer cookies = new CookieContainer();
    /// <summary>
    /// Html and Url are settable so that a test can copy a page into a new Browser, which has no
    /// cookies, and post it as a session-less visitor.
    /// </summary>
    public string Html = "";
    public string Url = Base;
    /// <summary>
    /// Location holds the last response's Location header, or null when that response was not a
    /// redirect.
    /// </summary>
    public string Location;
    public string ContentType;

    // Under Mono, HttpUtility's first use in the test AppDomain would otherwise swap the test's App.config for System.Web's.
    static Browser() { System.Web.Util.HttpEncoder.Current = new System.Web.Util.HttpEncoder(); }

    public string Get(string path)
    {
        return Send(new Uri(new Uri(Base), path).ToString(), null);
    }

    // Posts the current page back with its own fields, the given ones, and the clicked control:
    // a button name, or "$target" for a __doPostBack link, or "name.x" for an image button.
    public string Post(string control, params string[] nameValues)
    {
        // Later writes overwrite earlier ones. Page fields go in first, then the clicked control,
        // then nameValues, so the caller's values always win.
        var fields = new Dictionary<string, string>();
        foreach (Match m in Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase))
        {
            // An input without a type counts as text, as in HTML. Submit, checkbox and radio
            // inputs are skipped, so the only button sent is the clicked control.
            string type = Attr(m.Value, "type") ?? "text", name = Attr(m.Value, "name");
            if (name != null && (type == "text" || type == "hidden" || type == "password"))
                fields[name] = Attr(m.Value, "value") ?? "";
        }
        // The name must be double-quoted. The content match is lazy, so it stops at the first
        // closing tag.
        foreach (Match m in Regex.Matches(Html, "<textarea[^>]*name=\"([^\"]+)\"[^>]*>(.*?)</textarea>", RegexOptions.Singleline))
            fields[HttpUtility.HtmlDecode(m.Groups[1].Value)] = HttpUtility.HtmlDecode(m.Groups[2].Value);
        foreach (Match m in Regex.Matches(Html, "<select[^>]*name=\"([^\"]+)\"[^>]*>(.*?)</select>", RegexOptions.Singleline))
        {
            Match option = Regex.Match(m.Groups[2].Value, "<option[^>]*selected[^>]*value=\"([^\"]*)\"|<option[^>]*value=\"([^\"]*)\"[^>]*selected");
            // When no option is marked selected, the first option's value is sent, as a browser
            // would send it.
            if (!option.Success) option = Regex.Match(m.Groups[2].Value, "<option[^>]*value=\"([^\"]*)\"");
            if (option.Success) fields[HttpUtility.HtmlDecode(m.Groups[1].Value)] = HttpUtility.HtmlDecode(option.Groups[1].Value + option.Groups[2].Value);
        }
        // For example, "$GridView1" sends __EVENTTARGET=GridView1 with an empty __EVENTARGUMENT,
        // which nameValues may then replace with, say, Page$2. An image button sends name.x=1 and
        // name.y=1. Any other button sends the value "x".
        if (control.StartsWith("$")) { fields["__EVENTTARGET"] = control.Substring(1); fields["__EVENTARGUMENT"] = ""; }
        else if (control.EndsWith(".x")) { fields[control] = "1"; fields[control.Replace(".x", ".y")] = "1"; }
        else fields[control] = "x";
        // The arguments are taken as name, value pairs. An odd count throws when it reads
        // nameValues[i + 1].
        for (int i = 0; i < nameValues.Length; i += 2) fields[nameValues[i]] = nameValues[i + 1];
        var body = new StringBuilder();
        foreach (var pair in fields)
            body.Append(body.Length == 0 ? "" : "&").Append(HttpUtility.UrlEncode(pair.Key)).Append('=').Append(HttpUtility.UrlEncode(pair.Value));
        // The action comes from the first form tag and is resolved against the current Url. When
        // there is no form or no action, the post goes back to Url itself.
        string action = Attr(Regex.Match(Html, "<form[^>]*>").Value, "action");
        return Send(action == null ? Url : new Uri(new Uri(Url), action).ToString(), body.ToString());
    }

    // The captcha's value, read off the image that checkcode.aspx draws; the code itself stays in the session.
    public string Captcha()
    {
        // This bypasses Send, so the binary image is never decoded as UTF-8 text. Html and Url
        // also stay on the form page, so the next Post still submits that form.
        var request = (HttpWebRequest)WebRequest.Create(Base + "checkcode.aspx");
        request.CookieContainer = cookies;
        using (var response = (HttpWebResponse)request.GetResponse())
        using (var image = new MemoryStream())
        {
            response.GetResponseStream().CopyTo(image);
            return CaptchaReader.ReadCaptcha(image.ToArray());
        }
    }

    public string Alert
    {
        // Takes the first alert('…') whose text has no apostrophe, trimmed. Returns null when the
        // page has none.
        get { Match m = Regex.Match(Html, @"alert\('([^']*)'\)"); return m.Success ? m.Groups[1].Value.Trim() : null; }
    }

    // The value of the first link in the page whose href matches the pattern.
    public string Link(string pattern)
    {
        // The pattern is a regex tested against the HTML-decoded href, so a query written as &amp;
        // in the markup is matched as &.
        foreach (Match m in Regex.Matches(Html, "href=\"([^\"]*)\""))
            if (Regex.IsMatch(HttpUtility.HtmlDecode(m.Groups[1].Value), pattern)) return HttpUtility.HtmlDecode(m.Groups[1].Value);
        return null;
    }

    private string Send(string url, string body)
    {
        var request = (HttpWebRequest)WebRequest.Create(url);
        request.CookieContainer = cookies;
        // Send follows redirects itself, so it can record Location and decide whether to follow.
        // Tests can then check a redirect that leaves the site.
        request.AllowAutoRedirect = false;
        if (body != null)
        {
            request.Method = "POST";
            request.ContentType = "application/x-www-form-urlencoded";
            byte[] data = Encoding.UTF8.GetBytes(body);
            using (Stream stream = request.GetRequestStream()) stream.Write(data, 0, data.Length);
        }
        HttpWebResponse response;
        // A status such as 404 or 500 still yields a response whose body and headers are kept.
        // Only failures that have no response, such as a refused connection, propagate.
        try { response = (HttpWebResponse)request.GetResponse(); }
        catch (WebException e) when (e.Response != null) { response = (HttpWebResponse)e.Response; }
        using (response)
        using (var reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
        {
            // Without automatic redirects this is the URL that was requested. The recursive call
            // below overwrites all four fields with the final page's values.
            Url = response.ResponseUri.ToString();
            Html = reader.ReadToEnd();
            Location = response.Headers["Location"];
            ContentType = response.ContentType;
        }
        // Redirects are followed only within the site; a redirect elsewhere stays in Location.
        if (Location != null && new Uri(new Uri(url), Location).Host == new Uri(Base).Host)
            return Send(new Uri(new Uri(url), Location).ToString(), null);
        return Html;
    }

    private static string Attr(string tag, string name)
    {
        // Matches only a double-quoted value preceded by whitespace. The name is inserted into the
        // regex unescaped.
        Match m = Regex.Match(tag, "\\s" + name + "=\"([^\"]*)\"", RegexOptions.IgnoreCase);
        return m.Success ? HttpUtility.HtmlDecode(m.Groups[1].Value) : null;
    }
}

// The site's database, through the connection string the site's own code reads.
public static class Db
{
    static SqlParameter[] Parameters(object[] values)
    {
        // Names follow argument position, e.g. (user, day) becomes @p0 = user and @p1 = day,
        // matching the SQL texts in the tests.
        return values.Select((value, i) => new SqlParameter("@p" + i, value)).ToArray();
    }

    public static DataTable Rows(string sql, params object[] values)
    {
        using (var connection = new SqlConnection(ConfigurationManager.AppSettings["ConnString"]))
        using (var command = new SqlCommand(sql, connection))
        {
            command.Parameters.AddRange(Parameters(values));
            var table = new DataTable();
            // Fill opens and closes the connection itself.
            new SqlDataAdapter(command).Fill(table);
            return table;
        }
    }

    public static void Exec(string sql, params object[] values)
    {
        // Writes go through the site's own ExecuteSqlWrite with the same positional parameters.
        new brivalin.sql.AdoSql().ExecuteSqlWrite(sql, Parameters(values));
    }

    public static string Unique(string prefix)
    {
        // Eight hex characters from a new GUID, e.g. "u" plus 8 gives a 9-character name, so
        // repeated runs against one database do not collide on names.
        return prefix + Guid.NewGuid().ToString("N").Substring(0, 8);
    }
}

// Listens where MySocket sends its RADIUS notices.
public sealed class Notices : IDisposable
{
    /// <summary>
    /// The port is bound at construction, so a Notices must be created before the action whose
    /// notice it is meant to catch.
    /// </summary>
    private readonly UdpClient client = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1815));

    public string Next()
    {
        // Receive gives up after 5 seconds with a SocketException instead of blocking the test
        // forever.
        client.Client.ReceiveTimeout = 5000;
        var from = new IPEndPoint(IPAddress.Any, 0);
        return Encoding.Default.GetString(client.Receive(ref from));
    }

    public void Dispose()
    {
        client.Close();
    }
}
