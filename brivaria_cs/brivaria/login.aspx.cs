/*
 * Runs the login form. Page_Load copies an optional "message" query-string value into Label1 as
 * encoded text. ButtonLogin_Click checks the typed credentials through
 * module_global.service.is_valid_user. On success it keeps the user name and password in
 * module_global and hands off to forms authentication. On failure it shows a message, and any
 * exception sends the browser to error.aspx. The forgot-password link just redirects.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.Security;
using service.netshell;
using service.netshell.functions;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace brivaria
{
	public partial class login : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.Label _Label1;
		private System.Web.UI.WebControls.Label _Label2;
		private SiteFooter _HeaderFooter1;
		private System.Web.UI.WebControls.Label _Label4;
		private System.Web.UI.HtmlControls.HtmlInputText _UserName;
		private System.Web.UI.WebControls.Label _Label3;
		private System.Web.UI.HtmlControls.HtmlInputPassword _UserPass;
		private System.Web.UI.WebControls.LinkButton _Forgot_Password;
		private System.Web.UI.WebControls.Button _ButtonLogin;
		private System.Web.UI.HtmlControls.HtmlForm _Form1;
		private System.Web.UI.WebControls.Panel _Panel_Login;
		private System.Web.UI.WebControls.Panel _Panel_SiteFooter;

		/// <summary>
		/// Both handlers are attached here, so Page_Init and Page_Load run on every request to this
		/// page.
		/// </summary>
		public login()
		{
			this.Init += new System.EventHandler(Page_Init);
			this.Load += new System.EventHandler(Page_Load);
		}

		protected virtual System.Web.UI.WebControls.Label Label1
		{
			get { return _Label1; }
			set { _Label1 = value; }
		}

		protected virtual System.Web.UI.WebControls.Label Label2
		{
			get { return _Label2; }
			set { _Label2 = value; }
		}

		protected virtual SiteFooter HeaderFooter1
		{
			get { return _HeaderFooter1; }
			set { _HeaderFooter1 = value; }
		}

		protected virtual System.Web.UI.WebControls.Label Label4
		{
			get { return _Label4; }
			set { _Label4 = value; }
		}

		protected virtual System.Web.UI.HtmlControls.HtmlInputText UserName
		{
			get { return _UserName; }
			set { _UserName = value; }
		}

		protected virtual System.Web.UI.WebControls.Label Label3
		{
			get { return _Label3; }
			set { _Label3 = value; }
		}

		protected virtual System.Web.UI.HtmlControls.HtmlInputPassword UserPass
		{
			get { return _UserPass; }
			set { _UserPass = value; }
		}

		protected virtual System.Web.UI.WebControls.LinkButton Forgot_Password
		{
			get { return _Forgot_Password; }
			set
			{
				// Unhooking from the old control before assigning moves the Click subscription to
				// the new control rather than leaving it on both. A fresh delegate can remove the
				// earlier one because delegates compare equal by target and method.
				System.EventHandler handler = new System.EventHandler(Forgot_Password_Click);
				if (_Forgot_Password != null)
				{
					_Forgot_Password.Click -= handler;
				}
				_Forgot_Password = value;
				if (_Forgot_Password != null)
				{
					_Forgot_Password.Click += handler;
				}
			}
		}

		protected virtual System.Web.UI.WebControls.Button ButtonLogin
		{
			get { return _ButtonLogin; }
			set
			{
				// Same pattern as Forgot_Password: reassigning the button moves ButtonLogin_Click
				// to the new control.
				System.EventHandler handler = new System.EventHandler(ButtonLogin_Click);
				if (_ButtonLogin != null)
				{
					_ButtonLogin.Click -= handler;
				}
				_ButtonLogin = value;
				if (_ButtonLogin != null)
				{
					_ButtonLogin.Click += handler;
				}
			}
		}

		protected virtual System.Web.UI.HtmlControls.HtmlForm Form1
		{
			get { return _Form1; }
			set { _Form1 = value; }
		}

		protected virtual System.Web.UI.WebControls.Panel Panel_Login
		{
			get { return _Panel_Login; }
			set { _Panel_Login = value; }
		}

		protected virtual System.Web.UI.WebControls.Panel Panel_SiteFooter
		{
			get { return _Panel_SiteFooter; }
			set { _Panel_SiteFooter = value; }
		}

		#region Web Form Designer generated code
		private void InitializeComponent()
		{

		}
		#endregion

        private void Page_Init(System.Object sender, System.EventArgs e)
		{
            InitializeComponent();
        }

        //!  login page.

        /*!
        Show a message passed in the query string.
        \param sender The sender.
        \param e Event description.
        */
        private void Page_Load(System.Object sender, System.EventArgs e)
		{
            // When the "message" key is absent, Label1 keeps its markup value.
            if (!Information.IsNothing(Request.QueryString["message"]))
            {
                // Only the query-string text is encoded. The center tags stay as real markup,
                // while anything in the message shows literally.
                Label1.Text = "<center>" + HttpUtility.HtmlEncode(Request.QueryString["message"]) + "</center>";
            }


        }

        //!  ButtonLogin_Click

        /*!
        Check for login.
        \param sender The sender.
        \param e Event description.
        */
        private void ButtonLogin_Click(Object sender, System.EventArgs e)
		{
            // Resetting the VB Err state first means Err().Description in the catch comes from
            // this attempt.
            ProjectData.ClearProjectError();
            try
            {
                // The third argument is the encrypted user name with netsended_key appended. For
                // user "ann", that is encrypt("ann" + netsended_key).
                if (module_global.service.is_valid_user(UserName.Value, UserPass.Value,module_global.encrypt(UserName.Value + module_global.netsended_key)))
                    {
                    module_global.netshell_user = UserName.Value;
                    module_global.netshell_password = UserPass.Value;
                    // The false argument asks for a non-persistent auth cookie. The call then
                    // redirects to the return URL or the configured default page.
                    FormsAuthentication.RedirectFromLoginPage(UserName.Value, false);
                    }
                else {
                    // The module_global credentials are left as they were when the check fails.
                    Label1.Text = "Invalid Credentials: Please try again";
                    }
            }
            catch (Exception ex1)
            {
                ProjectData.SetProjectError(ex1);
                // Both the error description and the current URL are URL-encoded, so characters
                // like "&" or "=" cannot split the error page's query string.
                Response.Redirect("error.aspx?description=" + Server.UrlEncode(Information.Err().Description) + "&url=" + Server.UrlEncode(Request.Url.ToString()));
                ProjectData.ClearProjectError();
            }
		}

        //!  Forgot_Password_Click

        /*!
        Click on Forgot Password.
        \param sender The sender.
        \param e Event description.
        */
       
        private void Forgot_Password_Click(Object sender, System.EventArgs e)
		{
            // No credentials are read or stored before leaving for the forgot-password page.
            Response.Redirect("forgot_password.aspx");
        }
}
}
