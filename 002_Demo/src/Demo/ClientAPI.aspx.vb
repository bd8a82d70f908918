Namespace Demo
  ''' <summary>
  ''' Same sum as CustomRender, but the button calls the client function calculate() rather than
  ''' generated callback script.
  ''' </summary>
  Public Class ClientAPI
      Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

      'This call is required by the Web Form Designer.
      <System.Diagnostics.DebuggerStepThrough()> _
      Private Sub InitializeComponent()

      End Sub

      Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
      Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
      Protected WithEvents sumButton As System.Web.UI.WebControls.Button
      Protected WithEvents textBox2 As System.Web.UI.WebControls.TextBox
      Protected WithEvents textBox1 As System.Web.UI.WebControls.TextBox

      Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
          'CODEGEN: This method call is required by the Web Form Designer
          'Do not modify it using the code editor.
          InitializeComponent()
      End Sub

#End Region

      ''' <summary>
      ''' "return false;" stops the button from posting the form, leaving the work to calculate().
      ''' </summary>
      Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
          'Put user code to initialize the page here
          sumButton.Attributes.Add("onclick", "javascript:calculate();return false;")
      End Sub

      Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
          lblStatus.Text = "Total (A+B) = "
          ' "2" and "3" give "Total (A+B) = 5"; empty or non-numeric text shows the error text instead.
          Try
              Dim number1 As Integer = Integer.Parse(textBox1.Text)
              Dim number2 As Integer = Integer.Parse(textBox2.Text)
              Dim total As Integer = number1 + number2
              lblStatus.Text &= total.ToString
          Catch ex As Exception
              lblStatus.Text = ex.Message
          End Try
      End Sub

  End Class

End Namespace
