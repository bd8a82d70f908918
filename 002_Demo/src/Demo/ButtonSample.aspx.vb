' Wires four kinds of button so that a click runs a client-side callback through CallbackPanel1
' instead of an ordinary postback, then reports which button was clicked. Page_Load attaches
' onclick script built by GetCallbackMethod, passing each button's own name as the argument. The
' panel's Request handler matches that argument and sets the status label.
Imports solroRio.AjaxControls
Imports System.Web.UI

Namespace Demo
  Public Class ButtonSample
    Inherits System.Web.UI.Page

    Protected WithEvents InputButton1 As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents CallbackPanel1 As CallbackPanel
    Protected WithEvents LinkButton1 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
    Protected WithEvents SubmitButton1 As System.Web.UI.WebControls.Button
    Protected WithEvents ImageButton1 As System.Web.UI.WebControls.ImageButton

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

    ''' <summary>
    ''' The attributes are added on every request, not only the first. The submit, image and link
    ''' buttons get "return false;" so the browser skips their own submit or navigation once the
    ''' callback has started. InputButton1 gets no such suffix.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      InputButton1.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "InputButton1"))
      SubmitButton1.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "SubmitButton1") + "return false;")
      ImageButton1.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "ImageButton1") + "return false;")
      LinkButton1.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "LinkButton1") + "return false;")
    End Sub

    ''' <summary>
    ''' Returns script such as DoAjaxCallback('CallbackPanel1', 'LinkButton1'); when the panel's
    ''' ClientID is CallbackPanel1. ClientID is used so the call names the panel as it is rendered
    ''' on the client.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As CallbackPanel, ByVal argument As String) As String
      Dim tmpArgument As String = "'" + argument + "'"
      Dim tmpContainerName As String = "'" + callbackpanel.ClientID + "'"
      Return "DoAjaxCallback(" + tmpContainerName + ", " + tmpArgument + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
      ' Each case matches a string passed in Page_Load. Any other argument leaves the label
      ' unchanged.
      Select Case e.Argument
        Case "InputButton1"
          lblStatus.Text = "Clicked InputButton1"
        Case "SubmitButton1"
          lblStatus.Text = "Clicked SubmitButton1"
        Case "ImageButton1"
          lblStatus.Text = "Clicked ImageButton1"
        Case "LinkButton1"
          lblStatus.Text = "Clicked LinkButton1"
      End Select
    End Sub
  End Class

End Namespace
