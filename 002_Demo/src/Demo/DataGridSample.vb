' A product list is shown in a DataGrid, and its buttons send AJAX callbacks through
' CallbackPanel1 instead of full postbacks. The data is a DataTable kept in the application Cache
' under "productlist", which every request shares. It is rebuilt when that entry is missing. The
' grid's edit row, page index and sort expression live in hidden inputs: BindGrid reads them on
' each bind, and CallbackPanel1_Request rewrites them before binding again. After every bind,
' AddCallbackHandler rewires the rendered buttons so that a click sends "itemIndex,uniqueID" to
' the panel, where the handler finds the button and acts on its CommandName.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Demo
  Public Class DataGridSample
      Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

      'This call is required by the Web Form Designer.
      <System.Diagnostics.DebuggerStepThrough()> _
      Private Sub InitializeComponent()

      End Sub

      Protected WithEvents lblNotes2 As System.Web.UI.WebControls.Label
      Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
      Protected WithEvents hiddenEditRowIndex As System.Web.UI.HtmlControls.HtmlInputHidden
      Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
      Protected WithEvents hiddenPageIndex As System.Web.UI.HtmlControls.HtmlInputHidden
      Protected WithEvents hiddenSortExpression As System.Web.UI.HtmlControls.HtmlInputHidden
      Protected WithEvents lblNotes1 As System.Web.UI.WebControls.Label

      Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
          'CODEGEN: This method call is required by the Web Form Designer
          'Do not modify it using the code editor.
          InitializeComponent()
      End Sub

