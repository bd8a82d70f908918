/*
 * Prices a server configuration through AJAX callbacks without a full page reload. On load, each
 * option dropdown gets an onchange script that calls the client function DoAjaxCallback with the
 * CallbackPanel's client ID and a name for the list. The panel's Request event, wired in
 * InitializeComponent, runs CallbackPanel1_Request. That handler reads every dropdown's current
 * selection, sets each matching price label and writes the summed monthly total into both total
 * labels. It ignores the argument and recomputes everything on each call, so the order in which
 * lists change does not matter.
 */
namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Data.SqlClient;

	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.WebControls.WebParts;

	using solroRio.AjaxControls;

	public class WebServerConfigurator : System.Web.UI.Page
	{
		protected DropDownList listProcessor;
		protected Label lblProcessor;
		protected DropDownList Dropdownlist2;
		protected Label Label2;
		protected Label lblTitle;
		protected Label lblTotalTop;
		protected DropDownList listPriHDD;
		protected DropDownList listSecHDD;
		protected DropDownList listMemory;
		protected DropDownList listController;
		protected DropDownList listIP;
		protected DropDownList listBandwidth;
		protected DropDownList listPort;
		protected Label lblPriHDD;
		protected Label lblSecHDD;
		protected Label lblMemory;
		protected Label lblController;
		protected Label lblIP;
		protected Label lblBandwidth;
		protected Label lblPort;
		protected Label lblTotalBottom;
		protected CallbackPanel CallbackPanel1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// The argument passed with each callback names the list that changed, but the server
			// handler recomputes from all lists regardless.
			listProcessor.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"Processor"));
			listPriHDD.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"PriHDD"));
			listSecHDD.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"SecHDD"));
			listMemory.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"Memory"));
			listController.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"Controller"));
			listIP.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"IP"));
			listBandwidth.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"Bandwidth"));
			listPort.Attributes.Add("onchange","javascript:"+GetCallbackMethod(CallbackPanel1,"Port"));
		}

		/// <summary>
		/// Quotes both values in single quotes with no escaping, so argument must not contain a
		/// quote; e.g. "Memory" with ClientID "CallbackPanel1" gives
		/// DoAjaxCallback('CallbackPanel1', 'Memory');.
		/// </summary>
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			string arg = "'"+argument+"'";
			string callbackPanelClientID = "'"+callbackpanel.ClientID+"'";
			return "DoAjaxCallback("+callbackPanelClientID+", "+arg+");";
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			// InitializeComponent runs before base.OnInit so the Load and Request handlers are
			// attached before those events can fire.
			base.OnInit(e);
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.CallbackPanel1.Request += new solroRio.AjaxControls.RequestEventHandler(this.CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void CallbackPanel1_Request(object sender, solroRio.AjaxControls.RequestEventArgs e)
		{
			// The total starts at zero and only paid upgrades add to it; each base option only
			// blanks its label.
			int finalCost = 0;

			// A selected value matching no case leaves the label unchanged and adds nothing to the
			// total.
			switch(listProcessor.SelectedValue)
			{
				case "SC24":
					lblProcessor.Text = "$119";
					finalCost = finalCost + 119;
					break;

				case "SS24":
					lblProcessor.Text = "$129";
					finalCost = finalCost + 129;
					break;

				case "SS28":
					lblProcessor.Text = "$139";
					finalCost = finalCost + 139;
					break;

				case "SS32":
					lblProcessor.Text = "$149";
					finalCost = finalCost + 149;
					break;

				case "SS34":
					lblProcessor.Text = "$159";
					finalCost = finalCost + 159;
					break;

				case "SM950D":
					lblProcessor.Text = "$199";
					finalCost = finalCost + 199;
					break;
			}
			switch(listPriHDD.SelectedValue)
			{
				case "80_GB":
					// Blanking the label replaces any price left from an earlier, paid choice.
					lblPriHDD.Text = "";
					break;

				case "120_GB":
					lblPriHDD.Text = "$20";
					finalCost = finalCost + 20;
					break;

				case "200_GB":
					lblPriHDD.Text = "$30";
					finalCost = finalCost + 30;
					break;
			}
			switch(listSecHDD.SelectedValue)
			{
				case "None":
					lblSecHDD.Text = "";
					break;

				case "40_GB":
					lblSecHDD.Text = "$30";
					finalCost = finalCost + 30;
					break;

				case "80_GB":
					lblSecHDD.Text = "$40";
					finalCost = finalCost + 40;
					break;

				case "120_GB":
					lblSecHDD.Text = "$50";
					finalCost = finalCost + 50;
					break;

				case "200_GB":
					lblSecHDD.Text = "$60";
					finalCost = finalCost + 60;
					break;
			}
			switch(listMemory.SelectedValue)
			{
				// The case strings contain spaces after the underscores and must match the
				// dropdown's item values exactly.
				case "1024_ MB_ RAM":
					lblMemory.Text = "";
					break;

				case "2048_ MB_ RAM":
					lblMemory.Text = "$40";
					finalCost = finalCost + 40;
					break;
			}

			switch(listController.SelectedValue)
			{
				case "IDE":
					lblController.Text = "";
					break;

				case "IDE_RAID_1":
					lblController.Text = "$30";
					finalCost = finalCost + 30;
					break;
			}

			switch(listIP.SelectedValue)
			{
				case "5_IP":
					lblIP.Text = "";
					break;

				case "13_IP":
					lblIP.Text = "$8";
					finalCost = finalCost + 8;
					break;

				case "29_IP":
					lblIP.Text = "$24";
					finalCost = finalCost + 24;
					break;

				case "61_IP":
					lblIP.Text = "$56";
					finalCost = finalCost + 56;
					break;
			}

			switch(listBandwidth.SelectedValue)
			{
				case "1500_GB":
					lblBandwidth.Text = "";
					break;

				case "2500_GB":
					lblBandwidth.Text = "$250";
					finalCost = finalCost + 250;
					break;
			}

			switch(listPort.SelectedValue)
			{
				case "10_Mbps":
					lblPort.Text = "";
					break;

				case "100_Mbps":
					lblPort.Text = "$10";
					finalCost = finalCost + 10;
					break;
			}

			// E.g. SS28 ($139) + 120_GB primary ($20) + 2048 MB memory ($40) + 100_Mbps port
			// ($10), all else base, gives "Total : $209 / month" and "$209".
			lblTotalTop.Text = string.Format("Total : ${0} / month",finalCost);
			lblTotalBottom.Text = string.Format("${0}",finalCost);

		}
	}
}
