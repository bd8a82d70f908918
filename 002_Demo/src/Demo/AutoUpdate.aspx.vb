' Shows two grids of random stock-index figures and refreshes each one on its own through its
' callback panel. On the first, non-postback request both grids are built and bound. After that, a
' Request event on either panel rebuilds only that panel's grid with new random numbers and
' rewrites its Change cells as signed percentages.
Namespace Demo
  Public Class AutoUpdate
    Inherits System.Web.UI.Page

    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel

    Protected WithEvents DataGrid2 As System.Web.UI.WebControls.DataGrid

    Protected WithEvents CallbackPanel2 As solroRio.AjaxControls.CallbackPanel

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
      'CODEGEN: This method call is required by the Web Form Designer
      'Do not modify it using the code editor.
      InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      'Put user code to initialize the page here
      If Not (Page.IsPostBack) Then
        Me.LoadNYSE()
        Me.LoadTSE()
      End If
    End Sub

    ''' <summary>
    ''' Binds a four-row table with the columns Index, Value and Change to DataGrid1. Random.Next
    ''' excludes its upper bound, so Value falls in, for example, 6000–6999. Change is divided by
    ''' 100.0, so it falls in -0.50 to 0.49, and the Composite row here can reach 4.99.
    ''' </summary>
    Private Sub LoadNYSE()
      Dim Table As DataTable = New DataTable
      Table.Columns.Add("Index", GetType(String))
      Table.Columns.Add("Value", GetType(Double))
      Table.Columns.Add("Change", GetType(Double))
      With New Random()
        Table.Rows.Add(New Object() {"Composite", .Next(6000, 7000), .Next(-50, 500) / 100.0})
        Table.Rows.Add(New Object() {"Energy", .Next(7000, 8000), .Next(-50, 50) / 100.0})
        Table.Rows.Add(New Object() {"Financial", .Next(6000, 7000), .Next(-50, 50) / 100.0})
        Table.Rows.Add(New Object() {"Health care", .Next(5000, 6000), .Next(-50, 50) / 100.0})
      End With

      DataGrid1.DataSource = Table
      DataGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Mirrors LoadNYSE but fills DataGrid2, and the Financial row draws from the wider range
    ''' 6000–8999.
    ''' </summary>
    Private Sub LoadTSE()
      Dim Table As DataTable = New DataTable
      Table.Columns.Add("Index", GetType(String))
      Table.Columns.Add("Value", GetType(Double))
      Table.Columns.Add("Change", GetType(Double))
      With New Random
        Table.Rows.Add(New Object() {"Composite", .Next(6000, 7000), .Next(-50, 50) / 100.0})
        Table.Rows.Add(New Object() {"Energy", .Next(7000, 8000), .Next(-50, 50) / 100.0})
        Table.Rows.Add(New Object() {"Financial", .Next(6000, 9000), .Next(-50, 50) / 100.0})
        Table.Rows.Add(New Object() {"Health care", .Next(5000, 6000), .Next(-50, 50) / 100.0})
      End With

      DataGrid2.DataSource = Table
      DataGrid2.DataBind()
    End Sub

    ''' <summary>
    ''' Rebinds DataGrid1 first, so each row's third cell, Change in the table's column order, holds
    ''' the plain bound number that Double.Parse can read back. Zero counts as non-negative and gets
    ''' a "+".
    ''' </summary>
    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
      Me.LoadNYSE()
      Dim change As Double
      For Each x As System.Web.UI.WebControls.DataGridItem In DataGrid1.Items
        change = Double.Parse(x.Cells(2).Text)
        Dim sign As String = ""
        If change >= 0 Then
          sign = "+"
        End If
        ' The "P" format multiplies by 100, so 0.25 becomes something like "+25.00 %", depending
        ' on culture. Negative values keep their own minus sign.
        x.Cells(2).Text = sign + change.ToString("P")
      Next x
    End Sub

    ''' <summary>
    ''' Works the same way as CallbackPanel1_Request, using LoadTSE and DataGrid2.
    ''' </summary>
    Private Sub CallbackPanel2_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel2.Request
      Me.LoadTSE()
      Dim change As Double
      For Each x As System.Web.UI.WebControls.DataGridItem In DataGrid2.Items
        change = Double.Parse(x.Cells(2).Text)
        Dim sign As String = ""
        If change >= 0 Then
          sign = "+"
        End If
        x.Cells(2).Text = sign + change.ToString("P")
      Next x
    End Sub
  End Class
End Namespace
