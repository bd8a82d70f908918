Namespace Demo
  ''' <summary>
  ''' Adds two numbers in a callback and can write its own markup into the reply.
  ''' </summary>
  Public Class CustomRender
      Inherits System.Web.UI.Page

    Protected WithEvents Label1 As System.Web.UI.WebControls.Label

#Region " Web Form Designer Generated Code "

      'This call is required by the Web Form Designer.
      <System.Diagnostics.DebuggerStepThrough()> _
      Private Sub InitializeComponent()

      End Sub
      Protected WithEvents cbxCustomRender As System.Web.UI.WebControls.CheckBox
      Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
      Protected WithEvents sumButton As System.Web.UI.WebControls.Button
      Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
      Protected WithEvents textBox1 As System.Web.UI.WebControls.TextBox
      Protected WithEvents textBox2 As System.Web.UI.WebControls.TextBox

      Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
          'CODEGEN: This method call is required by the Web Form Designer
          'Do not modify it using the code editor.
          InitializeComponent()
      End Sub

#End Region

      ''' <summary>
      ''' The button's onclick starts a callback with the argument "sum"; "return false;" keeps it
      ''' from posting the form.
      ''' </summary>
      Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
          'Put user code to initialize the page here
          sumButton.Attributes.Add("onclick", "javascript:" & GetCallbackMethod(CallbackPanel1, "sum") & "return false;")
      End Sub

      Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
          Dim QArgument As String = "'" & argument & "'"
          Dim QPanel As String = "'" & callbackpanel.ClientID & "'"
          Return "DoAjaxCallback(" + QPanel + ", " + QArgument + ");"
      End Function

      Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
          lblStatus.Text = "Total (A+B) = "
          ' Empty or non-numeric text, or a sum past Integer.MaxValue, shows the error text instead.
          Try
              Dim number1 As Integer = Integer.Parse(textBox1.Text)
              Dim number2 As Integer = Integer.Parse(textBox2.Text)

              Dim total As Integer = number1 + number2

              lblStatus.Text &= total.ToString
          Catch ex As Exception
              lblStatus.Text = ex.Message
          End Try

          ' When checked, the reply carries the total in bold, e.g. "<b>Total (A+B) = 5</b>" for 2
          ' and 3.
          If cbxCustomRender.Checked Then
              e.ResponseWriter.Write("<b>" & lblStatus.Text & "</b>")
          End If

      End Sub
  End Class

End Namespace
