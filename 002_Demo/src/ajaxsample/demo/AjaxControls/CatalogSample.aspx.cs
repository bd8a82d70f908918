/*
 * Drives a two-level car catalog from two list boxes through one callback panel: a click on the
 * series list sends "Series" and a click on the model list sends "Model". The Request handler
 * rebuilds the model list for the selected series and picks a model. UpdateCatalog then maps the
 * series and model values to a description for lblModelName and an image path for Image1. The two
 * methods share no table, so the model values added in UpdateModelList must match the strings
 * compared in UpdateCatalog exactly.
 */
namespace ajaxsample.demo.AjaxControls
{
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using solroRio.AjaxControls;
	using System.Web.UI.HtmlControls;

	public class CatalogSample : System.Web.UI.Page
	{
		protected CallbackPanel CallbackPanel1;
		protected System.Web.UI.WebControls.Label lblModelName;
		protected System.Web.UI.WebControls.ListBox listSeries;
		protected System.Web.UI.WebControls.ListBox listModel;
		protected System.Web.UI.WebControls.Image Image1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// The click handlers are attached only on the first request; postbacks do not add them
			// again here.
			if (!Page.IsPostBack)
			{
				listSeries.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"Series"));
				listModel.Attributes.Add("onclick","javascript:"+this.GetCallbackMethod(this.CallbackPanel1,"Model"));
			}
		}

		// Helper function so we don't have to write the paramaters every time
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			// Builds a call such as DoAjaxCallback('CallbackPanel1', 'Series'); for a panel with
			// that ClientID. Both values go between single quotes unescaped, so neither may
			// contain one.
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
			// Any argument other than Series or Model leaves the lists, label and image as they
			// were.
			if (e.Argument=="Series")
			{
				// Update Model list
				UpdateModelList(false);
				// Select the first item
				listModel.SelectedIndex=0;
				// Update Catalog
				UpdateCatalog();
			}
			else if(e.Argument=="Model")
			{
				// Maintain the current selection (saveselection=true)
				UpdateModelList(true);
				// Update catalog
				UpdateCatalog();
			}
		}
		/// <summary>
		/// Starts from the base image folder, appends the series folder and then the model's file
		/// name. For example, series SeriesX5 with model X5 gives description X5 and a path ending
		/// SeriesX5/X5.bmp. An unknown series leaves the description empty and the path at the base
		/// folder. A known series with an unmatched model leaves the description empty and the path
		/// ending at the series folder.
		/// </summary>
		private void UpdateCatalog()
		{
			// SelectedValue is an empty string when nothing is selected, and that falls through
			// every branch below.
			string ser=listSeries.SelectedValue;
			string mod=listModel.SelectedValue;

			string modeldesc="";
			string imageurl="images/bmw/";
			
			// Z4
			if(ser=="SeriesZ4")
			{
				imageurl+="SeriesZ4/";
				// The list value Z4_Coupe has no accent, while the image file name Z4_Coupé.bmp
				// does, so the value and the file name differ here.
				if(mod=="Z4_Coupe")
				{
					modeldesc="Z4 Coupé";
					imageurl+="Z4_Coupé.bmp";
				}
				else if(mod=="Z4_Roadster")
				{
					modeldesc="Z4 Roadster";
					imageurl+="Z4_Roadster.bmp";
				}
				else if(mod=="Z4_Roadster_Individual")
				{
					modeldesc="Z4 Roadster Individual";
					imageurl+="Z4_Roadster_Individual.bmp";
				}
			}
			// X5
			else if(ser=="SeriesX5")
			{
				imageurl+="SeriesX5/";
				if(mod=="BMW_Individual_X5")
				{
					modeldesc="BMW Individual X5";
					imageurl+="BMW_Individual_X5.bmp";
				}
				else if(mod=="Security_vehicle")
				{
					modeldesc="Security vehicle";
					imageurl+="Security_vehicle.bmp";
				}
				else if(mod=="X5")
				{
					modeldesc="X5";
					imageurl+="X5.bmp";
				}
			}
			// M
			else if(ser=="SeriesM")
			{
				imageurl+="SeriesM/";
				if(mod=="M3_Convertible")
				{
					modeldesc="M3 Convertible";
					imageurl+="M3_Convertible.bmp";
				}
				else if(mod=="M3_Coupé")
				{
					modeldesc="M3 Coupé";
					imageurl+="M3_Coupé.bmp";
				}
				else if(mod=="M5_Individual")
				{
					modeldesc="M5 Individual";
					imageurl+="M5_Individual.bmp";
				}
				else if(mod=="M6")
				{
					modeldesc="M6";
					imageurl+="M6.bmp";
				}
				else if(mod=="M6_Individual")
				{
					modeldesc="M6 Individual";
					imageurl+="M6_Individual.bmp";
				}
				else if(mod=="Z4_M_Coupé")
				{
					modeldesc="Z4 M Coupé";
					imageurl+="Z4_M_Coupé.bmp";
				}
				else if(mod=="Z4_M_Roadster")
				{
					modeldesc="Z4 M Roadster";
					imageurl+="Z4_M_Roadster.bmp";
				}
			}
			// 7
			else if(ser=="Series7")
			{
				// Security_vehicle and Sedan are also model values in other series; the series
				// folder appended first keeps their image paths apart.
				imageurl+="Series7/";
				if(mod=="BMW_Individual_7_Series_Sedan")
				{
					modeldesc="Individual Sedan";
					imageurl+="BMW_Individual_7_Series_Sedan.bmp";
				}
				else if(mod=="Security_vehicle")
				{
					modeldesc="Security Vehicle";
					imageurl+="Security_vehicle.bmp";
				}
				else if(mod=="Sedan")
				{
					modeldesc="Sedan";
					imageurl+="Sedan.bmp";
				}
			}
			// 6
			else if(ser=="Series6")
			{
				imageurl+="Series6/";
				if(mod=="BMW_Individual_6_Series_Convertible")
				{
					modeldesc="BMW Individual 6 Series Convertible";
					imageurl+="BMW_Individual_6_Series_Convertible.bmp";
				}
				else if(mod=="BMW_Individual_6_Series_Coupé")
				{
					modeldesc="BMW Individual 6 Series Coupé";
					imageurl+="BMW_Individual_6_Series_Coupé.bmp";
				}
				else if(mod=="Convertible")
				{
					modeldesc="Convertible";
					imageurl+="Convertible.bmp";
				}
				else if(mod=="Coupé")
				{
					modeldesc="Coupé";
					imageurl+="Coupé.bmp";
				}
			}
			// 5
			else if(ser=="Series5")
			{
				imageurl+="Series5/";
				if(mod=="BMW_Individual_5_Series_Sedan")
				{
					modeldesc="BMW Individual 5 Series Sedan";
					imageurl+="BMW_Individual_5_Series_Sedan.bmp";
				}
				else if(mod=="BMW_Individual_5_Series_Touring")
				{
					modeldesc="BMW Individual 5 Series Touring";
					imageurl+="BMW_Individual_5_Series_Touring.bmp";
				}
				else if(mod=="Sedan")
				{
					modeldesc="Sedan";
					imageurl+="Sedan.bmp";
				}
				else if(mod=="Touring")
				{
					modeldesc="Touring";
					imageurl+="Touring.bmp";
				}
			}
				// 3
			else if(ser=="Series3")
			{
				imageurl+="Series3/";
				// These keys must equal, character for character, the values added for Series3 in
				// UpdateModelList, including the one with a space after _3_.
				if(mod=="BMW_convertible")
				{
					modeldesc="BMW convertible";
					imageurl+="BMW_convertible.bmp";
				}
				else if(mod=="BMW_coupe")
				{
					modeldesc="BMW coupe";
					imageurl+="BMW_coupe.bmp";
				}
				else if(mod=="BMW_coupe_2006")
				{
					modeldesc="BMW coupe 2006";
					imageurl+="BMW_coupe_2006.bmp";
				}
				else if(mod=="BMW_Individual_3_ Series_Touring")
				{
					modeldesc="BMW Individual 3 Series_Touring";
					imageurl+="BMW_Individual_3_ Series_Touring.bmp";
				}
				else if(mod=="BMW_Individual_3_Series_Convertible")
				{
					modeldesc="BMW Individual 3 Series Convertible";
					imageurl+="BMW_Individual_3_Series_Convertible.bmp";
				}
				else if(mod=="BMW_Individual_3_Series_Coupé")
				{
					modeldesc="BMW Individual 3 Series Coupé";
					imageurl+="BMW_Individual_3_Series_Coupé.bmp";
				}
				else if(mod=="BMW_individual_3_series_sedan")
				{
					modeldesc="BMW individual 3 series_sedan";
					imageurl+="BMW_individual_3_series_sedan.bmp";
				}
				else if(mod=="BMW_sedan")
				{
					modeldesc="BMW sedan";
					imageurl+="BMW_sedan.bmp";
				}
			}

			// Both outputs are written even when nothing matched, which clears the label and
			// points the image at a folder path.
			lblModelName.Text=modeldesc;
			Image1.ImageUrl=imageurl;
		}
		// Load Model list items depending on the Series
		private void UpdateModelList(bool saveselection)
		{
			// Clears the Model selection
			listModel.ClearSelection();

			// Each known series clears the items and refills them with display text and a value
			// that UpdateCatalog recognises. An unknown or empty series value matches no case and
			// leaves the existing items in place, though the selection was already cleared above.
			switch(listSeries.SelectedValue)
			{
				// Z4
				case "SeriesZ4":
					listModel.Items.Clear();
					// Display text and value differ; the value is what UpdateCatalog and the
					// posted form field compare against.
					listModel.Items.Add(new ListItem("Z4 Coupé","Z4_Coupe"));
					listModel.Items.Add(new ListItem("Z4 Roadster","Z4_Roadster"));
					listModel.Items.Add(new ListItem("Z4 Roadster Individual","Z4_Roadster_Individual"));
					break;
				// X5
				case "SeriesX5":
					listModel.Items.Clear();
					listModel.Items.Add(new ListItem("BMW Individual X5","BMW_Individual_X5"));
					listModel.Items.Add(new ListItem("Security vehicle","Security_vehicle"));
					listModel.Items.Add(new ListItem("X5","X5"));
					break;
				// M
				case "SeriesM":
					listModel.Items.Clear();
					listModel.Items.Add(new ListItem("M3 Convertible","M3_Convertible"));
					listModel.Items.Add(new ListItem("M3 Coupé","M3_Coupé"));							
					listModel.Items.Add(new ListItem("M5 Individual","M5_Individual"));
					listModel.Items.Add(new ListItem("M6","M6"));
					listModel.Items.Add(new ListItem("M6 Individual","M6_Individual"));
					listModel.Items.Add(new ListItem("Z4 M Coupé","Z4_M_Coupé"));
					listModel.Items.Add(new ListItem("Z4 M Roadster","Z4_M_Roadster"));
					break;
				// 7
				case "Series7":
					listModel.Items.Clear();
					listModel.Items.Add(new ListItem("Individual Sedan","BMW_Individual_7_Series_Sedan"));
					listModel.Items.Add(new ListItem("Security vehicle","Security_vehicle"));
					listModel.Items.Add(new ListItem("Sedan","Sedan"));
					break;
				// 6
				case "Series6":
					listModel.Items.Clear();
					listModel.Items.Add(new ListItem("Individual Convertible","BMW_Individual_6_Series_Convertible"));
					listModel.Items.Add(new ListItem("Individual Coupé","BMW_Individual_6_Series_Coupé"));
					listModel.Items.Add(new ListItem("Convertible","Convertible"));
					listModel.Items.Add(new ListItem("Coupé","Coupé"));
					break;
				// 5
				case "Series5":
					listModel.Items.Clear();
					listModel.Items.Add(new ListItem("Individual Sedan","BMW_Individual_5_Series_Sedan"));
					listModel.Items.Add(new ListItem("Individual Touring","BMW_Individual_5_Series_Touring"));
					listModel.Items.Add(new ListItem("Sedan","Sedan"));
					listModel.Items.Add(new ListItem("Touring","Touring"));
					break;
				// 3
				case "Series3":
					listModel.Items.Clear();
					listModel.Items.Add(new ListItem("Convertible","BMW_convertible"));
					listModel.Items.Add(new ListItem("Coupe","BMW_coupe"));
					listModel.Items.Add(new ListItem("Coupe 2006","BMW_coupe_2006"));
					listModel.Items.Add(new ListItem("Individual Touring","BMW_Individual_3_ Series_Touring"));
					listModel.Items.Add(new ListItem("Individual Convertible","BMW_Individual_3_Series_Convertible"));
					listModel.Items.Add(new ListItem("Individual Coupé","BMW_Individual_3_Series_Coupé"));
					listModel.Items.Add(new ListItem("Individual Sedan","BMW_individual_3_series_sedan"));
					listModel.Items.Add(new ListItem("Sedan","BMW_sedan"));
					break;
					
			}
			// Restores the model the browser posted under the form field listModel, because the
			// rebuild above dropped the selection. Setting a value that is not among the rebuilt
			// items makes the list control throw.
			if(saveselection)
				listModel.SelectedValue=Request.Form["listModel"];
		}
	}
}
