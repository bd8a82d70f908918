/*
 * Wires four kinds of button to one callback panel. Each click sends the button's own name as the
 * argument, and the panel's Request handler writes which button was clicked into lblStatus.
 */
namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.HtmlControls;
	using System.Web.UI.WebControls;
	using solroRio.AjaxControls;

	public class ButtonSample : System.Web.UI.Page
	{
		protected CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.LinkButton LinkButton1;
		protected System.Web.UI.WebControls.ImageButton ImageButton1;
		protected System.Web.UI.HtmlControls.HtmlInputButton InputButton1;
		protected System.Web.UI.WebControls.Button SubmitButton1;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.PlaceHolder PlaceHolder1;

		protected override void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent()
		{    
			this.CallbackPanel1.Request += new RequestEventHandler(CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			InputButton1.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"InputButton1"));
			// The trailing return false; cancels the control's normal postback, so only the
			// callback runs. InputButton1 above gets the call without it.
			SubmitButton1.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"SubmitButton1")+"return false;");
			ImageButton1.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"ImageButton1")+"return false;");
			LinkButton1.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"LinkButton1")+"return false;");
				
		}

		// Helper function so we don't have to write the paramaters every time
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// Argument and ClientID go between single quotes without escaping, so neither may
			// contain one. A panel with ClientID CallbackPanel1 and argument "LinkButton1" gives
			// DoAjaxCallback('CallbackPanel1', 'LinkButton1');.
			string arg="'"+argument+"'";
			string targ="'"+callbackpanel.ClientID+"'";
			return "DoAjaxCallback("+targ+", "+arg+");";
		}

		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			// Cases must match the strings passed to GetCallbackMethod; any other argument leaves
			// lblStatus unchanged.
			switch(e.Argument)
			{
				case "InputButton1":
					lblStatus.Text="Clicked InputButton1";break;
				case "SubmitButton1":
					lblStatus.Text="Clicked SubmitButton1";break;
				case "ImageButton1":
					lblStatus.Text="Clicked ImageButton1";break;
				case "LinkButton1":
					lblStatus.Text="Clicked LinkButton1";break;
			}
		}
	}
}
