using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using solroRio.AjaxControls;

namespace ajaxsample.demo.AjaxControls
{
	public class UserAccount : System.Web.UI.Page
	{

		

		protected System.Web.UI.WebControls.DataGrid DataGrid1;
		protected System.Web.UI.WebControls.Label lblNotes1;
		protected System.Web.UI.WebControls.Label lblNotes2;
		protected solroRio.AjaxControls.CallbackPanel CallbackPanel1;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenSortExpression;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenPageIndex;
		protected System.Web.UI.WebControls.TextBox tbxUserName;
		protected System.Web.UI.WebControls.TextBox tbxPassword;
		protected System.Web.UI.WebControls.Button cbRegister;
		protected System.Web.UI.WebControls.Button cbLogIn;
		protected System.Web.UI.WebControls.Label lblLogInStatus;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hiddenEditRowIndex;

		// Use Page_Load to bind client event to call back javasript code generated
		// by calling GetCallbackMethod
		private void Page_Load(object sender, System.EventArgs e)
		{
			this.cbRegister.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(CallbackPanel1, "Register") + "return false;");
			this.cbLogIn.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(CallbackPanel1, "LogIn") + "return false;");
			
			if (!IsPostBack)
			{
				LoadData();
			}

			// The callback events (sort/delete/paging) update the state of the
			// datagrid, including sort expression, edit index and current page
			// index, which are kept in hidden fields on the client side.

			// So, the databinding here is just to apply that state to the
			// datagrid and prepare client script for the callbacks.

