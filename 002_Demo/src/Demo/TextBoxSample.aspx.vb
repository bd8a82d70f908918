Imports solroRio.AjaxControls
Imports System.Web
Imports System.Web.UI.WebControls


Namespace Demo
Public Class TextBoxSample
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents TextBoxData As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblCharacters As System.Web.UI.WebControls.Label
    Protected WithEvents lblSpace As System.Web.UI.WebControls.Label
    Protected WithEvents lblCapital As System.Web.UI.WebControls.Label
    Protected WithEvents txtDisplay As System.Web.UI.WebControls.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Attached on every load, so each key release in the box sends a callback to the panel
        ' with the fixed argument "TextBoxData", which the Request handler checks for.
        TextBoxData.Attributes.Add("onkeyup", "javascript:" + GetCallbackMethod(CallbackPanel1, "TextBoxData"))
    End Sub

    ''' <summary>
    ''' Builds the client-side call by wrapping the panel's ClientID and the argument in single
    ''' quotes; for a ClientID of CallbackPanel1 and the argument TextBoxData it returns
    ''' DoAjaxCallback('CallbackPanel1', 'TextBoxData');.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal panel As CallbackPanel, ByVal argument As String) As String
        Dim arg As String = "'" + argument + "'"
        Dim target As String = "'" + panel.ClientID + "'"
        Return "DoAjaxCallback(" + target + ", " + arg + ");"

    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request

        ' Any other argument leaves the display box and the counts unchanged.
        If e.Argument = "TextBoxData" Then

            Dim data As String = TextBoxData.Text
            txtDisplay.Text = data
            UpdateStatistics(data)
        End If


    End Sub

    Private Sub UpdateStatistics(ByVal data As String)
        Dim capital As Integer = 0
        Dim space As Integer = 0

        ' Upper case is tested first, so each character adds to at most one count; "Hi There"
        ' gives 8 characters, 2 capitals and 1 space.
        For Each ch As Char In data
            If Char.IsUpper(ch) Then
                capital += 1
            ElseIf Char.IsWhiteSpace(ch) Then
                space += 1
            End If
        Next

        ' The length counts every character, including those that are neither capitals nor white
        ' space.
        lblCharacters.Text = data.Length.ToString
        lblCapital.Text = capital.ToString
        lblSpace.Text = space.ToString
    End Sub

End Class
End Namespace
