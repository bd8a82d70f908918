using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using solroRio.AjaxControls;

namespace ajaxsample.demo.AjaxControls
{
	public class TextBoxSample : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblCharacters;
		protected System.Web.UI.WebControls.Label lblCapital;
		protected System.Web.UI.WebControls.Label lblSpace;
		protected System.Web.UI.WebControls.TextBox TextBoxData;
		protected System.Web.UI.WebControls.TextBox txtDisplay;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;

		// Use Page_Load to bind client event to call back javasript code generated
		// by calling GetCallbackMethod
		private void Page_Load(object sender, System.EventArgs e)
		{
			this.TextBoxData.Attributes.Add("onkeyup", "javascript:" + GetCallbackMethod(CallbackPanel1, "TextBoxData"));
		}

		// Use GetCallbackMethod to generate client javascript to the client rendering time

		// On return, the javascript code has a format similar to below
		// DoAjaxCallback('CallbackPanel1', 'TextBoxData');
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// Javascript function accepts 2 arguments.
			// The 2nd one is 'argument'.
			string arg = "'" + argument + "'";
			// client id will be pass through the 1st argument
			// because we can involve multiple callback panel in one page.
			string clientid = "'" + callbackpanel.ClientID + "'";
			return "DoAjaxCallback(" + clientid + ", " + arg + ");";
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.CallbackPanel1.Request += new RequestEventHandler(CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

        // The Request event is fired whenever a callback is requested from client
        private void CallbackPanel1_Request(object sender, RequestEventArgs e)
        {
            if (e.Argument == "TextBoxData")
            {
                string content = this.TextBoxData.Text;
                this.txtDisplay.Text = content;
                this.UpdateStatistics(content);
            }
        }

        private void UpdateStatistics(string data)
        {
            int totalUpper = 0;
            int totalWhiteSpace = 0;
            foreach (char c in data)
            {
                if (Char.IsUpper(c))
                {
                    totalUpper++;
                }
                else if (Char.IsWhiteSpace(c))
                {
                    totalWhiteSpace++;
                }
            }
            this.lblCharacters.Text = data.Length.ToString();
            this.lblCapital.Text = totalUpper.ToString();
            this.lblSpace.Text = totalWhiteSpace.ToString();
        }
	}
}
