' Shows which item of a radio list was chosen, without a full postback. Page_Load gives the list a
' client onclick that calls DoAjaxCallback with the CallbackPanel's client ID and the argument
' "RadioButtonList1". The panel's Request handler then reads the list's selected value and writes
' a matching message to lblStatus.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Demo
Public Class RadioButtonListSample
    Inherits System.Web.UI.Page

    Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents RadioButtonList1 As System.Web.UI.WebControls.RadioButtonList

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
        RadioButtonList1.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "RadioButtonList1"))
    End Sub

    ''' <summary>
    ''' Wraps the panel's ClientID and the argument in single quotes inside a DoAjaxCallback(...)
    ''' statement; the argument comes back as e.Argument in the Request handler.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
        Dim ActionName As String = "'" + argument + "'", CallbackPanelID As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + CallbackPanelID + ", " + ActionName + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' Only callbacks whose argument matches the one set in Page_Load are handled.
        If (e.Argument = "RadioButtonList1") Then
            ' A click that leaves no item selected gives Nothing here, so the label is left
            ' unchanged.
            If (RadioButtonList1.SelectedItem IsNot Nothing) Then
                Dim strSelectedItem As String = RadioButtonList1.SelectedItem.Value
                ' Values other than "Item 1" to "Item 4" leave lblStatus as it was.
                If (strSelectedItem = "Item 1") Then
                    lblStatus.Text = "Selected Item 1"
                ElseIf (strSelectedItem = "Item 2") Then
                    lblStatus.Text = "Selected Item 2"
                ElseIf (strSelectedItem = "Item 3") Then
                    lblStatus.Text = "Selected Item 3"
                ElseIf (strSelectedItem = "Item 4") Then
                    lblStatus.Text = "Selected Item 4"
                End If
            End If
        End If
    End Sub

End Class
End Namespace
