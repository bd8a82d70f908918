/*
 * Ties a check box list to the font of lblStatus. Every click on the list sends "UpdateStyle"
 * through the callback panel, and the handler sets bold, italic, underline and strikeout from the
 * list's first four items.
 */
namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using solroRio.AjaxControls;
	using System.Web.UI.HtmlControls;

	public class CheckBoxListSample : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.CheckBoxList CheckBoxList1;
		protected CallbackPanel CallbackPanel1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			CheckBoxList1.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(CallbackPanel1,"UpdateStyle"));
		}

		// Helper function so we don't have to write the paramaters every time
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// For a panel with ClientID CallbackPanel1 this yields
			// DoAjaxCallback('CallbackPanel1', 'UpdateStyle');.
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
			if(e.Argument=="UpdateStyle")
				this.UpdateStyle();
		}

		private void UpdateStyle()
		{
			// Items are read by position, so the list needs at least four items in the order bold,
			// italic, underline, strikeout; with fewer, the indexer throws.
			lblStatus.Font.Bold=CheckBoxList1.Items[0].Selected;
			lblStatus.Font.Italic=CheckBoxList1.Items[1].Selected;
			lblStatus.Font.Underline=CheckBoxList1.Items[2].Selected;
			lblStatus.Font.Strikeout=CheckBoxList1.Items[3].Selected;
		}

	}
}
