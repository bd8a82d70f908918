/*
 * Reports on two check boxes through one callback panel. Each box's click sends its own name as
 * the argument, and the Request handler writes that box's checked or unchecked state into
 * lblStatus.
 */
namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using solroRio.AjaxControls;
	using System.Web.UI.HtmlControls;

	public class CheckBoxSample : System.Web.UI.Page
	{
		protected CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.CheckBox CheckBox2;
		protected System.Web.UI.WebControls.CheckBox CheckBox1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// The handlers are attached on every request, and each box passes its own ID string,
			// which the switch below matches.
			CheckBox1.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(CallbackPanel1,"CheckBox1"));
			CheckBox2.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"CheckBox2"));
		}

		// Helper function so we don't have to write the paramaters every time
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			string arg="'"+argument+"'";
			string targ="'"+callbackpanel.ClientID+"'";
			return "DoAjaxCallback("+targ+", "+arg+");";
		}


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

		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			switch(e.Argument)
			{
				case "CheckBox1":
					// Only the box named in the argument is reported, so the label reflects the
					// last box clicked, not both.
					if (CheckBox1.Checked)
						lblStatus.Text="VB.NET Checked";
					else
						lblStatus.Text="VB.NET UnChecked";
					break;
					
				case "CheckBox2":
					if (CheckBox2.Checked)
						lblStatus.Text="C#.NET Checked";
					else
						lblStatus.Text="C#.NET UnChecked";
					break;
			}
		}
	}
}
