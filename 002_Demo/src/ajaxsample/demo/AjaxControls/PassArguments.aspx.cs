/*
 * Adds two integers sent in a CallbackPanel callback and shows the total in lblStatus. The sum
 * button runs the client function calculate and returns false, so it does not submit the form. The
 * handler expects the argument as "a,b".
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
	/// PassArguments에 대한 요약 설명입니다.
	/// </summary>
	public class PassArguments : System.Web.UI.Page
	{	
		protected System.Web.UI.WebControls.Label lblStatus;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.TextBox TextBox1;
		protected System.Web.UI.WebControls.TextBox TextBox2;
		protected System.Web.UI.WebControls.Button sumButton;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			sumButton.Attributes.Add("onclick","javascript:calculate();return false;");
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
			lblStatus.Text = "Total (A+B) = ";

			// A null or empty argument leaves only the "Total (A+B) = " prefix on the label.
			if (e.Argument!=null &&  e.Argument.Length > 0)
			{
				try
				{
					// For example, "3,4" gives "Total (A+B) = 7". A missing second value or a part
					// that is not an integer throws, and the exception message replaces the label
					// text.
					string[] args = e.Argument.Split(',');
					int a = int.Parse(args[0]);
					int b = int.Parse(args[1]);
					int M = a+b;
					lblStatus.Text += M.ToString();
				}
				catch (Exception ex)
				{
					lblStatus.Text = ex.Message;
				}
			}
		}

	
	}
}
