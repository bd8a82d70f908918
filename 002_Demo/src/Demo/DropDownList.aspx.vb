Imports solroRio.AjaxControls

Namespace Demo
Partial Public Class DropDownListSample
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
        DropDownList1.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "DropDownList1"))
    End Sub

    ''' <summary>
    ''' Builds the client call that routes a callback through the panel. For example, ClientID
    ''' "CallbackPanel1" with argument "DropDownList1" gives DoAjaxCallback('CallbackPanel1',
    ''' 'DropDownList1');. The values are not escaped.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As CallbackPanel, ByVal argument As String) As String
        Dim strArgument As String = "'" + argument + "'"
        Dim strClientId As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + strClientId + ", " + strArgument + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' This must equal the argument set in Page_Load; any other argument does nothing.
        If e.Argument = "DropDownList1" Then
            Dim sel As String = Me.DropDownList1.SelectedItem.Value
            ' A value other than Item1 to Item4 leaves lblStatus as it was.
            If sel = "Item1" Then
                Me.lblStatus.Text = "Selected Item 1"
            ElseIf sel = "Item2" Then
                Me.lblStatus.Text = "Selected Item 2"
            ElseIf sel = "Item3" Then
                Me.lblStatus.Text = "Selected Item 3"
            ElseIf sel = "Item4" Then
                Me.lblStatus.Text = "Selected Item 4"
            End If
        End If
    End Sub

End Class
End Namespace
