' Reports the state of whichever of two check boxes was just clicked. Each box's onclick sends its
' own name as the callback argument to CallbackPanel1, and the handler writes that box's state
' into lblStatus.
Namespace Demo
Public Class CheckBoxSample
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
        ' Both boxes share one panel, so the argument is what tells the handler which box changed.
        CheckBox1.Attributes.Add("onclick", "javascript:" & GetCallbackMethod(CallbackPanel1, "CheckBox1"))
        CheckBox2.Attributes.Add("onclick", "javascript:" & GetCallbackMethod(CallbackPanel1, "CheckBox2"))
    End Sub

    ''' <summary>
    ''' For example, the argument "CheckBox1" yields DoAjaxCallback('&lt;panel ClientID&gt;',
    ''' 'CheckBox1');.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
        Dim js_arg As String = "'" & argument & "'"
        Dim js_cbp As String = "'" & callbackpanel.ClientID & "'"
        Return "DoAjaxCallback(" + js_cbp + ", " + js_arg + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request

        ' Only the clicked box is reported; its text replaces whatever the previous callback
        ' wrote, and an unknown argument leaves the label unchanged.
        Select Case e.Argument
            Case "CheckBox1"
                If CheckBox1.Checked Then
                    lblStatus.Text = "VB.NET Checked"
                Else
                    lblStatus.Text = "VB.NET UnChecked"
                End If
            Case "CheckBox2"
                If CheckBox2.Checked Then
                    lblStatus.Text = "C#.NET Checked"
                Else
                    lblStatus.Text = "C#.NET UnChecked"
                End If
        End Select

    End Sub

End Class
End Namespace
