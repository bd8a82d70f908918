using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using solroRio.AjaxControls;

namespace ajaxsample.demo.AjaxControls
{
	public class SaveState : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.TextBox textBox1;
		protected System.Web.UI.WebControls.CheckBox chkSaveState;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenTotal;
		protected System.Web.UI.WebControls.Button sumButton;

		// Use Page_Load to bind client event to call back javasript code generated
		// by calling GetCallbackMethod
		private void Page_Load(object sender, System.EventArgs e)
		{
            this.sumButton.Attributes.Add("onclick", "javascript:" + 
                GetCallbackMethod(CallbackPanel1, "sumButton") + "return false;");
		}

		// Use GetCallbackMethod to generate client javascript to the client rendering time

		// On return, the javascript code has a format similar to below
		// DoAjaxCallback('CallbackPanel1', 'sumButton');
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
			this.chkSaveState.CheckedChanged += new System.EventHandler(this.chkSaveState_CheckedChanged);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		// The Request event is fired whenever a callback is requested from client
		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			try
			{
				int total = 0;
				if (hiddenTotal.Value != null && hiddenTotal.Value.Length > 0)
				{
					total += int.Parse(hiddenTotal.Value);
				}
				if (textBox1.Text != null && textBox1.Text.Length > 0)
				{
					total += int.Parse(textBox1.Text);
                }
                this.lblStatus.Text = "Total = " + total.ToString();
                hiddenTotal.Value = total.ToString();
            }
            catch (Exception ex)
            {
                this.lblStatus.Text = ex.Message;
            }
		}

		private void chkSaveState_CheckedChanged(object sender, System.EventArgs e)
		{
			if (this.chkSaveState.Checked)
			{
                this.CallbackPanel1.SaveState = true;
            }
			else
			{
                this.CallbackPanel1.SaveState = false;
            }
		}
	}
}
