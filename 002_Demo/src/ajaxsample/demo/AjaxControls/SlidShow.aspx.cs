/*
 * Steps an image through five pictures, benz0.jpg to benz4.jpg, using a hidden field that carries
 * the current index between requests. Each panel callback advances the index and wraps from 4 back
 * to 0. The start/pause button reads its own image URL to know its state, swaps that icon and sets
 * the panel's AutoCallbackSpan to 2000 or 0. The first and last buttons jump straight to index 0
 * or 4.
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
	public class SlidShow : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Image Image1;
		protected System.Web.UI.WebControls.ImageButton imgButtonFirst;
		protected System.Web.UI.WebControls.ImageButton imgButtonLast;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenImageIndex;
		protected System.Web.UI.WebControls.ImageButton imgButtonStartPause;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;

		private void Page_Load(object sender, System.EventArgs e)
		{
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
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
			this.imgButtonStartPause.Click += new ImageClickEventHandler(imgButtonStartPause_Click);
			this.imgButtonFirst.Click += new ImageClickEventHandler(imgButtonFirst_Click);
			this.imgButtonLast.Click += new ImageClickEventHandler(imgButtonLast_Click);
			this.CallbackPanel1.Request += new RequestEventHandler(CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			// int.Parse throws if the hidden field is empty or not numeric. Example: "3" becomes 4
			// and shows benz4.jpg, while "4" becomes 5 and wraps to benz0.jpg.
			int curIndex = int.Parse(hiddenImageIndex.Value) + 1;
			if (curIndex > 4)
			{
				hiddenImageIndex.Value = "0";
				Image1.ImageUrl = "images/benz/benz0.jpg";
			}
			else
			{
				Image1.ImageUrl = String.Format("images/benz/benz{0}.jpg", curIndex);
				hiddenImageIndex.Value = curIndex.ToString();
			}
		}

		private void imgButtonStartPause_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			// The button's image URL is the only record of the state, so a URL ending in start.gif
			// means paused.
			if (imgButtonStartPause.ImageUrl.EndsWith("start.gif"))
			{
				imgButtonStartPause.Attributes["title"] = "Pause";
				imgButtonStartPause.ImageUrl = "images/benz/pause.gif";
				CallbackPanel1.AutoCallbackSpan = 2000;

			}
			else
			{
				imgButtonStartPause.Attributes["title"] = "Start";
				imgButtonStartPause.ImageUrl = "images/benz/start.gif";
				CallbackPanel1.AutoCallbackSpan = 0;
				// Re-shows the image at the stored index so the picture matches the hidden field.
				Image1.ImageUrl = string.Format("images/benz/benz{0}.jpg", hiddenImageIndex.Value);
			}
		}

		private void imgButtonFirst_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			Image1.ImageUrl = "images/benz/benz0.jpg";
			// Keeps the hidden field in step with the image, so the next callback advances from 0
			// to 1.
			hiddenImageIndex.Value = "0";
		}

		private void imgButtonLast_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			Image1.ImageUrl = "images/benz/benz4.jpg";
			hiddenImageIndex.Value = "4";
		}
	}
}
