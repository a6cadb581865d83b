// Stand-in for the netshell service, which can't be had here. Its accounts and settings live in
// memory, seeded at each start from accounts.xml and config.xml beside the site's assemblies. A
// caller is let in when the account exists, is active and the password's MD5 hash is the stored
// one; set_account and set_config replace the stored tables with what the XML holds. Callers get
// rows unchanged, as from a service that loaded them from its store.
using System.Data;
using System.IO;
using System.Web;
using System.Web.Configuration;
using System.Web.Security;

namespace service.netshell.functions
{
    public class netshell_service
    {
        private static string accounts = File.ReadAllText(Path.Combine(HttpRuntime.BinDirectory, "accounts.xml"));
        private static string config = File.ReadAllText(Path.Combine(HttpRuntime.BinDirectory, "config.xml"));

        public user_ds get_account(string user, string password)
        {
            user_ds.tblAccountRow row = find_user(user, password);
            return row == null ? null : (user_ds)row.Table.DataSet;
        }

        public string set_account(string user, string password, string xml)
        {
            if (find_user(user, password) == null)
            {
                return "access denied";
            }
            accounts = read(new user_ds(), xml).GetXml();
            return "accounts saved";
        }

        public netshell_ds get_config(string user, string password)
        {
            return find_user(user, password) == null ? null : read(new netshell_ds(), config);
        }

        public string set_config(string user, string password, string xml)
        {
            if (find_user(user, password) == null)
            {
                return "access denied";
            }
            config = read(new netshell_ds(), xml).GetXml();
            return "settings saved";
        }

        // key must be the login signed with the site's netsended_key, as the sign-in page signs it.
        public bool is_valid_user(string user, string password, string key)
        {
            return find_user(user, password) != null
                && key == hash(user + WebConfigurationManager.AppSettings["netsended_key"]);
        }

        public string account_information(string user, string password)
        {
            user_ds.tblAccountRow row = find_user(user, password);
            if (row == null)
            {
                return null;
            }
            string credit = row.Allow < 0 ? "no credit limit" : (row.Allow - row.Counter) + " of " + row.Allow + " credits left";
            return HttpUtility.HtmlEncode(string.Format("{0} {1} {2} ({3}), {4} user: {5} credits used, {6}.",
                row.Title, row.FirstName, row.LastName, row.LoginID, row.ConnectionMode, row.Counter, credit));
        }

        private static user_ds.tblAccountRow find_user(string user, string password)
        {
            if (user == null || password == null)
            {
                return null;
            }
            user_ds.tblAccountRow row = read(new user_ds(), accounts).tblAccount.FindByLoginID(user);
            return row != null && row.IsAccountActive && row.Password.ToUpperInvariant() == hash(password) ? row : null;
        }

        private static string hash(string text)
        {
            return FormsAuthentication.HashPasswordForStoringInConfigFile(text, "MD5");
        }

        private static T read<T>(T data, string xml) where T : DataSet
        {
            data.ReadXml(new StringReader(xml));
            data.AcceptChanges();
            return data;
        }
    }
}
