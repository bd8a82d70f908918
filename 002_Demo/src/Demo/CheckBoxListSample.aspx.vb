' Keeps a label's font style in step with a check box list of four items: every click on the list
' triggers a callback on CallbackPanel1 with "UpdateStyle", and the handler copies each item's
' checked state onto the label's font.
Namespace Demo
Public Class CheckBoxListSample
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
        ' The handler is attached on every load, postbacks included, so the onclick is present on
        ' each render.
        CheckBoxList1.Attributes.Add("onclick", "javascript:" & GetCallbackMethod(CallbackPanel1, "UpdateStyle"))
    End Sub

    Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
        Dim js_arg As String = "'" & argument & "'"
        Dim js_cbp As String = "'" & callbackpanel.ClientID & "'"
        Return "DoAjaxCallback(" + js_cbp + ", " + js_arg + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        If e.Argument = "UpdateStyle" Then
            UpdateStyle()
        End If
    End Sub

    ''' <summary>
    ''' Items are read by position, so the list needs at least four items in the order bold, italic,
    ''' underline, strikeout.
    ''' </summary>
    Private Sub UpdateStyle()

        lblStatus.Font.Bold = CheckBoxList1.Items(0).Selected
        lblStatus.Font.Italic = CheckBoxList1.Items(1).Selected
        lblStatus.Font.Underline = CheckBoxList1.Items(2).Selected
        lblStatus.Font.Strikeout = CheckBoxList1.Items(3).Selected

    End Sub

End Class
End Namespace
