' Keeps a running total across callbacks: each click of sumButton adds the number in textBox1 to a
' total held in a hidden input. Page_Load makes the button's onclick call DoAjaxCallback for
' CallbackPanel1 and then return false. The Request handler reads the hidden total and the text
' box, shows the sum and writes it back to the hidden field. A check box sets the panel's
' SaveState flag on each change.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Demo
Public Class SaveState
    Inherits System.Web.UI.Page

    Protected WithEvents textBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents sumButton As System.Web.UI.WebControls.Button
    Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
    Protected WithEvents hiddenTotal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents chkSaveState As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel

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
        sumButton.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "sumButton") + "return false;")
    End Sub

    Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
        Dim ActionName As String = "'" + argument + "'", CallbackPanelID As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + CallbackPanelID + ", " + ActionName + ");"
    End Function

    ''' <summary>
    ''' Example: hidden value "5" and text "3" give "Total = 8" and store "8"; an empty field counts
    ''' as zero.
    ''' </summary>
    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        Try
            Dim intResult As Integer = 0

            If (hiddenTotal.Value IsNot Nothing AndAlso hiddenTotal.Value.Length > 0) Then
                intResult = intResult + Integer.Parse(hiddenTotal.Value)
            End If

            If (textBox1.Text IsNot Nothing AndAlso textBox1.Text.Length > 0) Then
                intResult = intResult + Integer.Parse(textBox1.Text)
            End If

            lblStatus.Text = "Total = " + intResult.ToString
            ' Writing the sum back makes it the starting value for the next callback.
            hiddenTotal.Value = intResult.ToString

        Catch ex As Exception
            ' If either field fails Integer.Parse, the error message replaces the total and the
            ' hidden value keeps its old number.
            lblStatus.Text = ex.Message
        End Try
    End Sub

    Private Sub chkSaveState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveState.CheckedChanged
        If chkSaveState.Checked Then
            Me.CallbackPanel1.SaveState = True
        Else
            Me.CallbackPanel1.SaveState = False
        End If
    End Sub

End Class
End Namespace
