/*
 * Fills two grids with random index figures, once on the first load and again each time a callback
 * panel raises Request: the first panel refreshes DataGrid1 and the second refreshes DataGrid2.
 * Each refresh builds a new table and binds it. It then rewrites the third cell of every bound row
 * as a signed percentage.
 */
namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using solroRio.AjaxControls;
	
	public class AutoUpdate : System.Web.UI.Page
	{
		protected CallbackPanel CallbackPanel2;
		protected System.Web.UI.WebControls.DataGrid DataGrid1;
		protected System.Web.UI.WebControls.DataGrid DataGrid2;
		protected CallbackPanel CallbackPanel1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!this.Page.IsPostBack)
			{
				LoadNYSE();
				LoadTSE();

			}
		}

		protected override void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent()
		{
			this.CallbackPanel1.Request += new RequestEventHandler(CallbackPanel1_Request);
			this.CallbackPanel2.Request += new RequestEventHandler(CallbackPanel2_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}

		/// <summary>
		/// Random.Next excludes its upper bound. So Value falls in 6000..6999, and a Change of
		/// r.Next(-50,50)/100.0 falls in -0.50..0.49; the Composite row's change can reach 4.99.
		/// </summary>
		private void LoadNYSE()
		{
			DataTable dt = new DataTable();
			dt.Columns.Add("Index",typeof(string));
			dt.Columns.Add("Value",typeof(double));
			dt.Columns.Add("Change",typeof(double));

			Random r = new Random();

			dt.Rows.Add(new object[]{"Composite",r.Next(6000,7000),r.Next(-50,500)/100.0});
			dt.Rows.Add(new object[]{"Energy",r.Next(7000,8000),r.Next(-50,50)/100.0});
			dt.Rows.Add(new object[]{"Financial",r.Next(6000,7000),r.Next(-50,50)/100.0});
			dt.Rows.Add(new object[]{"Health care",r.Next(5000,6000),r.Next(-50,50)/100.0});

			DataGrid1.DataSource=dt;
			DataGrid1.DataBind();
			
		}
		private void LoadTSE()
		{
			DataTable dt = new DataTable();
			dt.Columns.Add("Index",typeof(string));
			dt.Columns.Add("Value",typeof(double));
			dt.Columns.Add("Change",typeof(double));

			Random r = new Random();

			dt.Rows.Add(new object[]{"Composite",r.Next(6000,7000),r.Next(-50,50)/100.0});
			dt.Rows.Add(new object[]{"Energy",r.Next(7000,8000),r.Next(-50,50)/100.0});
			dt.Rows.Add(new object[]{"Financial",r.Next(6000,9000),r.Next(-50,50)/100.0});
			dt.Rows.Add(new object[]{"Health care",r.Next(5000,6000),r.Next(-50,50)/100.0});

			DataGrid2.DataSource=dt;
			DataGrid2.DataBind();
			
		}

		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			// The grid is rebound with new numbers before formatting, so the cells parsed below
			// hold the raw Change values that the bind just wrote.
			this.LoadNYSE();
			double d;
			string sign;
			foreach(DataGridItem dgi in DataGrid1.Items)
			{
				d=Double.Parse(dgi.Cells[2].Text);
				sign="";
				// Only non-negative values get a prefix, because negative ones already carry a
				// minus sign. "P" multiplies by 100, so 0.25 shows as +25.00 % in a
				// culture-dependent form.
				if(d>=0)sign="+";
				dgi.Cells[2].Text=sign+d.ToString("P");
			}
			
		}
		private void CallbackPanel2_Request(object sender, RequestEventArgs e)
		{
			this.LoadTSE();
			double d;
			string sign;
			foreach(DataGridItem dgi in DataGrid2.Items)
			{
				d=Double.Parse(dgi.Cells[2].Text);
				sign="";
				if(d>=0)sign="+";
				dgi.Cells[2].Text=sign+d.ToString("P");
			}
		}
	}
}
