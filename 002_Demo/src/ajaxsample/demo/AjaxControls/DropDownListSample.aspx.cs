/*
 * Reports the item picked in a drop-down list through a CallbackPanel callback. Page_Load makes
 * the list's onchange call DoAjaxCallback with "DropDownList1". For that argument,
 * CallbackPanel1_Request writes the chosen item into lblStatus.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using solroRio.AjaxControls;

namespace ajaxsample.demo.AjaxControls
{
	/// <summary>
	/// DropDownListSample에 대한 요약 설명입니다.
	/// </summary>
	public class DropDownListSample : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.DropDownList DropDownList1;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// The handler is attached on every load, so the list keeps it after each callback.
			DropDownList1.Attributes.Add("onchange","javascript:" + GetCallbackMethod(CallbackPanel1, "DropDownList1"));
		}
	
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// Wraps both values in single quotes, for example DoAjaxCallback('CallbackPanel1',
			// 'DropDownList1');.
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
			this.CallbackPanel1.Request +=new solroRio.AjaxControls.RequestEventHandler (CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void CallbackPanel1_Request(object sender, solroRio.AjaxControls.RequestEventArgs e)
		{

			if (e.Argument == "DropDownList1")
			{
				// Any value other than Item1 to Item4 leaves lblStatus unchanged.
				switch (this.DropDownList1.SelectedValue)
				{
					case "Item1":
						lblStatus.Text = "Selected Item 1";
						break;
					case "Item2":
						lblStatus.Text = "Selected Item 2";
						break;
					case "Item3":
						lblStatus.Text = "Selected Item 3";
						break;
					case "Item4":
						lblStatus.Text = "Selected Item 4";
						break;
				}
			}
		}//end function
		
	}
}
