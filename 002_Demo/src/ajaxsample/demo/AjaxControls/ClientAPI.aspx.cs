namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using solroRio.AjaxControls;
	using System.Web.UI.HtmlControls;

	public class ClientAPI : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.TextBox textBox1;
		protected System.Web.UI.WebControls.TextBox textBox2;
		protected System.Web.UI.WebControls.Button sumButton;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Tell the button to use the client-side API to show the contents of the input field
			sumButton.Attributes.Add("onclick","javascript:calculate();return false;");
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
			// Process the done request
			// This function is not really necessary in the sample because we're not using
			// other Controls, only CallbackPanel
			lblStatus.Text="Total (A+B) = ";
			try
			{
				int A=int.Parse(textBox1.Text);
				int B=int.Parse(textBox2.Text);
				int total=A+B;
				lblStatus.Text+=total.ToString();
			}
			catch (Exception ex)
			{
				lblStatus.Text = ex.Message;
			}
		}
	}
}
