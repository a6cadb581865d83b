/*
 * Runs the site for the tests and acts as a browser against it. Site is the fixture of the "site"
 * collection: it walks up from the test output folder to the one that holds start.sh, runs it with
 * bash on port 8182, and polls login.aspx until that page answers. On Dispose it sends TERM to
 * that process. Browser keeps cookies across requests and records the final Url and Page of each
 * answer. It builds a postback from the inputs and selects in Page, so Get or SignIn must come
 * before Post.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

namespace brivaria.Tests
{
    /// <summary>The site as start.sh serves it, on a port of these tests' own, stopped when the tests end.</summary>
    public class Site : IDisposable
    {
        public const int Port = 8182;
        private readonly Process server;

        public Site()
        {
            string root = AppContext.BaseDirectory;
            while (!File.Exists(Path.Combine(root, "start.sh")))
            {
                // The trim is needed because BaseDirectory ends in a slash. For example,
                // "/repo/tests/bin/" becomes "/repo/tests/bin" and then "/repo/tests"; without the
                // trim, the first step would give "/repo/tests/bin" and not go up at all.
                root = Path.GetDirectoryName(root.TrimEnd('/'));
            }
            // start.sh receives the port as its argument. The process started is bash, and its Id
            // is what Dispose signals.
            server = Process.Start(new ProcessStartInfo("bash", "start.sh " + Port) { WorkingDirectory = root });
            using (var client = new HttpClient())
            {
                // 240 tries at 500 ms apart allow about two minutes. A refused connection surfaces
                // from Result as an AggregateException and is caught so the loop retries; a status
                // that is not a success also leads to another try.
                for (int i = 0; i < 240; i++)
                {
                    try
                    {
                        if (client.GetAsync("http://127.0.0.1:" + Port + "/login.aspx").Result.IsSuccessStatusCode) return;
                    }
                    catch (AggregateException) { }
                    Thread.Sleep(500);
                }
            }
            // The server is stopped here because a constructor that throws leaves no fixture
            // object for anyone to dispose.
            Dispose();
            throw new TimeoutException("the site did not start");
        }

        public void Dispose()
        {
            // Waits first for kill to finish sending TERM, then for the bash process itself to
            // end.
            Process.Start("kill", "-TERM " + server.Id).WaitForExit();
            server.WaitForExit();
        }
    }

    /// <summary>
    /// xUnit creates a single Site before the first test of any class marked [Collection("site")]
    /// and disposes it after the last one; tests within one collection do not run in parallel.
    /// </summary>
    [CollectionDefinition("site")]
    public class SiteCollection : ICollectionFixture<Site> { }

    /// <summary>A new user's browser: keeps its cookies, follows redirects, and posts a page's form
    /// back with the fields a browser would send.</summary>
    public class Browser
    {
        /// <summary>
        /// The cookie container carries the sign-in session from one request to the next. The
        /// default handler follows redirects, so a post that redirects ends on the final page.
        /// </summary>
        private readonly HttpClient client = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() });
        public string Url;
        public string Page;

        public string Get(string path)
        {
            return Answer(client.GetAsync("http://127.0.0.1:" + Site.Port + "/" + path).Result);
        }

        /// <summary>Posts the form back through target (a control's name, or "" for a button given
        /// among the fields), with the fields given as name, value, name, value... changed; a null value
        /// leaves its field out, as an unticked box.</summary>
        public string Post(string target, params string[] fields)
        {
            var form = new Dictionary<string, string>();
            // Mirrors what a browser submits. Unnamed, disabled and submit inputs are skipped, so
            // a button is sent only when the caller gives it among the fields. Unchecked boxes and
            // radios are skipped too, and a checked box with no value sends "on".
            foreach (Match m in Regex.Matches(Page, "<input([^>]*)>"))
            {
                string type = Attribute(m.Value, "type"), name = Attribute(m.Value, "name");
                if (name == null || m.Value.Contains("disabled=") || type == "submit"
                    || ((type == "checkbox" || type == "radio") && !m.Value.Contains("checked="))) continue;
                form[name] = Attribute(m.Value, "value") ?? (type == "checkbox" ? "on" : "");
            }
            foreach (Match m in Regex.Matches(Page, "<select[^>]*name=\"([^\"]*)\"[^>]*>(.*?)</select>", RegexOptions.Singleline))
            {
                var options = Regex.Matches(m.Groups[2].Value, "<option[^>]*>");
                // As in a browser, the selected option wins, and the first option is used when
                // none is marked.
                Match chosen = options.FirstOrDefault(o => o.Value.Contains("selected=")) ?? options.FirstOrDefault();
                if (chosen != null) form[m.Groups[1].Value] = Attribute(chosen.Value, "value");
            }
            // Fields are read as pairs, so a trailing name with no value is ignored.
            for (int i = 0; i + 1 < fields.Length; i += 2)
            {
                if (fields[i + 1] == null) form.Remove(fields[i]);
                else form[fields[i]] = fields[i + 1];
            }
            // Set after the caller's fields, so this value replaces any __EVENTTARGET copied from
            // the page or given among the fields.
            form["__EVENTTARGET"] = target;
            // The form's action may be relative, such as "register.aspx"; it is resolved against
            // the address of the current page.
            var action = new Uri(new Uri(Url), Attribute(Regex.Match(Page, "<form[^>]*>").Value, "action"));
            return Answer(client.PostAsync(action, new FormUrlEncodedContent(form)).Result);
        }

        public string SignIn(string user, string password)
        {
            Get("login.aspx");
            return Post("", "UserName", user, "UserPass", password, "ButtonLogin", "Sign in");
        }

        private string Answer(HttpResponseMessage response)
        {
            // After the redirects have been followed, this is the address the response came from,
            // which is what the tests check with EndsWith and Contains.
            Url = response.RequestMessage.RequestUri.ToString();
            Page = response.Content.ReadAsStringAsync().Result;
            return Page;
        }

        private static string Attribute(string tag, string name)
        {
            // The leading \s keeps, for example, "name" from matching inside "typename=". Only
            // double-quoted values are found, the first match is taken, and entities such as &amp;
            // are decoded to the character a browser would send.
            Match m = Regex.Match(tag, "\\s" + name + "=\"([^\"]*)\"");
            return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
        }
    }
}
