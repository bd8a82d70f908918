' Restyles a label from a checkbox list through a CallbackPanel. On load, the list gets an onclick
' script that names the panel and the argument "UpdateStyle". When the panel raises Request with
' that argument, the label's bold, italic, underline and strikeout flags are copied from the first
' four checkboxes.
Imports solroRio.AjaxControls

Namespace Demo
Public MustInherit Class UserControl
    Inherits System.Web.UI.UserControl

    Protected WithEvents CheckBoxList1 As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents lblStatus As System.Web.UI.WebControls.Label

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

        ' The script is attached on every load, not only the first, so it is present on each
        ' render.
        CheckBoxList1.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(CallbackPanel1, "UpdateStyle"))
    End Sub

    ''' <summary>
    ''' If the panel's ClientID is CallbackPanel1, the result is DoAjaxCallback('CallbackPanel1',
    ''' 'UpdateStyle'); and the argument is placed between single quotes exactly as given.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As CallbackPanel, ByVal argument As String) As String
        Dim strArgument As String = "'" + argument + "'"
        Dim clientID As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + clientID + ", " + strArgument + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' The argument compared here is the same string that Page_Load wrote into the onclick
        ' script.
        If e.Argument = "UpdateStyle" Then
            UpdateStyle()
        End If
    End Sub

    ''' <summary>
    ''' The list needs at least four items, in the order bold, italic, underline, strikeout, or the
    ''' indexing fails. Clearing a box turns its style off again.
    ''' </summary>
    Private Sub UpdateStyle()
        lblStatus.Font.Bold = CheckBoxList1.Items(0).Selected
        lblStatus.Font.Italic = CheckBoxList1.Items(1).Selected
        lblStatus.Font.Underline = CheckBoxList1.Items(2).Selected
        lblStatus.Font.Strikeout = CheckBoxList1.Items(3).Selected
    End Sub

End Class
End Namespace
