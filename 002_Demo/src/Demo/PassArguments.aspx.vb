Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Demo
''' <summary>
''' Adds two numbers that arrive in the callback argument.
''' </summary>
Public Class PassArguments
    Inherits System.Web.UI.Page

    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
    Protected WithEvents sumButton As System.Web.UI.WebControls.Button
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox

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
        sumButton.Attributes.Add("onclick", "javascript:calculate();return false;")
    End Sub

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        'Ajax Call With Argument
        Me.lblStatus.Text = "Total (A+B) = "
        ' The argument is expected as "A,B". For example, "2,3" shows "Total (A+B) = 5". An empty
        ' argument leaves just the prefix.
        If (e.Argument IsNot Nothing AndAlso e.Argument.Length > 0) Then
            Try
                ' Only the first two parts are read. A missing second part, a non-number or an
                ' overflow replaces the label with the error text.
                Dim params() As String = e.Argument.Split(","c), numA As Integer, numB As Integer, numSum As Integer
                numA = Integer.Parse(params(0)) : numB = Integer.Parse(params(1)) : numSum = numA + numB
                lblStatus.Text += numSum.ToString
            Catch ex As Exception
                lblStatus.Text = ex.Message
            End Try
        End If
    End Sub
End Class
End Namespace
