/*
 * Shows details for a server model picked in a radio list, filled in by a CallbackPanel callback
 * rather than a page postback. Page_Load gives the list an onclick that calls DoAjaxCallback with
 * the argument "Model". CallbackPanel1_Request answers only that argument: it waits one second,
 * then sets the name label, notes label and image from the selected value.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using solroRio.AjaxControls;

namespace ajaxsample.demo.AjaxControls 
{
	/// <summary>
	/// DisableControls에 대한 요약 설명입니다.
	/// </summary>
	public class DisableControls : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblModelName;
		protected System.Web.UI.WebControls.RadioButtonList rbModel;
		protected System.Web.UI.WebControls.Label lblNotes;
		protected System.Web.UI.WebControls.Image modelImage;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			// The handler is added on every load, callbacks included, so the rendered list always
			// carries it.
			rbModel.Attributes.Add("onclick","javascript:" + GetCallbackMethod(CallbackPanel1, "Model"));
		}

		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// Wraps both values in single quotes, so client ID CallbackPanel1 and argument Model
			// produce DoAjaxCallback('CallbackPanel1', 'Model');.
			string _argument = "'" + argument + "'"; 
			string _clientId = "'" + callbackpanel.ClientID + "'";
			return "DoAjaxCallback(" + _clientId + ", " + _argument + ");";
		}

		#region 웹 디자이너에서 생성한 코드
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: 이 호출은 ASP.NET 웹 폼 디자이너에 필요합니다.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// 디자이너 지원에 필요한 메서드입니다. 
		/// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
		/// </summary>
		private void InitializeComponent()
		{    
			this.CallbackPanel1.Request+=new solroRio.AjaxControls.RequestEventHandler (CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void CallbackPanel1_Request(object sender, solroRio.AjaxControls.RequestEventArgs e)
		{
			if (e.Argument == "Model")
			{
				string modelName="";
				string notes="";
				string imagePath="images/servers/";
				// Holds the response for one second before the panel content is filled in.
				System.Threading.Thread.Sleep(1000);
				// A selected value that matches no case leaves the name and notes empty, and the
				// image URL stays at the bare folder path "images/servers/".
				switch (this.rbModel.SelectedValue)
				{
					case "pedge6800":
						modelName = "Dell Power Edge 6800 ( Tower Server )";
						notes ="Multitasking server for businesses with 50+ employees seeking a 64-bit quad-processor solution.";
						imagePath +="pedge_6800.jpg";
						break;
					case "pedge6850":
						modelName = "Dell Power Edge 6850 ( Rack Server )";
						notes ="Businesses with 50 or more employees seeking quad-processor performance in a rack-optimized chassis.";
						imagePath +="pedge_6850.jpg";
						break;
					case "blade":
						modelName = "Blade Servers";
						notes ="The ultimate in scalable performance, capacity and management.";
						imagePath +="servers_blade.jpg";
						break;
					case "precision690":
						modelName = "Dell Precision 690";
						notes ="Advanced engineering and 3D graphics, heavy technical computing, multi-threaded applications or multi-tasking environments.";
						imagePath +="precn690.jpg";
						break;
				}

				this.lblNotes.Text = notes;
				this.lblModelName.Text = modelName;
				this.modelImage.ImageUrl = imagePath;
			}
		}
	}
}
