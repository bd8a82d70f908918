Imports solroRio.AjaxControls
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Demo
Public Class UserAccount
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents tbxUserName As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbxPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents cbRegister As System.Web.UI.WebControls.Button
    Protected WithEvents cbLogIn As System.Web.UI.WebControls.Button
    Protected WithEvents lblLogInStatus As System.Web.UI.WebControls.Label
    Protected WithEvents hiddenEditRowIndex As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiddenPageIndex As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblNotes1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblNotes2 As System.Web.UI.WebControls.Label
    Protected WithEvents hiddenSortExpression As System.Web.UI.HtmlControls.HtmlInputHidden

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both handlers send a callback and end with return false, so the browser does not submit
        ' the form; the grid is rebound on every request because DataBind recreates its rows and
        ' their handlers.
        cbRegister.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(CallbackPanel1, "Register") + "return false;")
        cbLogIn.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(CallbackPanel1, "LogIn") + "return false;")

        ' A first, non-postback request rebuilds the sample table and overwrites the cached one,
        ' so every fresh visit resets the shared data.
        If Not IsPostBack Then
            LoadData()
        End If

        BindGrid()
    End Sub

    Private Function GetCallbackMethod(ByVal panel As CallbackPanel, ByVal argument As String) As String
        Dim arg As String = "'" + argument + "'"
        Dim target As String = "'" + panel.ClientID + "'"
        Return "DoAjaxCallback(" + target + ", " + arg + ");"

    End Function


    ''' <summary>
    ''' Backed by the application Cache under the key "useraccount", so one table is shared by all
    ''' requests; the getter returns Nothing when the entry is absent or has been removed.
    ''' </summary>
    Private Property accountTable() As DataTable
        Get
            Dim d As Object = Cache("useraccount")

            If Not d Is Nothing Then
                Return CType(d, DataTable)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As DataTable)
            Cache.Insert("useraccount", Value)
        End Set
    End Property


    ''' <summary>
    ''' The fixed arguments Register and LogIn come from the two buttons; any other argument is
    ''' taken to be the item index and control UniqueID text that AddAttribute builds for grid
    ''' buttons.
    ''' </summary>
    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        If e.Argument = "Register" Then
            Register()
            BindGrid()
        ElseIf e.Argument = "LogIn" Then
            LogIn()
            BindGrid()
        Else
            UpdateDataGrid(e.Argument)
        End If
    End Sub


    Private Sub LoadData()
        ' The new table goes into the cache first, and every later use of accountTable reads that
        ' same object back, so the column and row additions below change the cached table.
        accountTable = New DataTable

        accountTable.Columns.Add("UserName", GetType(String))
        accountTable.Columns.Add("Password", GetType(String))
        accountTable.Columns.Add("Date", GetType(DateTime))

        Dim r As Random = New Random()

        accountTable.Rows.Add(New Object() {"Joshua", "user1", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Jonathan", "user2", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Thomas", "user3", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Mary", "user4", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Philip", "user5", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"James", "user6", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"John", "user7", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Mark", "user8", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Mathew", "user9", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Paul", "user10", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Peter", "user11", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Isaiah", "user12", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Jeremiah", "user13", GetRandomDate(r)})
        accountTable.Rows.Add(New Object() {"Henry", "user14", GetRandomDate(r)})
    End Sub

    ''' <summary>
    ''' Random.Next excludes its upper bound, so months fall in 1 to 4, days in 1 to 27, hours in 0
    ''' to 22 and minutes and seconds in 0 to 58, all in 2005; each such day exists in every one of
    ''' those months.
    ''' </summary>
    Private Function GetRandomDate(ByVal r As Random) As DateTime
        Dim d As DateTime
        d = New DateTime(2005, r.Next(1, 5), r.Next(1, 28), r.Next(0, 23), r.Next(0, 59), r.Next(0, 59))
        Return d
    End Function

    ''' <summary>
    ''' Reloads the sample data when the cache entry is missing, then restores edit row, page and
    ''' sort from the hidden fields, so the first two must hold integer text; handlers are attached
    ''' only after DataBind because binding recreates the grid's rows.
    ''' </summary>
    Private Sub BindGrid()
        If accountTable Is Nothing Then
            LoadData()
        End If

        Dim dv As DataView = accountTable.DefaultView
        DataGrid1.EditItemIndex = Integer.Parse(hiddenEditRowIndex.Value)

        DataGrid1.CurrentPageIndex = Integer.Parse(hiddenPageIndex.Value)

        dv.Sort = hiddenSortExpression.Value

        DataGrid1.DataSource = dv
        DataGrid1.DataBind()

        AddCallbackHandler()
    End Sub

    ''' <summary>
    ''' The grid's child Table holds one DataGridItem per rendered row; cellIndex follows the grid's
    ''' column order and advances for every column, so a cell position still matches its column when
    ''' earlier columns get no handler.
    ''' </summary>
    Private Sub AddCallbackHandler()
        For Each ctrl As Control In DataGrid1.Controls
            If TypeOf ctrl Is Table Then
                Dim t As Table = CType(ctrl, Table)

                For Each row As DataGridItem In t.Rows
                    Dim cellIndex As Integer = 0
                    Select Case row.ItemType
                        Case ListItemType.Header
                            ' Check this datagrid allow sorting
                            If DataGrid1.AllowSorting Then
                                ' In the header row only columns with a non-empty SortExpression
                                ' get a handler.
                                For Each column As DataGridColumn In DataGrid1.Columns
                                    If column.SortExpression IsNot Nothing AndAlso column.SortExpression <> "" Then
                                        AddAttribute(cellIndex, row)
                                    End If
                                    cellIndex += 1
                                Next
                            End If
                        Case ListItemType.Footer, ListItemType.Item, ListItemType.AlternatingItem, _
                             ListItemType.SelectedItem, ListItemType.EditItem
                            For Each column As DataGridColumn In DataGrid1.Columns
                                If TypeOf column Is ButtonColumn Then
                                    AddAttribute(cellIndex, row)
                                ElseIf TypeOf column Is EditCommandColumn Then
                                    AddAttribute(cellIndex, row)
                                ElseIf TypeOf column Is TemplateColumn Then
                                    AddAttribute(cellIndex, row)
                                End If
                                cellIndex += 1
                            Next

                        Case ListItemType.Pager
                            ' Check this datagrid allow paging
                            If DataGrid1.AllowPaging Then
                                ' The pager row is treated as a single cell, so only cell 0 is
                                ' searched for its buttons.
                                AddAttribute(0, row)
                            End If
                    End Select
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Expects the cell at colIndex to exist in the item; each Button, LinkButton or ImageButton
    ''' directly inside it gets an onclick that sends the item index, a comma and the control's
    ''' UniqueID to the panel and stops the normal postback, so a button in row 3 sends text
    ''' starting with "3,"; header and pager items have an ItemIndex of -1.
    ''' </summary>
    Private Sub AddAttribute(ByVal colIndex As Integer, ByVal gridItem As DataGridItem)
        Dim cell As TableCell = CType(gridItem.Controls(colIndex), TableCell)

        If cell IsNot Nothing Then
            For Each ctrl As Control In cell.Controls
                If TypeOf ctrl Is Button OrElse TypeOf ctrl Is LinkButton OrElse TypeOf ctrl Is ImageButton Then

                    CType(ctrl, WebControl).Attributes.Add("onclick", GetCallbackMethod(CallbackPanel1, gridItem.ItemIndex.ToString() + "," + ctrl.UniqueID) + "return false;")

                End If
            Next
        End If
    End Sub

    Private Sub UpdateDataGrid(ByVal argument As String)
        ' Splits the text built in AddAttribute back into the item index and the UniqueID used to
        ' find the clicked control.
        Dim args As String() = argument.Split(","c)
        Dim rowIndex As Integer = Integer.Parse(args(0))
        Dim controlId As String = args(1)

        Dim commandArg As String = ""
        Dim commandName As String = ""

        Dim ctrl As Control = FindControl(controlId)

        ' Only these three button types supply a CommandName; for any other control the name stays
        ' empty and no case below runs.
        If TypeOf ctrl Is Button Then
            Dim b As Button = CType(ctrl, Button)
            commandName = b.CommandName
            commandArg = b.CommandArgument
        ElseIf TypeOf ctrl Is ImageButton Then
            Dim b As ImageButton = CType(ctrl, ImageButton)
            commandName = b.CommandName
            commandArg = b.CommandArgument
        ElseIf TypeOf ctrl Is LinkButton Then
            Dim b As LinkButton = CType(ctrl, LinkButton)
            commandName = b.CommandName
            commandArg = b.CommandArgument
        End If

        Dim newPageIndex As Integer = 0
        Select Case commandName
            Case "Sort"
                ' Clicking the same column twice appends DESC; a third click finds "UserName DESC"
                ' not equal to "UserName" and returns to ascending. Sorting also goes back to the
                ' first page and leaves edit mode.
                If hiddenSortExpression.Value = commandArg Then
                    hiddenSortExpression.Value += " DESC"
                Else
                    hiddenSortExpression.Value = commandArg
                End If
                hiddenPageIndex.Value = "0"
                hiddenEditRowIndex.Value = "-1"
                BindGrid()
            Case "Delete"
                Dim row As DataGridItem = DataGrid1.Items(rowIndex)

                Dim userName As String = CType(row.FindControl("lblUserName"), Label).Text

                ' Items holds only the current page, so the view position adds the rows on earlier
                ' pages: with a PageSize of 10, row 2 on page index 1 deletes view row 12; the
                ' view carries the current sort, so this is the row the user saw.
                accountTable.DefaultView.Delete(DataGrid1.CurrentPageIndex * DataGrid1.PageSize + rowIndex)
                lblNotes2.Text = "Delete [UserName] = " + HttpUtility.HtmlEncode(userName)
                newPageIndex = Integer.Parse(hiddenPageIndex.Value)

                ' Deleting the only row on a page after the first moves back one page, since that
                ' page no longer exists after rebinding.
                If newPageIndex > 0 AndAlso DataGrid1.Items.Count = 1 Then
                    newPageIndex -= 1
                    hiddenPageIndex.Value = newPageIndex.ToString
                End If
                hiddenEditRowIndex.Value = "-1"
                BindGrid()

            Case "Page"

                newPageIndex = Integer.Parse(hiddenPageIndex.Value)
                If commandArg = "Next" AndAlso newPageIndex < DataGrid1.PageCount - 1 Then
                    newPageIndex += 1
                ElseIf commandArg = "Prev" AndAlso newPageIndex > 0 Then
                    newPageIndex -= 1
                Else
                    ' Numeric arguments are one-based page numbers, so "3" selects page index 2.
                    newPageIndex = Integer.Parse(commandArg) - 1
                End If

                hiddenPageIndex.Value = newPageIndex.ToString
                hiddenEditRowIndex.Value = "-1"
                BindGrid()
        End Select
    End Sub

    Private Sub Register()
        ' Registration needs a user name and a password of four or more characters each; every
        ' failure clears the password box but keeps the user name.
        If tbxUserName.Text Is Nothing OrElse tbxUserName.Text.Length < 4 Then
            lblLogInStatus.Text = "User name should be at least 4 characters."
            tbxPassword.Text = String.Empty
        ElseIf tbxPassword.Text Is Nothing OrElse tbxPassword.Text.Length < 4 Then
            tbxPassword.Text = String.Empty
            lblLogInStatus.Text = "Password should be at least 4 characters."
        Else
            Dim status As AccountStatus = CheckAccountStatus(tbxUserName.Text, tbxPassword.Text)

            ' Both AccountExists and UserNameExists mean the name is taken, so only NoMatch adds a
            ' row, stamped with the current time.
            If status = AccountStatus.NoMatch Then
                accountTable.Rows.Add(New Object() {tbxUserName.Text, tbxPassword.Text, DateTime.Now})
                lblLogInStatus.Text = "Account successfully registered with [UserName] = " + HttpUtility.HtmlEncode(tbxUserName.Text)
                tbxUserName.Text = String.Empty
                tbxPassword.Text = String.Empty

            Else
                tbxPassword.Text = String.Empty
                lblLogInStatus.Text = "The username is already in use, please choose another username."

            End If

        End If
    End Sub


    Private Sub LogIn()
        ' Any status but AccountExists, including a known name with a wrong password, gives the
        ' same message.
        Dim status As AccountStatus = CheckAccountStatus(tbxUserName.Text, tbxPassword.Text)

        If status = AccountStatus.AccountExists Then
            lblLogInStatus.Text = "You have successfully logged in with [UserName] = " + HttpUtility.HtmlEncode(tbxUserName.Text)
            tbxUserName.Text = String.Empty
            tbxPassword.Text = String.Empty
        Else
            tbxPassword.Text = String.Empty
            lblLogInStatus.Text = "Wrong user name or password."
        End If
    End Sub

    Private Enum AccountStatus
        AccountExists
        UserNameExists
        NoMatch

    End Enum

    ''' <summary>
    ''' Compares columns 0 and 1 with case-sensitive String.Equals; the first row whose user name
    ''' matches decides, returning AccountExists if the password matches too and UserNameExists
    ''' otherwise.
    ''' </summary>
    Private Function CheckAccountStatus(ByVal userName As String, ByVal userPassword As String) As AccountStatus
        For Each row As DataRow In accountTable.Rows
            Dim uname As String = CType(row(0), String)
            Dim upwd As String = CType(row(1), String)
            If userName.Equals(uname) Then
                If userPassword.Equals(upwd) Then
                    Return AccountStatus.AccountExists
                Else
                    Return AccountStatus.UserNameExists
                End If
            End If
        Next
        Return AccountStatus.NoMatch

    End Function
End Class
End Namespace
