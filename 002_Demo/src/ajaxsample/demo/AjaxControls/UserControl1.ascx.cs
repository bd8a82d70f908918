namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Drawing;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using solroRio.AjaxControls;

	public class UserControl1 : System.Web.UI.UserControl
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.CheckBoxList CheckBoxList1;

		private void Page_Load(object sender, System.EventArgs e)
		{
            // Java-Style function call to client

            // Recommend coding sense for Ajax
            this.CheckBoxList1.Attributes.Add("onclick", "javascript:" + 
                GetCallbackMethod(CallbackPanel1, "UpdateStyle"));
		}
		#region Web Form Designer generated code
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
            string arg = "'" + argument + "'";
            string clientid = "'" + callbackpanel.ClientID + "'";
            return "DoAjaxCallback(" + clientid + ", " + arg + ");";
		}

		protected override void OnInit(EventArgs e)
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

		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			if (e.Argument == "UpdateStyle")
			{
				UpdateStyle();
			}
		}

		private void UpdateStyle()
		{
			this.lblStatus.Font.Bold = this.CheckBoxList1.Items[0].Selected;
			this.lblStatus.Font.Italic = this.CheckBoxList1.Items[1].Selected;
			this.lblStatus.Font.Underline = this.CheckBoxList1.Items[2].Selected;
			this.lblStatus.Font.Strikeout = this.CheckBoxList1.Items[3].Selected;
		}
	}
}
