/*
 * Lists the selected items of a list box through a CallbackPanel callback that the list's onchange
 * starts with the argument "ListBox1". The handler joins the selected texts into lblStatus, or
 * shows a prompt when nothing is selected.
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
	/// ListBoxSample에 대한 요약 설명입니다.
	/// </summary>
	public class ListBoxSample : System.Web.UI.Page
	{
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.ListBox ListBox1;
		protected System.Web.UI.WebControls.Label lblStatus;

		private void Page_Load(object sender, System.EventArgs e)
		{
			ListBox1.Attributes.Add("onchange","javascript:" + GetCallbackMethod(CallbackPanel1, "ListBox1"));
		}
	
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// Quotes both values, producing DoAjaxCallback('CallbackPanel1', 'ListBox1'); for this
			// page's list.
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
			if (e.Argument == "ListBox1")
			{
				string strSelected = "";
				foreach (ListItem item in ListBox1.Items)
				{
					if (item.Selected)
					{
						// Each selected text gets a leading space and a trailing comma, so items A
						// and B give " A, B,".
						strSelected += " " + item.Text +",";
					}
				}
				// With no selection the string stays empty, so the prompt is shown and the method
				// returns early.
				if (strSelected == "") 
				{
					lblStatus.Text = "Select from listbox.";
					return;
				}
				lblStatus.Text = "Selected items : " + strSelected; 
			}
		}
		
	}
}
