' Shows a server model's name, notes and picture on a callback, with a checkbox that turns the
' callback panel's Cached property on or off. Page_Load puts a DoAjaxCallback call with argument
' "Model" on rbModel's onclick, and CallbackPanel1_Request answers that argument after a
' one-second pause by filling the labels and image from the selected value.
' cbxEnableCache_CheckedChanged runs on a postback where the box changed, sets Cached to match and
' reselects the first model.
Imports solroRio.AjaxControls


Namespace Demo
Partial Public Class EnableCache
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

        'add call back method to eache radiobutton
        rbModel.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(CallbackPanel1, "Model"))

    End Sub

    ''' <summary>
    ''' Returns e.g. DoAjaxCallback('CallbackPanel1', 'Model'); when the ClientID is CallbackPanel1;
    ''' the argument is quoted as is, so it must not contain a single quote.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As CallbackPanel, ByVal argument As String) As String
        Dim strArgument As String = "'" + argument + "'"
        Dim strClientId As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + strClientId + ", " + strArgument + ");"
    End Function

    ''' <summary>
    ''' The If/Else is the same as assigning Checked to Cached: checked gives True, cleared gives
    ''' False.
    ''' </summary>
    Private Sub cbxEnableCache_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEnableCache.CheckedChanged

        If Me.cbxEnableCache.Checked Then
            Me.CallbackPanel1.Cached = True
        Else
            Me.CallbackPanel1.Cached = False
        End If
        ' Moves the radio selection back to index 0 after each change of the cache setting.
        Me.rbModel.SelectedIndex = 0

    End Sub

    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' Must match the "Model" string passed in Page_Load; other arguments change nothing.
        If e.Argument = "Model" Then
            Dim modelName As String = ""
            Dim notes As String = ""
            Dim strImagePath As String = "images/servers/"
            'sleep 1 second and see cached content
            System.Threading.Thread.Sleep(1000)

            Dim SelectedModel As String = Me.rbModel.SelectedItem.Value
            ' Unknown values fall through all Cases, leaving empty texts and the image URL at
            ' images/servers/.
            Select Case SelectedModel
                Case "pedge6800"
                    modelName = "Dell Power Edge 6800 ( Tower Server )"
                    notes = "Multitasking server for businesses with 50+ employees seeking a 64-bit quad-processor solution."
                    strImagePath += "pedge_6800.jpg"
                Case "pedge6850"
                    modelName = "Dell Power Edge 6850 ( Rack Server )"
                    notes = "Businesses with 50 or more employees seeking quad-processor performance in a rack-optimized chassis."
                    strImagePath += "pedge_6850.jpg"
                Case "blade"
                    modelName = "Blade Servers"
                    notes = "The ultimate in scalable performance, capacity and management."
                    strImagePath += "servers_blade.jpg"
                Case "precision690"
                    modelName = "Dell Precision 690"
                    notes = "Advanced engineering and 3D graphics, heavy technical computing, multi-threaded applications or multi-tasking environments."
                    strImagePath += "precn690.jpg"
            End Select
            Me.lblNotes.Text = notes
            Me.lblModelName.Text = modelName
            Me.modelImage.ImageUrl = strImagePath
        End If
    End Sub
End Class
End Namespace
