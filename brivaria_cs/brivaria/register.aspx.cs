/*
 * Lets an administrator create a user account from a web form. Page_Load lets only an
 * administrator through, giving them a navigation bar, and signs anyone else out and sends them to
 * the login page. On the register click, the page fetches the whole account dataset from
 * module_global.service using stored service credentials and checks whether the typed login ID
 * already exists. For a new ID it fills a row from the form, sends the full dataset back as XML,
 * can email the new user, and then redirects to the profile manager. Both handlers send unexpected
 * exceptions to error.aspx with the VB error description and the current URL.
 */
namespace brivaria
{
    using ASP;
    using NavWebControl;
    using Microsoft.VisualBasic.CompilerServices;
    using Microsoft.VisualBasic;
    using System;
    using System.Configuration;
    using System.Diagnostics;
    using System.Net.Mail;
    using System.Net.Configuration;

    public class register : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Init and Load are subscribed explicitly here, so Page_Init and Page_Load run through
        /// these handlers rather than being found by name.
        /// </summary>
        public register()
        {
            this.Init += new System.EventHandler(this.Page_Init);
            this.Load += new System.EventHandler(this.Page_Load);
        }
        protected System.Web.UI.WebControls.Panel Panel_Top;
        protected SiteFooter Siteheaderfooter1;
        protected System.Web.UI.WebControls.Label Label_Email;
        protected System.Web.UI.WebControls.TextBox TextBox_Mobile_Number;
        protected System.Web.UI.WebControls.TextBox TextBox_City;
        protected System.Web.UI.WebControls.Label Label2;
        protected System.Web.UI.WebControls.TextBox TextBox_retype_password;
        protected System.Web.UI.WebControls.TextBox TextBox_Password;
        protected System.Web.UI.WebControls.TextBox TextBoxLogin;
        protected System.Web.UI.WebControls.RequiredFieldValidator RequiredFieldValidator_Login;
        protected System.Web.UI.WebControls.Label Label_Password;
        protected System.Web.UI.WebControls.CompareValidator CompareValidator1;
        protected System.Web.UI.WebControls.RegularExpressionValidator RegularExpressionValidator1;
        protected System.Web.UI.WebControls.TextBox TextBox_User_Name;
        protected System.Web.UI.WebControls.Label Label_User_Name;
        protected System.Web.UI.WebControls.TextBox TextBox_Address;
        protected System.Web.UI.WebControls.Label Label_Address;
        protected System.Web.UI.WebControls.Label Label_City;
        protected System.Web.UI.WebControls.Label LabelCountry;
        protected System.Web.UI.WebControls.TextBox TextBox_Postal_Code;
        protected System.Web.UI.WebControls.Label Label_Postal_Code;
        protected System.Web.UI.WebControls.TextBox TextBox_State;
        protected System.Web.UI.WebControls.Label Label_State;
        protected System.Web.UI.WebControls.TextBox TextBox_Phone_Number;
        protected System.Web.UI.WebControls.TextBox TextBox_Fax_Number;
        protected System.Web.UI.WebControls.Label Label_Phone_Number;
        protected System.Web.UI.WebControls.Label Label_fax_number;
        protected System.Web.UI.WebControls.Label Label_mobile_number;
        protected System.Web.UI.WebControls.RequiredFieldValidator RequiredFieldValidator_Password;
        protected System.Web.UI.WebControls.RequiredFieldValidator RequiredFieldValidator_User_name;
        protected System.Web.UI.WebControls.RegularExpressionValidator RegularExpressionValidator_email;
        protected System.Web.UI.WebControls.Label Label_message;
        protected System.Web.UI.WebControls.Label Label_user_registration;
        protected System.Web.UI.WebControls.RequiredFieldValidator RequiredFieldValidatorRetype_Password;
        protected System.Web.UI.WebControls.RegularExpressionValidator RegularExpressionValidatorPostalCode;
        private System.Web.UI.WebControls.Button _Button_Register;
        /// <summary>
        /// The setter removes the click handler from any previous button before attaching it to the
        /// new one, so each assignment leaves Button_Register_Click subscribed once, to the current
        /// button only.
        /// </summary>
        protected virtual System.Web.UI.WebControls.Button Button_Register
        {
            get
            {
                return this._Button_Register;
            }
            set
            {
                if (this._Button_Register != null)
                {
                    this._Button_Register.Click -= new System.EventHandler(this.Button_Register_Click);
                }
                this._Button_Register = value;
                if (this._Button_Register != null)
                {
                    this._Button_Register.Click += new System.EventHandler(this.Button_Register_Click);
                }
            }
        }
        protected System.Web.UI.WebControls.DropDownList DropDownListCountry;
        protected System.Web.UI.WebControls.CheckBox CheckBox1;
        protected System.Web.UI.HtmlControls.HtmlForm Form1;
        /// <summary>
        /// Casts the context profile to DefaultProfile, so an incompatible profile type makes this
        /// getter throw InvalidCastException.
        /// </summary>
        new protected System.Web.Profile.DefaultProfile Profile
        {
            get
            {
                return ((System.Web.Profile.DefaultProfile)(this.Context.Profile));
            }
        }
        /// <summary>
        /// Casts the running application object to the generated global_asax type, and this getter
        /// throws if the application instance is of another type.
        /// </summary>
        new protected ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
        }
        /// <summary>
        /// The only work is the call to InitializeComponent, which has an empty body.
        /// </summary>
        private void Page_Init(object sender, System.EventArgs e)
        {
            // CODEGEN: This method call is required by the Web Form Designer
            // Do not modify it using the code editor.
            this.InitializeComponent();
        }
        private void Page_Load(object sender, System.EventArgs e)
        {
            // Resets the VB Err object so that Information.Err() in the catch block describes only
            // an exception from this handler.
            ProjectData.ClearProjectError();
            try
            {
                // The navigation bar is built on every request, postbacks included, because
                // dynamically added controls are not kept between requests.
                if (module_global.isAdministrator() == true)
                {
                    NavBar NavBar1 = new NavBar();
                    NavBar1.Font.Size = System.Web.UI.WebControls.FontUnit.XXSmall;
                    // The four items differ only in caption and target page, and every other
                    // styling and sound argument is the same literal.
                    NavBar1.add_nav_item("Home", "default.aspx", "14", "150", "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", "10", "glow", "", "sound/drip.au");
                    NavBar1.add_nav_item("Profile Manager", "profile_manager.aspx", "14", "150", "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", "10", "glow", "", "sound/drip.au");
                    NavBar1.add_nav_item("Service Manager", "service_manager.aspx", "14", "150", "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", "10", "glow", "", "sound/drip.au");
                    NavBar1.add_nav_item("Help [User Guide]", "UG001.pdf", "14", "150", "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", "10", "glow", "", "sound/drip.au");
                    this.Panel_Top.Controls.Add(NavBar1);
                }
                else
                {
                    // The forms-auth cookie is cleared before redirecting. The redirect ends the
                    // response by throwing ThreadAbortException, which the catch below handles.
                    System.Web.Security.FormsAuthentication.SignOut();
                    this.Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx");
                }
            }
            catch (Exception ex)
            {
                // Response.Redirect aborts the thread, so its ThreadAbortException arrives here.
                // Response.End aborts again, which stops a normal redirect from being treated as
                // an error and sent to error.aspx.
                if (ex is System.Threading.ThreadAbortException) Response.End();
                ProjectData.SetProjectError(ex);
                // Err().Description holds the message recorded by SetProjectError on the previous
                // line. It and the current URL are URL-encoded so that they survive as
                // query-string values.
                this.Response.Redirect("error.aspx?description=" + Server.UrlEncode(Information.Err().Description) + "&url=" + Server.UrlEncode(Request.Url.ToString()));
                ProjectData.ClearProjectError();
            }
        }
        private void Button_Register_Click(object sender, System.EventArgs e)
        {
            ProjectData.ClearProjectError();
            try
            {

                // get_account returns the full account table, not just one user, because
                // set_account later receives the whole dataset back. When it returns null, the
                // click does nothing and shows no message.
                service.netshell.user_ds u_ds = module_global.service.get_account(Conversions.ToString(module_global.netshell_user), Conversions.ToString(module_global.netshell_password));
                if (Information.IsNothing(u_ds) == false)
                {
                    // FindByLoginID is a key lookup on the local dataset. A null row means the
                    // typed login ID, used exactly as entered, is not yet taken.
                    service.netshell.user_ds.tblAccountRow Account_row = u_ds.tblAccount.FindByLoginID(TextBoxLogin.Text);

                    if (Information.IsNothing(Account_row) == true)
                    {
                        Account_row = u_ds.tblAccount.NewtblAccountRow();
                        Account_row.LoginID = TextBoxLogin.Text;
                        // Only the hash string from HashPasswordForStoringInConfigFile is stored
                        // in the row, never the typed password.
                        Account_row.Password = System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(this.TextBox_Password.Text, "MD5");

                        //----get first name & last name
                        string[] strArrRet = this.TextBox_User_Name.Text.Trim().Split(' ');
                        // The last space-separated word becomes LastName and the rest becomes
                        // FirstName. For "Ana Maria Lopez" the split gives three parts, LastName
                        // is "Lopez", and FirstName is the first 15 - 5 = 10 characters "Ana Maria
                        // " trimmed to "Ana Maria". Repeated inner spaces produce empty parts but
                        // do not change the last one, because the text is trimmed first.
                        if (strArrRet.Length > 1)
                        {
                            Account_row.FirstName = this.TextBox_User_Name.Text.Trim().Substring(0, this.TextBox_User_Name.Text.Trim().Length - strArrRet[Information.UBound(strArrRet, 1)].Length).Trim();
                            Account_row.LastName = strArrRet[Information.UBound(strArrRet, 1)];
                        }
                        else
                        {
                            // A one-word name goes into FirstName as typed, without trimming. An
                            // empty name also reaches this branch, because Split returns one empty
                            // element.
                            Account_row.FirstName = this.TextBox_User_Name.Text;
                            Account_row.LastName = "";
                        }
                        Account_row.Counter = 0;
                        Account_row.Allow = 10;

                        //----get office address-----
                        Account_row.Address = TextBox_Address.Text;
                        // Indexes 0 and 1 of the country list, and -1 when nothing is selected,
                        // all store an empty country. Only entries from index 2 on are saved.
                        if (this.DropDownListCountry.SelectedIndex > 1)
                        {
                            Account_row.Country = this.DropDownListCountry.SelectedValue;
                        }
                        else
                        {
                            Account_row.Country = "";
                        }
                        Account_row.PostalCode = TextBox_Postal_Code.Text;
                        Account_row.State = TextBox_State.Text;
                        Account_row.City = TextBox_City.Text;
                        Account_row.FaxNumber = this.TextBox_Fax_Number.Text;
                        Account_row.HomePhone = "";
                        Account_row.MobilePhone = this.TextBox_Mobile_Number.Text;
                        Account_row.WorkPhone = this.TextBox_Phone_Number.Text;
                        Account_row.WorkExtension = "";
                        Account_row.CompanyName = "";
                        Account_row.ConnectionMode = "transmiter";
                        Account_row.Notes = "";
                        Account_row.Keyword = "";
                        Account_row.IsAccountActive = true;
                        Account_row.Title = "";
                        // The new row exists only in the local dataset until set_account sends the
                        // serialized XML on the next line.
                        u_ds.tblAccount.Rows.Add(Account_row);

                        // The whole dataset, new row included, goes to the service as XML, and the
                        // service's reply string is placed in the message label.
                        this.Label_message.Text = "<center>" + module_global.service.set_account(Conversions.ToString(module_global.netshell_user), Conversions.ToString(module_global.netshell_password), u_ds.GetXml()) + "</center>";

                        //-----send an alert-----

                        if (this.CheckBox1.Checked == true)
                        {
                            // The sender is a fixed local part at the machine's user domain name,
                            // and the recipient is the login ID, so a login ID that is not a valid
                            // email address makes the MailMessage constructor throw.
                            SmtpClient s_mail = new SmtpClient();
                            MailMessage m_mail = new MailMessage("netshell@" + System.Environment.UserDomainName, this.TextBoxLogin.Text);
                            // The HTML body embeds the password as typed, the current long date
                            // and time in lower case, and the lower-cased login ID.
                            string gbody = "<!DOCTYPE HTML PUBLIC \"-//W3C//DTD HTML 4.0 Transitional//EN\"><HTML><HEAD><TITLE>NETSHELL 2.3 USER ACCOUNT </TITLE><META http-equiv=content-type content=text/html;charset=iso-8859-1><LINK rev=made href=\"mailto:support@vendor.example\"><META content=\"MSHTML 6.00.2900.2802\" name=GENERATOR></HEAD><BODY text=black vLink=#0000AA link=#0000EE bgColor=#eeeeee><P align=right><TABLE cellSpacing=2 cellPadding=2 width=\"100%\" border=0> <TBODY><TR><TD align=right><b>NETSHELL 2.3 USER ACCOUNT </b> </TD><TD align=left width=150><b>&nbsp;</b></TD></TR></TBODY></TABLE><P><TABLE cellSpacing=1 cellPadding=8 width=\"100%\" border=0> <TBODY><TR><TD vAlign=top align=right width=\"85%\" bgColor=#e0e0e0> <P>&nbsp;<P>&nbsp;<P>&nbsp;<P>DEAR USER ,<P>&nbsp;NEW ACCOUNT FOR NETSHELL created, your password for netshell 2.3 " + this.TextBox_Password.Text + "</TD><TD vAlign=top align=left width=\"15%\" bgColor=#d8d8d8><p align=\"center\"><b>login with new password using your registered email with netshell 2.3</b></p><p align=\"center\"><b>after login must change password</b></p><p>&nbsp;</TD></TR><TR><TD vAlign=top align=right width=\"85%\" bgColor=#e0e0e0><P>please do not reply above address this email automatically generate for your help.</P><P>NETSHELL TEAM</P></TD> <TD vAlign=top align=left width=\"15%\" bgColor=#d8d8d8>&nbsp;</TD></TR></TBODY></TABLE><HR><FONT size=1><P align=right>netshell 2.3 user account mail generated on " + DateAndTime.Now.ToLongDateString().ToLower() + " " + DateAndTime.Now.ToLongTimeString().ToLower() + " for " + TextBoxLogin.Text.ToLower() + " </FONT></P></BODY></HTML>";

                            m_mail.IsBodyHtml = true;
                            m_mail.Body = gbody;
                            m_mail.Priority = MailPriority.High;
                            m_mail.Subject = "NETSHELL 2.3 USER ACCOUNT!";
                            // The SMTP host, port and credentials come from the
                            // system.net/mailSettings section of the web.config at this
                            // application's path, not from hard-coded values.
                            Configuration config = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration(System.Web.HttpContext.Current.Request.ApplicationPath);
                            MailSettingsSectionGroup mailSettings = (MailSettingsSectionGroup)config.GetSectionGroup("system.net/mailSettings");
                            s_mail.Host = mailSettings.Smtp.Network.Host;
                            s_mail.Port = mailSettings.Smtp.Network.Port;
                            System.Net.NetworkCredential sCredentials = new System.Net.NetworkCredential(mailSettings.Smtp.Network.UserName, mailSettings.Smtp.Network.Password);
                            // Explicit credentials are used only when both the user name and the
                            // password are non-blank after trimming; otherwise the process's
                            // default credentials are used. The non-short-circuit & evaluates both
                            // checks.
                            if ((mailSettings.Smtp.Network.UserName.Trim().Length > 0 & mailSettings.Smtp.Network.Password.Trim().Length > 0))
                            {
                                s_mail.Credentials = sCredentials;
                            }
                            else
                            {
                                s_mail.Credentials = (System.Net.ICredentialsByHost)System.Net.CredentialCache.DefaultCredentials;
                            }
                            // The account has already been saved by set_account at this point, so
                            // a send failure goes to the error page with the account still
                            // created.
                            s_mail.Send(m_mail);
                            m_mail.Dispose();
                            s_mail.Dispose();
                        }

                       // This redirect also ends in a ThreadAbortException, which the first line
                       // of the catch below turns into Response.End.
                       Response.Redirect("profile_manager.aspx");
                    }
                    else
                    {
                        // For an existing login the dataset is left unchanged and nothing is sent
                        // to the service.
                        Label_message.Text = "user '" + this.TextBoxLogin.Text + "' is already exites";
                    }

                }
            }
            catch (Exception ex)
            {
                // Same handling as in Page_Load: aborts from a redirect end the response, and
                // every other exception is reported through error.aspx with the page URL.
                if (ex is System.Threading.ThreadAbortException) Response.End();
                ProjectData.SetProjectError(ex);
                this.Response.Redirect("error.aspx?description=" + Server.UrlEncode(Information.Err().Description) + "&url=" + Server.UrlEncode(Request.Url.ToString()));
                ProjectData.ClearProjectError();
            }
        }
    }
}
