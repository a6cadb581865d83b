/*
 * Drives the register page as the system@netshell account and checks what each registration leaves
 * behind. A new account shows up in the profile page with the values posted, and it can sign in. A
 * login that exists is refused and keeps its old password. With the alert box ticked, the mail
 * reaches a local SMTP listener. A postback from a session that is not the administrator's goes to
 * the login page and creates no account. Admin yields a browser already on register.aspx, Register
 * fills in and posts that form, and Receive plays the mail server on a background task.
 */
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Xunit;

namespace brivaria.Tests
{
    [Collection("site")]
    public class RegisterTests
    {
        /// <summary>
        /// The sign-in has to come first so that the cookies carry the administrator's session when
        /// register.aspx is requested, and the register page is loaded last so that Page holds the
        /// form that Register posts back.
        /// </summary>
        private static Browser Admin()
        {
            var browser = new Browser();
            browser.SignIn("system@netshell", "netshell-admin");
            browser.Get("register.aspx");
            return browser;
        }

        /// <summary>
        /// The target is "" because the click is given as the Button_Register field. The password
        /// goes into both boxes so that the retype matches. With alert false, CheckBox1 gets null,
        /// which drops it from the form like an unticked box; with alert true it gets "on".
        /// </summary>
        private static string Register(Browser browser, string login, string password, string name, bool alert = false)
        {
            return browser.Post("", "TextBoxLogin", login, "TextBox_Password", password, "TextBox_retype_password", password,
                "TextBox_User_Name", name, "DropDownListCountry", "France", "CheckBox1", alert ? "on" : null, "Button_Register", "Register");
        }

        [Fact]
        public void A_new_account_is_saved_and_the_manager_lists_it()
        {
            var admin = Admin();
            Register(admin, "erin@netshell", "erin-pass", "Erin Mary Jones");
            Assert.EndsWith("/profile_manager.aspx", admin.Url);
            admin.Get("profile.aspx?profile_key=web;erin@netshell");
            Assert.Contains("value=\"Erin Mary Jones\"", admin.Page);
            // The country given in Register has to come back as the selected option, which shows
            // that the dropdown's value was stored and not only the text boxes.
            Assert.Contains("<option selected=\"selected\" value=\"France\">", admin.Page);

            var erin = new Browser();
            erin.SignIn("erin@netshell", "erin-pass");
            Assert.Contains("Welcome, erin@netshell", erin.Page);
            Assert.Contains("0 credits used, 10 of 10 credits left.", erin.Page);
        }

        [Fact]
        public void A_login_that_exists_is_refused_and_nothing_is_saved()
        {
            var admin = Admin();
            Register(admin, "alice@netshell", "other-pass", "Somebody Else");
            Assert.EndsWith("/register.aspx", admin.Url);
            Assert.Contains("user 'alice@netshell' is already exites", admin.Page);

            var alice = new Browser();
            // Signing in with alice's old password shows that the refused registration did not
            // overwrite her account with other-pass.
            alice.SignIn("alice@netshell", "alice-pass");
            Assert.Contains("Welcome, alice@netshell", alice.Page);
        }

        [Fact]
        public void The_alert_mail_goes_through_the_smtp_server_that_web_config_names()
        {
            // The listener has to be listening before the form is posted; otherwise the site's
            // connection to port 2525 would find nothing there.
            var listener = new TcpListener(IPAddress.Loopback, 2525);
            listener.Start();
            // AcceptTcpClient blocks until the site connects, so Receive runs on its own task
            // while this thread posts the form.
            Task<string> mail = Task.Run(() => Receive(listener));
            Register(Admin(), "henry@netshell", "henry-pass", "Henry Ford", alert: true);
            // Waits up to 30000 ms, that is 30 seconds, for Receive to return, which happens after
            // QUIT or when the client closes the connection.
            Assert.True(mail.Wait(30000));
            listener.Stop();
            Assert.Contains("RCPT TO:<henry@netshell>", mail.Result);
            Assert.Contains("Subject: NETSHELL 2.3 USER ACCOUNT!", mail.Result);
            Assert.Contains("your password for netshell 2.3 henry-pass", mail.Result);
        }

        [Fact]
        public void Anybody_else_is_signed_out_and_their_postback_saves_nothing()
        {
            var admin = Admin();
            var user = new Browser();
            user.SignIn("alice@netshell", "alice-pass");
            // Alice's browser takes over the administrator's register form, hidden fields
            // included. The postback therefore carries that form's fields under alice's own
            // cookies, and its action is resolved against alice's Url.
            user.Page = admin.Page;
            Register(user, "ivan@netshell", "ivan-pass", "Ivan Petrov");
            Assert.Contains("/login.aspx?message=Please", user.Url);
            Assert.Contains("Please login as netshell administrator", user.Page);
            // A failed sign-in as ivan shows that the postback created no account.
            user.SignIn("ivan@netshell", "ivan-pass");
            Assert.Contains("Invalid Credentials", user.Page);
        }

        // A small SMTP server that takes one mail and returns all that the client said.
        private static string Receive(TcpListener listener)
        {
            // Only the first connection is accepted, so a single mail is read.
            using (TcpClient client = listener.AcceptTcpClient())
            using (var reader = new StreamReader(client.GetStream(), Encoding.ASCII))
            using (var writer = new StreamWriter(client.GetStream(), Encoding.ASCII) { NewLine = "\r\n", AutoFlush = true })
            {
                var said = new StringBuilder();
                // Set between DATA and the lone "." line: lines of the message get no reply, and
                // the "." line gets 250.
                bool data = false;
                // An SMTP client waits for the server's 220 greeting before it sends its first
                // command.
                writer.WriteLine("220 test");
                // The loop stops on QUIT, after answering 221, or when ReadLine gives null because
                // the client has closed; any other command is answered 250.
                for (string line = reader.ReadLine(); line != null; line = reader.ReadLine())
                {
                    said.AppendLine(line);
                    if (data)
                    {
                        if (line == ".") { data = false; writer.WriteLine("250 ok"); }
                    }
                    else if (line.StartsWith("DATA")) { data = true; writer.WriteLine("354 go on"); }
                    else if (line.StartsWith("QUIT")) { writer.WriteLine("221 bye"); break; }
                    else writer.WriteLine("250 ok");
                }
                return said.ToString();
            }
        }
    }
}
