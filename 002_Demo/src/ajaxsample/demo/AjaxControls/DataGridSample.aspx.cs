/*
 * Runs an editable, sortable, paged product grid whose buttons answer through a CallbackPanel
 * callback instead of a normal form post. A product table is built once into the application Cache
 * and bound again on every request. The sort order, page index and edit row travel between
 * requests in hidden fields. After each bind, AddCallbackHandler rewrites the onclick of grid
 * buttons so they call DoAjaxCallback with "itemIndex,controlUniqueID". CallbackPanel1_Request
 * splits that argument, finds the button, reads its CommandName and CommandArgument, changes the
 * hidden state or the table, and binds again.
 */
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using solroRio.AjaxControls;

namespace ajaxsample.demo.AjaxControls 
{
	/// <summary>
	/// DataGridSample에 대한 요약 설명입니다.
	/// </summary>
	public class DataGridSample : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.DataGrid DataGrid1;
		/// <summary>
		/// These hidden fields keep the grid state across callbacks. BindGrid parses the edit and
		/// page values with int.Parse, so they must hold integers on every request; -1 in the edit
		/// field means no row is in edit mode.
		/// </summary>
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenEditRowIndex;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenPageIndex;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenSortExpression;

		protected System.Web.UI.WebControls.Label lblNotes1;
		protected System.Web.UI.WebControls.Label lblNotes2;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			// The table is built only on the first request, and later requests reuse the cached
			// copy so edits and deletes persist. BindGrid runs every time to rebuild the rows and
			// their callback attributes.
			if (!IsPostBack)
			{		
				LoadData();
			}
			BindGrid();
		}

		/// <summary>
		/// Keeps the table in the application Cache under "productlist", which every session
		/// shares. The getter returns null when the entry is absent or has been evicted.
		/// </summary>
		System.Data.DataTable dataTable
		{
			get
			{
				object obj = Cache["productlist"];
				if (obj != null) return (System.Data.DataTable)obj;
				return null;
			}
			set
			{
				Cache.Insert("productlist", value);
			}
		}

		/// <summary>
		/// Replaces the cached table with fresh sample rows. Each UnitPrice literal is a double
		/// that the DataTable converts to the column's decimal type.
		/// </summary>
		private void LoadData()
		{
			dataTable = new DataTable();

			dataTable.Columns.Add("ProductName",typeof(string));
			dataTable.Columns.Add("QuantityPerUnit",typeof(string));
			dataTable.Columns.Add("UnitPrice",typeof(decimal));

			dataTable.Rows.Add (new object[]{"Alice Mutton","20 - 1 kg tins", 39.0000});
			dataTable.Rows.Add (new object[]{"Boston Crab Meat","24 - 4 oz tins", 18.4000});
			dataTable.Rows.Add (new object[]{"Chocolade","10 pkgs.", 12.7500});
			dataTable.Rows.Add (new object[]{"Ipoh Coffee", "16 - 500 g tins", 46.0000});
			dataTable.Rows.Add (new object[]{"Konbu","2 kg box", 6.0000});
			dataTable.Rows.Add (new object[]{"Manjimup Dried Apples","50 - 300 g pkgs.", 53.0000});
			dataTable.Rows.Add (new object[]{"Mascarpone Fabioli","24 - 200 g pkgs.", 32.0000});
			dataTable.Rows.Add (new object[]{"Outback Lager", "24 - 355 ml bottles", 15.0000});
			dataTable.Rows.Add (new object[]{"Perth Pasties","48 pieces", 32.8000});
			dataTable.Rows.Add (new object[]{"Scottish Longbreads","10 boxes x 8 pieces", 12.5000});
			dataTable.Rows.Add (new object[]{"Sir Rodney's Marmalade","30 gift boxes", 81.0000});
			dataTable.Rows.Add (new object[]{"Sir Rodney's Scones", "24 pkgs. x 4 pieces", 10.0000});
			dataTable.Rows.Add (new object[]{"Teatime Chocolate Biscuits", "10 boxes x 12 pieces", 9.2000});
			dataTable.Rows.Add (new object[]{"Vegie-spread", "15 - 625 g jars", 43.9000});
		}

		private void BindGrid() 
		{
			// If the cache entry has gone, the sample rows are rebuilt, so a callback after
			// eviction still binds, against the original data.
			if (dataTable==null) 
				LoadData();

			// The grid binds to the table's DefaultView. The Update and Delete branches index that
			// same view object by DataSetIndex, so the sort set here also decides which row those
			// indexes reach.
			DataView lstProduct = dataTable.DefaultView;

			// EditItemIndex is a row position within the current page, the same numbering as the
			// ItemIndex that the callback argument carries.
			DataGrid1.EditItemIndex = int.Parse(hiddenEditRowIndex.Value);
			DataGrid1.CurrentPageIndex = int.Parse(hiddenPageIndex.Value);
			lstProduct.Sort = hiddenSortExpression.Value;

			DataGrid1.DataSource = lstProduct;
			DataGrid1.DataBind();

			// Attributes are attached only after DataBind, because the rows and their buttons
			// exist only once the grid has been bound.
			AddCallbackHandler();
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



		/// <summary>
		/// Walks the grid's child Table row by row, with cItm counting columns so the cell index
		/// passed to AddAttribute matches the column index. When sorting is on, header cells get
		/// handlers only for columns that have a SortExpression. Data rows get them only for
		/// button, edit-command and template columns, and the pager row only for its cell 0.
		/// </summary>
		private void AddCallbackHandler()
		{
			foreach(Control ctrl in DataGrid1.Controls)
			{
				if(ctrl is Table)
				{
					Table t = ctrl as Table;
					foreach(DataGridItem dgItem in t.Rows)
					{
						int cItm = 0;

						switch (dgItem.ItemType)
						{
							case ListItemType.Header:
								if (DataGrid1.AllowSorting)
								{
									foreach(DataGridColumn dgc in DataGrid1.Columns)
									{
										if (dgc.SortExpression!=null && dgc.SortExpression != "")
										{
											AddAttribute(cItm, dgItem);
										}
										cItm++;
									}//end foreach
								}//end if
								break;

							case ListItemType.Item:
							case ListItemType.AlternatingItem:
							case ListItemType.EditItem:
							case ListItemType.SelectedItem:
							case ListItemType.Separator:
								foreach(DataGridColumn dgc in DataGrid1.Columns)
								{
									if (dgc is ButtonColumn)
									{
										AddAttribute(cItm, dgItem);
									}
									else if (dgc is EditCommandColumn)
									{
										AddAttribute(cItm, dgItem);
									}
									else if (dgc is TemplateColumn)
									{
										AddAttribute(cItm, dgItem);
									}
									cItm++;
								}//end foreach
								break;

							case ListItemType.Pager:						
								if (DataGrid1.AllowPaging)
								{
									AddAttribute(0, dgItem);
								}
								break;
						}//end switch
					}//end foreach
				}//end if
			}//end foreach
		}


		/// <summary>
		/// Finds the cell at colIndex and gives each Button, LinkButton or ImageButton in it an
		/// onclick that starts the callback and then returns false to stop the normal postback. The
		/// argument joins the row's ItemIndex and the control's UniqueID, such as "2," followed by
		/// the ID; header and pager rows send -1 as their index.
		/// </summary>
		private void AddAttribute(int colIndex, DataGridItem gridItem)
		{
			TableCell cell = gridItem.Controls[colIndex] as TableCell;
			if (cell!=null)
			{
				foreach(Control ctrl in cell.Controls)
				{
					if (ctrl is Button || ctrl is LinkButton || ctrl is ImageButton)
					{
						((System.Web.UI.WebControls.WebControl) ctrl).Attributes.Add("onclick", GetCallbackMethod(CallbackPanel1, gridItem.ItemIndex + "," + ctrl.UniqueID) + "return false;");
					}
				}
			}
		}



		/// <summary>
		/// Wraps both values in single quotes as given, so panel ID CallbackPanel1 and argument 2,x
		/// produce DoAjaxCallback('CallbackPanel1', '2,x');.
		/// </summary>
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
			string _argument = "'" + argument + "'"; 
			string _clientId = "'" + callbackpanel.ClientID + "'";
			return "DoAjaxCallback(" + _clientId + ", " + _argument + ");";
		}


		private void CallbackPanel1_Request(object sender, solroRio.AjaxControls.RequestEventArgs e)
		{
						
			// The argument has the form "itemIndex,uniqueID". Only the first two parts are read,
			// so the unique ID must contain no comma.
			string[] aryArguments = e.Argument.Split(',');
			int gridItemIndex = int.Parse(aryArguments[0]);
			string controlId = aryArguments[1];

			string commandName = "";
			string commandArgument = "";

			// Resolves the sending control from the UniqueID in the argument. If it is none of the
			// three button types, both command strings stay empty and no case below matches.
			Control ctrl = this.FindControl(controlId);

			if (ctrl is Button) 
			{
				Button btn = (Button)ctrl;
				commandName = btn.CommandName;
				commandArgument = btn.CommandArgument;
			}
			else if (ctrl is ImageButton) 
			{
				ImageButton btn = (ImageButton)ctrl;
				commandName = btn.CommandName;
				commandArgument = btn.CommandArgument;
			}
			else if (ctrl is LinkButton) 
			{
				LinkButton btn = (LinkButton)ctrl;
				commandName = btn.CommandName;
				commandArgument = btn.CommandArgument;
			}



			string productname="";
			int _pageindex=0;

			switch (commandName) 
			{
				case "Sort":
					// Clicking the same sort column twice flips the direction: "ProductName"
					// becomes "ProductName DESC", and the next click no longer matches, so the
					// value resets to "ProductName". Sorting also returns to page one and leaves
					// edit mode.
					if (hiddenSortExpression.Value ==commandArgument)
					{
						hiddenSortExpression.Value +=" DESC";
					}
					else
					{
						hiddenSortExpression.Value = commandArgument;
					}
					hiddenPageIndex.Value ="0";
					hiddenEditRowIndex.Value ="-1";
					BindGrid();
					break;

								
				case "Edit":
					// gridItemIndex is the row's position on the current page, which is the value
					// EditItemIndex expects.
					hiddenEditRowIndex.Value = gridItemIndex.ToString();;
					BindGrid(); 
					break;
				

				case "Update" :
					
					// Items is read before the grid is bound again, so it still holds the row in
					// edit mode with its text boxes.
					DataGridItem editRow = DataGrid1.Items[gridItemIndex];	

					lblNotes2.Text ="Updated fields :  " ;

					string[] updatedFieldNames = new string[3];
	
					productname = (editRow.FindControl("tbxProductName") as TextBox).Text;
					string QuantityPerUnit = (editRow.FindControl("tbxQuantityPerUnit") as TextBox).Text;
					string UnitPrice = (editRow.FindControl("tbxUnitPrice") as TextBox).Text;
				
					// DataSetIndex is the row's position in the bound, sorted view, so it reaches
					// the same row in this DefaultView.
					DataRowView drv = (DataRowView)this.dataTable.DefaultView[editRow.DataSetIndex];
			
					bool iserror=false;

					// The price is checked first. A value that fails to parse, or is zero or less,
					// shows a red message and skips the name and quantity changes; edit mode is
					// still closed below.
					if (drv["UnitPrice"].ToString()!=UnitPrice && UnitPrice != null )
					{
						try
						{
							decimal _UnitPrice = decimal.Parse(UnitPrice);
							if (_UnitPrice > 0)
							{
								drv["UnitPrice"] =_UnitPrice ;
								updatedFieldNames[2] = "[UnitPrice] = " + _UnitPrice ;
							}
							else
							{
								this.lblNotes2.ForeColor = System.Drawing.Color.Red;
								lblNotes2.Text ="UnitPrice should be greater than 0";
								iserror = true;
							}

						}
						catch (Exception ee)
						{
							this.lblNotes2.ForeColor = System.Drawing.Color.Red;
							lblNotes2.Text =ee.Message;
							iserror = true;
						}
					}

					if (!iserror)
					{
						// Name and quantity change only when the new value differs and is not
						// empty, so blank input keeps the stored value. Slots of updatedFieldNames
						// left unset stay null and format as empty text.
						if (drv["ProductName"].ToString()!=productname && productname != null  && productname.Length>0)
						{
							drv["ProductName"] =productname ;
							updatedFieldNames[0] = "[ProductName] = " + HttpUtility.HtmlEncode(productname) ;
						}
						
						if (  ((string)drv["QuantityPerUnit"]!=QuantityPerUnit) &&  QuantityPerUnit != null && QuantityPerUnit.Length>0)
						{
							drv["QuantityPerUnit"]=QuantityPerUnit;
							updatedFieldNames[1] = "[QuantityPerUnit] = " + HttpUtility.HtmlEncode(QuantityPerUnit) ;
						}

					

						lblNotes2.Text =string.Format("Updated Fields : {0} {1} {2}",updatedFieldNames[0],updatedFieldNames[1],updatedFieldNames[2]);
					}

					hiddenEditRowIndex.Value = "-1";
					BindGrid();
					break;
			

				case "Delete" :
							
					editRow = DataGrid1.Items[gridItemIndex];										
					// The product name is read before the delete so that it can still be reported
					// afterwards.
					productname = (editRow.FindControl("lblProductName") as System.Web.UI.WebControls.Label).Text ;
							
					this.dataTable.DefaultView.Delete(editRow.DataSetIndex);
							
					lblNotes2.Text ="Delete [ProductName] = " + HttpUtility.HtmlEncode(productname);
					_pageindex = int.Parse(hiddenPageIndex.Value);
					// Deleting the only row on any page after the first steps back one page; for
					// example, page index 2 showing one item becomes 1. This keeps the grid from
					// binding to a page that no longer exists.
					if(_pageindex > 0 && DataGrid1.Items.Count==1)
					{
						_pageindex--;
						hiddenPageIndex.Value = _pageindex.ToString();
					}

					hiddenEditRowIndex.Value = "-1";
					BindGrid();
					break;
				

				case "Cancel" :

					hiddenEditRowIndex.Value = "-1";
					BindGrid();
					break;
				

				case "Page":					
					

					// "Next" and "Prev" move one page while staying in bounds. Otherwise the
					// argument is parsed as a 1-based page number, so "3" becomes index 2.
					_pageindex = int.Parse(hiddenPageIndex.Value);

					if (commandArgument == "Next" && _pageindex < DataGrid1.PageCount-1)
					{
						_pageindex++;
					}
					else if (commandArgument == "Prev" && _pageindex > 0)
					{
						_pageindex--;
					}
					else
					{
						_pageindex = int.Parse(commandArgument)-1;
					}

					hiddenPageIndex.Value =_pageindex.ToString();
					hiddenEditRowIndex.Value ="-1";
					BindGrid();
					break;
			}//end switch
		}//end function

	}


}