			this.BindGrid();
		}

		// Use GetCallbackMethod to generate client javascript to the client rendering time

		// On return, the javascript code has a format similar to below
		// DoAjaxCallback('CallbackPanel1', 'Register');
		private string GetCallbackMethod(CallbackPanel callbackpanel, string argument)
		{
            // Javascript function accepts 2 arguments.
            // The 2nd one is 'argument'.
            string arg = "'" + argument + "'";
            // client id will be pass through the 1st argument
            // because we can involve multiple callback panel in one page.
            string clientid = "'" + callbackpanel.ClientID + "'";
            return "DoAjaxCallback(" + clientid + ", " + arg + ");";
		}

		////////////////////////////////////////////////////////////////////////
		//								Datagrid                              //
		////////////////////////////////////////////////////////////////////////

		private DataTable dataTable
		{
			get
			{
				object obj = Cache["useraccount"];
				if (obj != null)
				{
					return (DataTable)obj;
				}
				else
				{
					return null;
				}
			}
			set
			{
				Cache.Insert("useraccount", value);
			}
		}

        private void LoadData()
        {
            dataTable = new DataTable();
            dataTable.Columns.Add("UserName", typeof(string));
            dataTable.Columns.Add("Password", typeof(string));
            dataTable.Columns.Add("Date", typeof(DateTime));

            Random random = new Random();

            dataTable.Rows.Add(new object[] { "Joshua", "user1", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Jonathan", "user2", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Thomas", "user3", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Mary", "user4", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Philip", "user5", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "James", "user6", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "John", "user7", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Mark", "user8", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Mathew", "user9", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Paul", "user10", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Peter", "user11", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Isaiah", "user12", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Jeremiah", "user13", GetRandomDate(random) });
            dataTable.Rows.Add(new object[] { "Henry", "user14", GetRandomDate(random) });
        }

        private DateTime GetRandomDate(Random r)
        {
            DateTime now = new DateTime(2005, r.Next(1,5), r.Next(1,28), r.Next(0, 23), r.Next(0, 59), r.Next(0, 59));
            return now;
        }

		private void BindGrid()
		{
			if (dataTable == null)
			{
				LoadData();
			}
			DataView view = dataTable.DefaultView;

			// Get edit item index saved in the hidden field
			// Set the edit index in the datagrid
			this.DataGrid1.EditItemIndex = int.Parse(hiddenEditRowIndex.Value);

			// Get datagrid current page index saved in the hidden field
			// Set the current page index
			this.DataGrid1.CurrentPageIndex = int.Parse(hiddenPageIndex.Value);
			
			// Get sort expression saved in the hidden field
			// Do a sort
			view.Sort = hiddenSortExpression.Value;

			// Bind the datagrid
			this.DataGrid1.DataSource = view;
			this.DataGrid1.DataBind();

			// Do call back attribute assignment after databinding
			this.AddCallbackHandler();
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
			this.CallbackPanel1.Request += new RequestEventHandler(CallbackPanel1_Request);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void AddCallbackHandler()
		{
			// When do the server data bind, the DataGrid controls will be generated.
			// Controls include some sub-controls such as Button, LinkButton and ImageButton,
			// we need to dig into each of them and assign appropriate callback javascript.
			
			// The assignments is customized, to make them uniform and integerate them within
			// the localized callback design.

			// We can not use List Data bind event handler to do the same thing
			// because callback event 'sort/delete/paging' happens before server
			// 'DataBind'

			// So, the grid structure is always built in the server side.
			// We just have to assign the callback client javascript appropriately
			foreach (Control c in DataGrid1.Controls)
			{
				if (c is Table)
				{
					Table table = c as Table;
					foreach (DataGridItem gridItem in table.Rows)
					{
						int colIndex = 0;
						switch (gridItem.ItemType)
						{
							case ListItemType.Header:
								// The call back have to apply to those subcontrols which
								// are sorted as well as pager link buttons
								if (DataGrid1.AllowSorting)
								{
									foreach (DataGridColumn column in DataGrid1.Columns)
									{
										if (column.SortExpression != null && column.SortExpression != "")
										{
											AddAttribute(colIndex, gridItem);
										}
										colIndex++;
									}
								}
								break;
							case ListItemType.Item:
							case ListItemType.AlternatingItem:
							case ListItemType.SelectedItem:
							case ListItemType.EditItem:
							case ListItemType.Separator:
								foreach (DataGridColumn column in DataGrid1.Columns)
								{
									if (column is ButtonColumn)
									{
										AddAttribute(colIndex, gridItem);
									}
									else if (column is EditCommandColumn)
									{
										AddAttribute(colIndex, gridItem);
									}
									else if (column is TemplateColumn)
									{
										AddAttribute(colIndex, gridItem);
									}
									colIndex++;
								}
								break;
							case ListItemType.Pager:
								if (DataGrid1.AllowPaging)
								{
									AddAttribute(0, gridItem);
								}
								break;
							default:
								break;
						}

					}
				}
			}

		}

		private void AddAttribute(int colIndex, DataGridItem gridItem)
		{
			TableCell cell = gridItem.Controls[colIndex] as TableCell;
			if (cell != null)
			{
				foreach (Control o in cell.Controls)
				{
					if (o is Button || o is LinkButton || o is ImageButton)
					{
                        ((WebControl)o).Attributes.Add("onclick",
                            GetCallbackMethod(CallbackPanel1, gridItem.ItemIndex + "," + o.UniqueID)
                            + "return false;");
					}
				}
			}
		}

		private void CallbackPanel1_Request(object sender, RequestEventArgs e)
		{
			if (e.Argument == "Register")
			{
				Register();
				BindGrid();
			}
			else if (e.Argument == "LogIn")
			{
				LogIn();
				BindGrid();
			}
			else
			{
				UpdateDataGrid(e.Argument);
			}
		}

		private enum AccountStatus
		{
			AccountExists = 0,
			UserNameExists,
			NoMatch,
		}

		private void Register()
		{
			if (tbxUserName.Text == null || tbxUserName.Text.Length < 4)
			{
				this.lblLogInStatus.Text = "User name should be at least 4 characters.";
				this.tbxPassword.Text = string.Empty;
				return;
			}
			if (tbxPassword.Text == null || tbxPassword.Text.Length < 4)
			{
				this.tbxPassword.Text = string.Empty;
				this.lblLogInStatus.Text= "Password should be at least 4 characters.";
				return;
			}

			AccountStatus status = CheckAccountStatus(tbxUserName.Text, tbxPassword.Text);
			if (AccountStatus.NoMatch == status)
			{
				dataTable.Rows.Add(new object[]{tbxUserName.Text, tbxPassword.Text, DateTime.Now});
				this.lblLogInStatus.Text = "Account successfully registered with [UserName] = " + HttpUtility.HtmlEncode(tbxUserName.Text);
				this.tbxUserName.Text = string.Empty;
				this.tbxPassword.Text = string.Empty;
			}
			else
			{
				this.tbxPassword.Text = string.Empty;
				this.lblLogInStatus.Text = "The username is already in use, please choose another username.";
			}
		}

		private void LogIn()
		{
			AccountStatus status = CheckAccountStatus(tbxUserName.Text, tbxPassword.Text);
			
			if (AccountStatus.AccountExists == status)
			{
				this.lblLogInStatus.Text= "You have successfully logged in with [UserName] = " + HttpUtility.HtmlEncode(tbxUserName.Text);
				this.tbxUserName.Text = string.Empty;
				this.tbxPassword.Text = string.Empty;
			}
			else
			{
				this.tbxPassword.Text = string.Empty;
				this.lblLogInStatus.Text= "Wrong user name or password.";
			}
		}

		private void UpdateDataGrid(string argument)
		{
			string[] args= argument.Split(new char[]{','});

			int idx = int.Parse(args[0]);
			string fullControlId = args[1];

			string cmdName = "";
			string cmdArg = "";

			Control c = this.FindControl(fullControlId);
			if (c is Button)
			{
				Button b = (Button)c;
				cmdName = b.CommandName;
				cmdArg = b.CommandArgument;

			}
			else if (c is ImageButton)
			{
				ImageButton ib = (ImageButton)c;
				cmdName = ib.CommandName;
				cmdArg = ib.CommandArgument;
			}
			else if (c is LinkButton)
			{
				LinkButton lb = (LinkButton)c;
				cmdName = lb.CommandName;
				cmdArg = lb.CommandArgument;
			}


			int i = 0;

			switch (cmdName)
			{
				case "Sort":
					if (hiddenSortExpression.Value == cmdArg)
					{
						hiddenSortExpression.Value = hiddenSortExpression.Value + " DESC";
					}
					else
					{
						hiddenSortExpression.Value = cmdArg;
					}
					hiddenPageIndex.Value = "0";
					// Reset edit index
					hiddenEditRowIndex.Value = "-1";
					BindGrid();
					break;
				case "Delete":
					DataGridItem di = this.DataGrid1.Items[idx];
					string user = ((Label)di.FindControl("lblUserName")).Text;
					int viewIndex = idx;
					if (DataGrid1.AllowPaging && !DataGrid1.AllowCustomPaging)
					{
						viewIndex += DataGrid1.CurrentPageIndex * DataGrid1.PageSize;
					}
					dataTable.DefaultView.Delete(viewIndex);

					this.lblNotes2.Text = "Delete [UserName] = " + HttpUtility.HtmlEncode(user);

					i = int.Parse(hiddenPageIndex.Value);

					if (i > 0 && DataGrid1.Items.Count == 1)
					{
						i--;
						hiddenPageIndex.Value = i.ToString();
					}
					hiddenEditRowIndex.Value = "-1";
					BindGrid();
					break;
				case "Page":
					// just move cursor to current selected page
					
					// Get current page index from the hidden field
					i = int.Parse(hiddenPageIndex.Value);
       

					if (cmdArg == "Next" && i < DataGrid1.PageCount - 1)
					{
						i++;
					}
					else if (cmdArg == "Prev" && i > 0)
					{
						i--;
					}
					else 
					{
						i = int.Parse(cmdArg) - 1;
					}

					// Save the current page index into the hidden field
					hiddenPageIndex.Value = i.ToString();

					// Reset edit index
					hiddenEditRowIndex.Value = "-1";
					BindGrid();
					break;
				default:
					break;
			}
		}

		#region Helpers

		private AccountStatus CheckAccountStatus(string userName, string  userPassword)
		{
			AccountStatus status = AccountStatus.NoMatch;
			foreach (DataRow row in dataTable.Rows)
			{
				string dbUserName = (string)row[0];
				string dbUserPassword = (string)row[1];

				if (userName.Equals(dbUserName))
				{
					if (userPassword.Equals(dbUserPassword))
					{
						status = AccountStatus.AccountExists;
					}
					else
					{
						status = AccountStatus.UserNameExists;
					}
					break;
				}
			}

			return status;
		}
		#endregion
	}
}
