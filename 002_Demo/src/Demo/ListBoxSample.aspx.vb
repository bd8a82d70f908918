Imports solroRio.AjaxControls

Namespace Demo
Partial Public Class ListBoxSample
    Inherits System.Web.UI.Page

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
        ListBox1.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "ListBox1"))
    End Sub

    ''' <summary>
    ''' Builds the client call that routes a callback through the panel. For example, ClientID
    ''' "CallbackPanel1" with argument "ListBox1" gives DoAjaxCallback('CallbackPanel1',
    ''' 'ListBox1');. Neither value is escaped, so neither may contain a single quote.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As CallbackPanel, ByVal argument As String) As String
        Dim strArgument As String = "'" + argument + "'"
        Dim strClientId As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + strClientId + ", " + strArgument + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' This must equal the argument set in Page_Load; any other argument leaves the label
        ' unchanged.
        If e.Argument = "ListBox1" Then
            Dim strSel As String = ""
            Dim i As ListItem
            For Each i In ListBox1.Items
                If i.Selected = True Then
                    ' Selecting A and B gives " A, B,".
                    strSel += " " + i.Text + ","
                End If
            Next
            ' Empty only when no item is selected.
            If strSel = "" Then
                Me.lblStatus.Text = "Select from listbox."
                Exit Sub
            Else
                Me.lblStatus.Text = "Selected items : " + strSel
            End If
        End If
    End Sub
End Class
End Namespace
