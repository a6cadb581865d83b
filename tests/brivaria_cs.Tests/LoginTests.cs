/*
 * Signs in through the login page with a good and with a wrong password, and checks where the
 * browser ends up and whom the site greets.
 */
using Xunit;

namespace brivaria.Tests
{
    [Collection("site")]
    public class LoginTests
    {
        [Fact]
        public void Good_credentials_reach_the_home_page_signed_in()
        {
            var user = new Browser();
            user.SignIn("alice@netshell", "alice-pass");
            Assert.EndsWith("/default.aspx", user.Url);
            Assert.Contains("Welcome, alice@netshell", user.Page);
        }

        [Fact]
        public void A_wrong_password_is_refused_with_the_page_message()
        {
            var user = new Browser();
            user.SignIn("alice@netshell", "alice-pas");
            Assert.Contains("/login.aspx", user.Url);
            Assert.Contains("Invalid Credentials: Please try again", user.Page);
            // The same browser asks for the home page again, so a refused sign-in has to have left
            // no session in its cookies for the greeting to be the guest one.
            user.Get("default.aspx");
            Assert.Contains("Welcome, Guest", user.Page);
        }
    }
}