#End Region

      ''' <summary>
      ''' Only the first request loads the sample rows. Binding runs on every request, so the grid
      ''' items and their buttons are rebuilt from the hidden-field state each time.
      ''' </summary>
      Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
          If Not IsPostBack Then
              LoadData()
          End If
          BindGrid()
      End Sub


      ''' <summary>
      ''' Every use of this property reads or writes the Cache. The getter returns Nothing when the
      ''' entry is absent or has been evicted, and BindGrid handles that case by reloading.
      ''' </summary>
      Private Property dataTable() As DataTable
          Get
              Dim o As Object = Cache("productlist")
              If Not o Is Nothing Then
                  Return CType(o, DataTable)
              End If
              Return Nothing
          End Get
          Set(ByVal Value As DataTable)
              ' Insert overwrites any existing "productlist" entry, so a reload discards all edits
              ' and deletions.
              Cache.Insert("productlist", Value)
          End Set
      End Property

      ''' <summary>
      ''' Replaces the cached table with a fresh one holding the same fourteen rows, in column order
      ''' ProductName, QuantityPerUnit, UnitPrice.
      ''' </summary>
      Private Sub LoadData()
          dataTable = New DataTable
          ' Setup Columns
          dataTable.Columns.Add("ProductName", GetType(String))
          dataTable.Columns.Add("QuantityPerUnit", GetType(String))
          dataTable.Columns.Add("UnitPrice", GetType(Decimal))
          ' Add Rows
          dataTable.Rows.Add(New Object() {"Alice Mutton", "20 - 1 kg tins", 39.0})
          dataTable.Rows.Add(New Object() {"Boston Crab Meat", "24 - 4 oz tins", 18.4})
          dataTable.Rows.Add(New Object() {"Chocolade", "10 pkgs.", 12.75})
          dataTable.Rows.Add(New Object() {"Ipoh Coffee", "16 - 500 g tins", 46.0})
          dataTable.Rows.Add(New Object() {"Konbu", "2 kg box", 6.0})
          dataTable.Rows.Add(New Object() {"Manjimup Dried Apples", "50 - 300 g pkgs.", 53.0})
          dataTable.Rows.Add(New Object() {"Mascarpone Fabioli", "24 - 200 g pkgs.", 32.0})
          dataTable.Rows.Add(New Object() {"Outback Lager", "24 - 355 ml bottles", 15.0})
          dataTable.Rows.Add(New Object() {"Perth Pasties", "48 pieces", 32.8})
          dataTable.Rows.Add(New Object() {"Scottish Longbreads", "10 boxes x 8 pieces", 12.5})
          dataTable.Rows.Add(New Object() {"Sir Rodney's Marmalade", "30 gift boxes", 81.0})
          dataTable.Rows.Add(New Object() {"Sir Rodney's Scones", "24 pkgs. x 4 pieces", 10.0})
          dataTable.Rows.Add(New Object() {"Teatime Chocolate Biscuits", "10 boxes x 12 pieces", 9.2})
          dataTable.Rows.Add(New Object() {"Vegie-spread", "15 - 625 g jars", 43.9})
      End Sub

      ''' <summary>
      ''' Rebuilds the grid from the cached table using the state in the hidden inputs. Every
      ''' command case in CallbackPanel1_Request ends by calling this method.
      ''' </summary>
      Private Sub BindGrid()
          If dataTable Is Nothing Then
              LoadData()
          End If
          Dim dv As DataView = dataTable.DefaultView

          'Page Index & Edit Index Association with Client Control
          DataGrid1.EditItemIndex = Int32.Parse(hiddenEditRowIndex.Value)
          ' Both hidden values must parse as integers, or Int32.Parse throws. An edit index of
          ' "-1" means no row is in edit mode.
          DataGrid1.CurrentPageIndex = Int32.Parse(hiddenPageIndex.Value)
          ' Holds a column name such as "UnitPrice", optionally followed by " DESC". An empty
          ' value leaves the view unsorted.
          dv.Sort = hiddenSortExpression.Value
          DataGrid1.DataSource = dv
          DataGrid1.DataBind()
          ' DataBind recreates the grid items, so the callback onclick handlers have to be
          ' attached again after every bind.
          AddCallbackHandler()
      End Sub

      ''' <summary>
      ''' Finds the Table the DataGrid renders as its child control and walks its rows. The row type
      ''' decides which cells get their buttons switched to callbacks.
      ''' </summary>
      Private Sub AddCallbackHandler()
          Dim Control As Control
          Dim item As DataGridItem
          For Each Control In DataGrid1.Controls
              If TypeOf Control Is System.Web.UI.WebControls.Table Then
                  Dim grid_table As System.Web.UI.WebControls.Table = CType(Control, System.Web.UI.WebControls.Table)
                  'Loop Each Table Row
                  For Each item In grid_table.Rows
                      ' i tracks the cell index within the current row and starts over for each
                      ' row.
                      Dim i As Integer = 0
                      Select Case item.ItemType
                          Case ListItemType.Header
                              'Proc Logic For HeaderItem	
                              If DataGrid1.AllowSorting Then
                                  For Each c As DataGridColumn In DataGrid1.Columns
                                      ' Only columns that have a sort expression get the callback,
                                      ' but i advances for every column, so it matches the cell index.
                                      If Not c.SortExpression Is Nothing AndAlso c.SortExpression <> "" Then
                                          AddAttribute(i, item)
                                      End If
                                      i += 1
                                  Next
                              End If
                          ' Data, edit, selected and footer rows rewire only the cells of button,
                          ' edit-command and template columns. i advances for every column so the
                          ' cell index stays aligned with the column position.
                          Case ListItemType.Item, ListItemType.AlternatingItem, ListItemType.EditItem, ListItemType.SelectedItem, ListItemType.Footer
                              For Each c As DataGridColumn In DataGrid1.Columns
                                  If TypeOf c Is System.Web.UI.WebControls.ButtonColumn Then
                                      ' Button Column 
                                      AddAttribute(i, item)
                                  ElseIf TypeOf c Is System.Web.UI.WebControls.EditCommandColumn Then
                                      'Edit Buttons
                                      AddAttribute(i, item)
                                  ElseIf TypeOf c Is TemplateColumn Then
                                      ' Template Column 
                                      AddAttribute(i, item)
                                  End If
                                  i += 1
                              Next
                          ' A pager row has one cell holding all the page links, so only cell 0 is
                          ' rewired.
                          Case ListItemType.Pager
                              'Proc Logic For PagerItem
                              If DataGrid1.AllowPaging Then
                                  AddAttribute(0, item)
                              End If
                      End Select
                  Next
              End If
          Next
      End Sub

      ''' <summary>
      ''' Replaces a button's onclick with a callback whose argument is the item index and the
      ''' button's UniqueID, for example "2," followed by the id. The trailing "return false;" stops
      ''' the normal form submit. Header and pager items carry an ItemIndex of -1.
      ''' </summary>
      Private Sub AddAttribute(ByVal colIndex As Integer, ByVal gridItem As DataGridItem)
          Dim cell As TableCell = CType(gridItem.Controls(colIndex), TableCell)
          If Not cell Is Nothing Then
              Dim c As Control
              For Each c In cell.Controls
                  If TypeOf c Is Button OrElse TypeOf c Is LinkButton OrElse TypeOf c Is ImageButton Then
                      CType(c, WebControl).Attributes.Add("onclick", GetCallbackMethod(CallbackPanel1, CStr(gridItem.ItemIndex) & "," & c.UniqueID) & "return false;")
                  End If
              Next
          End If
      End Sub

      ''' <summary>
      ''' Builds a script call such as DoAjaxCallback('&lt;panel ClientID&gt;', '&lt;argument&gt;');
      ''' by wrapping both values in single quotes.
      ''' </summary>
      Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
          Dim QArgument As String = "'" & argument & "'"
          Dim QPanel As String = "'" & callbackpanel.ClientID & "'"
          Return "DoAjaxCallback(" + QPanel + ", " + QArgument + ");"
      End Function

      Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
          ' args(0) is the grid item index, and args(1) is the UniqueID of the button that was
          ' clicked.
          Dim args() As String = e.Argument.Split(","c)
          Dim rowIndex As Integer = Int32.Parse(args(0))
          Dim uniqueID As String = args(1)

          Dim commandName As String = ""
          Dim commandArgument As String = ""

          ' When the control found is not a Button, ImageButton or LinkButton, commandName stays
          ' empty, no case below matches, and nothing changes.
          Dim C As Control = FindControl(uniqueID)
          If TypeOf C Is Button Then
              Dim btn As Button = CType(C, Button)
              commandName = btn.CommandName
              commandArgument = btn.CommandArgument
          ElseIf TypeOf C Is ImageButton Then
              Dim btn As ImageButton = CType(C, ImageButton)
              commandName = btn.CommandName
              commandArgument = btn.CommandArgument
          ElseIf TypeOf C Is LinkButton Then
              Dim btn As LinkButton = CType(C, LinkButton)
              commandName = btn.CommandName
              commandArgument = btn.CommandArgument
          End If

          Dim ProductName As String = ""
          Dim selectedPageIndex As Integer = 0

          Select Case commandName
              Case "Sort"
                  ' Clicking the same column twice turns "ProductName" into "ProductName DESC". A
                  ' third click no longer matches the stored value, so the sort goes back to
                  ' "ProductName". Sorting always returns to the first page and leaves edit mode.
                  If hiddenSortExpression.Value = commandArgument Then
                      'switch asc/desc
                      hiddenSortExpression.Value += " DESC"
                  Else
                      hiddenSortExpression.Value = commandArgument
                  End If
                  hiddenPageIndex.Value = "0"
                  hiddenEditRowIndex.Value = "-1"
                  BindGrid()

              Case "Edit"
                  ' rowIndex counts items on the current page, which is also what EditItemIndex
                  ' expects.
                  hiddenEditRowIndex.Value = rowIndex.ToString
                  BindGrid()
              Case "Update"
                  ' Items is indexed by position on the page. DataSetIndex then maps that item to
                  ' its position in the whole view, and since BindGrid bound DefaultView with the
                  ' same Sort, it selects the same row.
                  Dim item As DataGridItem = DataGrid1.Items(rowIndex)
                  lblNotes2.Text = "Updated fields :  "
                  Dim results(3) As String
                  ProductName = CType(item.FindControl("tbxProductName"), TextBox).Text
                  Dim QuantityPerUnit As String = CType(item.FindControl("tbxQuantityPerUnit"), TextBox).Text
                  Dim UnitPrice As String = CType(item.FindControl("tbxUnitPrice"), TextBox).Text

                  Dim dr As DataRowView = dataTable.DefaultView.Item(item.DataSetIndex)
                  Dim validateError As Boolean = False

                  ' The price is applied only when its text differs from the stored value. A
                  ' non-positive value such as "0" or text that won't parse, such as "abc", puts a
                  ' red message in lblNotes2 and blocks the name and quantity updates below.
                  If CStr(dr("UnitPrice")) <> UnitPrice AndAlso UnitPrice IsNot Nothing Then
                      Try
                          Dim p As Decimal = Decimal.Parse(UnitPrice)
                          If p > 0 Then
                              dr("UnitPrice") = p
                              results(2) = "[UnitPrice] = " & p.ToString
                          Else
                              lblNotes2.ForeColor = Drawing.Color.Red
                              lblNotes2.Text = "UnitPrice should be greater than 0"
                              validateError = True
                          End If
                      Catch ex As Exception
                          lblNotes2.ForeColor = Drawing.Color.Red
                          lblNotes2.Text = Server.HtmlEncode(ex.Message)
                          validateError = True
                      End Try
                  End If
                  If Not validateError Then
                      ' Empty text leaves the field unchanged. Each changed field fills its own
                      ' slot in results.
                      If CStr(dr("ProductName")) <> ProductName AndAlso ProductName IsNot Nothing AndAlso ProductName.Length > 0 Then
                          dr("ProductName") = ProductName
                          results(0) = "[ProductName] = " + Server.HtmlEncode(ProductName)
                      End If
                      If CStr(dr("QuantityPerUnit")) <> QuantityPerUnit AndAlso QuantityPerUnit IsNot Nothing AndAlso QuantityPerUnit.Length > 0 Then
                          dr("QuantityPerUnit") = QuantityPerUnit
                          results(1) = "[QuantityPerUnit] = " + Server.HtmlEncode(QuantityPerUnit)
                      End If
                      ' Slots that were never filled are Nothing and format as empty text.
                      lblNotes2.Text = String.Format("Updated Fields : {0} {1} {2}", results(0), results(1), results(2))
                  End If

                  ' Edit mode ends even after a validation error, so rejected input is dropped on
                  ' rebind.
                  hiddenEditRowIndex.Value = "-1"
                  BindGrid()
              Case "Delete"
                  Dim item As DataGridItem = DataGrid1.Items(rowIndex)
                  ProductName = CType(item.FindControl("lblProductName"), Label).Text
                  ' The row is removed from the cached table, so every request that reads the
                  ' table sees the deletion.
                  dataTable.DefaultView.Delete(item.DataSetIndex)
                  lblNotes2.Text = "Delete [ProductName] = " & Server.HtmlEncode(ProductName)
                  'get the page index
                  selectedPageIndex = Int32.Parse(hiddenPageIndex.Value)
                  'delete the last record
                  If selectedPageIndex > 0 AndAlso DataGrid1.Items.Count = 1 Then
                      selectedPageIndex -= 1
                      hiddenPageIndex.Value = selectedPageIndex.ToString
                  End If
                  hiddenEditRowIndex.Value = "-1"
                  BindGrid()
              Case "Cancel"
                  hiddenEditRowIndex.Value = "-1"
                  BindGrid()

              Case "Page"
                  selectedPageIndex = Int32.Parse(hiddenPageIndex.Value)

                  If commandArgument = "Next" AndAlso selectedPageIndex < DataGrid1.PageCount - 1 Then
                      selectedPageIndex += 1
                  ElseIf commandArgument = "Prev" AndAlso selectedPageIndex > 0 Then
                      selectedPageIndex -= 1
                  Else
                      ' A numeric argument is a 1-based page number, so "3" selects page index 2.
                      selectedPageIndex = Int32.Parse(commandArgument) - 1
                  End If
                  hiddenPageIndex.Value = selectedPageIndex.ToString
                  hiddenEditRowIndex.Value = "-1"
                  BindGrid()
          End Select

      End Sub

  End Class

End Namespace
