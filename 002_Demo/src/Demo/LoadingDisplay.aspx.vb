' Builds a page where picking a server model in a radio list loads that model's name, description
' and picture through a CallbackPanel request instead of a full postback. Page_Load attaches
' client script to the radio list that calls DoAjaxCallback with the panel's client ID and the
' argument "Model". The Request handler acts only when e.Argument equals that same string. It
' waits one second, then reads the selected radio value and fills the labels and the image from
' it.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Demo
Public Class LoadingDisplay
    Inherits System.Web.UI.Page

    Protected WithEvents lblNotes As System.Web.UI.WebControls.Label
    Protected WithEvents rbModel As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents modelImage As System.Web.UI.WebControls.Image
    Protected WithEvents lblModelName As System.Web.UI.WebControls.Label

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
        rbModel.Attributes.Add("onclick", "javascript:" + GetCallbackMethod(Me.CallbackPanel1, "Model"))
    End Sub

    ''' <summary>
    ''' Builds the client call as a JavaScript statement with both values in single quotes; e.g. a
    ''' ClientID of "CallbackPanel1" and argument "Model" give DoAjaxCallback('CallbackPanel1',
    ''' 'Model');.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
        Dim ActionName As String = "'" + argument + "'", CallbackPanelID As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + CallbackPanelID + ", " + ActionName + ");"
    End Function

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' The string tested here must match the argument passed to GetCallbackMethod in Page_Load,
        ' or the handler does nothing.
        If (e.Argument = "Model") Then
            ' The image URL starts as the folder path and gets a file name appended below; e.g.
            ' "pedge6850" gives "images/servers/pedge_6850.jpg".
            Dim modelName As String = "", modelImageUrl As String = "images/servers/", modelDesc As String = ""
            ' Holds the callback for one second before any output is set.
            Threading.Thread.Sleep(1000)
            Dim model As String = rbModel.SelectedItem.Value
            If (model = "pedge6800") Then
                modelName = "Dell Power Edge 6800 ( Tower Server )"
                modelDesc = "Multitasking server for businesses with 50+ employees seeking a 64-bit quad-processor solution."
                modelImageUrl = modelImageUrl + "pedge_6800.jpg"
            ElseIf (model = "pedge6850") Then
                modelName = "Dell Power Edge 6850 ( Rack Server )"
                modelDesc = "Businesses with 50 or more employees seeking quad-processor performance in a rack-optimized chassis."
                modelImageUrl = modelImageUrl + "pedge_6850.jpg"
            ElseIf (model = "blade") Then
                modelName = "Blade Servers"
                modelDesc = "The ultimate in scalable performance, capacity and management."
                modelImageUrl = modelImageUrl + "servers_blade.jpg"
            ElseIf (model = "precision690") Then
                modelName = "Dell Precision 690"
                modelDesc = "Advanced engineering and 3D graphics, heavy technical computing, multi-threaded applications or multi-tasking environments."
                modelImageUrl = modelImageUrl + "precn690.jpg"
            End If
            Me.lblNotes.Text = modelDesc
            Me.lblModelName.Text = modelName
            Me.modelImage.ImageUrl = modelImageUrl
        End If
    End Sub
End Class
End Namespace
