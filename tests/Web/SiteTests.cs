/*
 * End-to-end tests of a web site served locally over HTTP. A shared Site fixture finds the
 * repository root by walking up from the test binaries, starts the server with a bash script
 * before any test, stops it afterwards, and reads currency rates from a stub service's config.
 * Page holds one fetched response and pulls titles, input values, link targets and forms out of
 * the raw HTML with regular expressions. Tests use it to post forms back and follow links the way
 * a browser would. The tests cover routed paths, the id box, the home links and both currency
 * converters, including a fault caused by corrupting the stub's rates.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using Xunit;

namespace MyRouting.Web.Tests
{
    /// <summary>
    /// xUnit creates one instance for all SiteTests, so its constructor and Dispose bracket the
    /// whole test class.
    /// </summary>
    public class Site : IDisposable
    {
        public readonly string Root;
        public readonly HttpClient Http = new HttpClient { BaseAddress = new Uri("http://127.0.0.1:8080/") };

        public Site()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            // Stops at the nearest ancestor that contains web/serve, and that directory becomes
            // Root.
            while (!File.Exists(Path.Combine(dir.FullName, "web", "serve")))
                dir = dir.Parent;
            Root = dir.FullName;
            // If the start script exits with anything but 0, the fixture fails and no test runs.
            Assert.Equal(0, Serve(""));
        }

        int Serve(string arg)
        {
            // The working directory is Root so the relative path web/serve resolves, and the call
            // blocks until the script exits.
            var p = Process.Start(new ProcessStartInfo("bash", "web/serve " + arg) { WorkingDirectory = Root, UseShellExecute = false });
            p.WaitForExit();
            return p.ExitCode;
        }

        public double Rate(string key)
        {
            // Reads the file again on each call, so the rate matches what the service reads at
            // that moment. Single throws if the key is missing or repeated, and invariant culture
            // makes "0.05" parse the same on any machine.
            var config = XDocument.Load(Path.Combine(Root, "stubs", "currency", "Web.config"));
            var add = config.Descendants("add").Single(e => (string)e.Attribute("key") == key);
            return double.Parse((string)add.Attribute("value"), CultureInfo.InvariantCulture);
        }

        public void Dispose()
        {
            Serve("stop");
        }
    }

    public class Page
    {
        public Uri Url;
        public string Html;

        public static Page Get(HttpClient http, string path)
        {
            var url = new Uri(http.BaseAddress, path);
            var response = http.GetAsync(url).Result;
            Assert.Equal(HttpStatusCode.OK, response.StatusCode);
            return new Page { Url = url, Html = response.Content.ReadAsStringAsync().Result };
        }

        /// <summary>
        /// Returns the first tag of that name whose id or name attribute equals id, or an empty
        /// string when none matches, which Attr then turns into null.
        /// </summary>
        string Tag(string name, string id)
        {
            return Regex.Match(Html, "<" + name + "\\s[^>]*(id|name)=\"" + id + "\"[^>]*>").Value;
        }

        static string Attr(string tag, string attr)
        {
            // The leading whitespace keeps "value" from matching inside a longer attribute name,
            // and HtmlDecode turns entities such as &amp; back into text.
            var m = Regex.Match(tag, "\\s" + attr + "=\"([^\"]*)\"");
            return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
        }

        public string Value(string input) { return Attr(Tag("input", input), "value"); }

        public string Href(string link) { return Attr(Tag("a", link), "href"); }

        public string Title { get { return Regex.Match(Html, "<title>\\s*(.*?)\\s*</title>").Groups[1].Value; } }

        /// <summary>
        /// Mimics a WebForms postback: hidden inputs such as view state and text inputs are sent
        /// back, then the given name/value pairs override them. For example, "TextBox1", "1234.5",
        /// "Convert", "Convert" fills the box and names Convert as the pressed button.
        /// </summary>
        public Page PostBack(HttpClient http, params string[] fields)
        {
            var form = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(Html, "<input type=\"hidden\"[^>]*>"))
                form[Attr(m.Value, "name")] = Attr(m.Value, "value");
            foreach (Match m in Regex.Matches(Html, "<input type=\"text\"[^>]*>"))
                form[Attr(m.Value, "name")] = Attr(m.Value, "value") ?? "";
            // fields is read in pairs, so it must hold an even count.
            for (int i = 0; i < fields.Length; i += 2)
                form[fields[i]] = fields[i + 1];
            var url = new Uri(Url, Attr(Tag("form", "form1"), "action"));
            var response = http.PostAsync(url, new FormUrlEncodedContent(form)).Result;
            Assert.Equal(HttpStatusCode.OK, response.StatusCode);
            return new Page { Url = url, Html = response.Content.ReadAsStringAsync().Result };
        }

        public Page Follow(HttpClient http, string link)
        {
            // Resolves the href against this page, then keeps only the path and query, because Get
            // resolves paths against the client's base address.
            return Get(http, new Uri(Url, Href(link)).PathAndQuery);
        }
    }

    public class SiteTests : IClassFixture<Site>
    {
        readonly Site site;
        readonly HttpClient http;

        public SiteTests(Site site)
        {
            this.site = site;
            http = site.Http;
        }

        [Fact]
        public void IdBoxSetsBikeAndCarLinksOrAsksForAnInteger()
        {
            var home = Page.Get(http, "/");
            Assert.Equal("MyRouting", home.Title);

            // Setting __EVENTTARGET to "id" makes the post look as if the id box raised its change
            // event.
            var page = home.PostBack(http, "__EVENTTARGET", "id", "id", "42");
            Assert.Equal("/bikes/42", page.Href("Bike"));
            Assert.Equal("/cars/42", page.Href("Car"));
            Assert.Contains("Id: 42", page.Follow(http, "Bike").Html);

            page = home.PostBack(http, "__EVENTTARGET", "id", "id", "abc");
            Assert.Equal("Please enter an integer!", page.Value("id"));
            Assert.Null(page.Href("Bike"));
        }

        /// <summary>
        /// The last case has no matching route, so the site should show its error page with the
        /// path.
        /// </summary>
        [Theory]
        [InlineData("/bikes/7", "Bike", "Id: 7")]
        [InlineData("/cars/9", "Car", "Id: 9")]
        [InlineData("/Teachers/Details.aspx", "Teachers details", "Table: Teachers")]
        [InlineData("/Hello", "Test", "Test: Hello")]
        [InlineData("/planes/3", "Error", "Path: /planes/3")]
        public void RoutesReachTheirPages(string path, string title, string shown)
        {
            var page = Page.Get(http, path);
            Assert.Equal(title, page.Title);
            Assert.Contains(shown, page.Html);
        }

        [Fact]
        public void HomeLinksReachTheRoutedPages()
        {
            var home = Page.Get(http, "/");
            Assert.Equal("Teachers details", home.Follow(http, "Teachers").Title);
            Assert.Equal("Students details", home.Follow(http, "Students").Title);
            Assert.Equal("Test", home.Follow(http, "Test").Title);
            Assert.Equal("Yen to RMB", home.Follow(http, "HyperLink1").Title);
            Assert.Equal("RMB to Yen", home.Follow(http, "HyperLink2").Title);
        }

        [Theory]
        [InlineData("/EntoRMB.asmx", "Yen to RMB", "RMBPerYen")]
        [InlineData("/RMBtoEn.asmx", "RMB to Yen", "YenPerRMB")]
        public void ConverterAsksTheCurrencyService(string path, string title, string rate)
        {
            var page = Page.Get(http, path);
            Assert.Equal(title, page.Title);

            var done = page.PostBack(http, "TextBox1", "1234.5", "Convert", "Convert");
            Assert.Equal(title, done.Title);
            // The expected amount comes from the same config the service reads, and the two are
            // compared to six decimal places. For example, a rate of 0.05 gives 61.725.
            Assert.Equal(1234.5 * site.Rate(rate), double.Parse(done.Value("TextBox2"), CultureInfo.InvariantCulture), 6);

            var bad = page.PostBack(http, "TextBox1", "abc", "Convert", "Convert");
            Assert.Equal("The type of number should be doulbe!", bad.Value("TextBox1"));
            Assert.Equal("MyRouting", bad.Follow(http, "HyperLink1").Title);
        }

        [Fact]
        public void ConverterShowsAServiceFaultAndKeepsTheNumber()
        {
            var config = Path.Combine(site.Root, "stubs", "currency", "Web.config");
            var rates = File.ReadAllText(config);
            try
            {
                // A rate the service can't read makes it fail. It restarts on the change, and a
                // call during the restart can hang, so the test waits for the restart first.
                File.WriteAllText(config, rates.Replace("value=\"", "value=\"x"));
                System.Threading.Thread.Sleep(2000);
                foreach (var path in new[] { "/EntoRMB.asmx", "/RMBtoEn.asmx" })
                {
                    // Passing false polls until TextBox2 no longer holds a number, which means the
                    // service is now failing.
                    var failed = Convert(path, false);
                    Assert.Equal("1234.5", failed.Value("TextBox1"));
                    Assert.Contains("Server was unable to process request", failed.Html);
                }
            }
            finally
            {
                // Restores the original text, then waits until both converters give numbers again
                // so later tests see working rates.
                File.WriteAllText(config, rates);
                System.Threading.Thread.Sleep(2000);
                Convert("/EntoRMB.asmx", true);
                Convert("/RMBtoEn.asmx", true);
            }
        }

        // Converts 1234.5 until the result box does (or does not) hold a number: the service takes
        // a moment to reread its rates.
        Page Convert(string path, bool number)
        {
            // Gives up after the 41st attempt, about ten seconds at 250 ms apart, and returns the
            // last page so the caller's assertions report the failure.
            for (int i = 0; ; i++)
            {
                var page = Page.Get(http, path).PostBack(http, "TextBox1", "1234.5", "Convert", "Convert");
                double result;
                // Comparing TryParse with number covers both waits: stop on a number when one is
                // wanted, or on no number when none is.
                if (double.TryParse(page.Value("TextBox2"), NumberStyles.Float, CultureInfo.InvariantCulture, out result) == number || i == 40)
                    return page;
                System.Threading.Thread.Sleep(250);
            }
        }
    }
}
