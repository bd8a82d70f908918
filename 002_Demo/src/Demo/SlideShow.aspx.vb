' Runs a slide show that steps through five images, benz0.jpg to benz4.jpg, with the current index
' kept in a hidden input. Each CallbackPanel request moves to the next index and wraps from 4 back
' to 0. The start/pause button toggles its own icon and sets the panel's AutoCallbackSpan to 2000
' or 0. The first and last buttons jump straight to index 0 or 4. Every handler that changes the
' picture also updates the hidden index, so the next callback continues from the image on screen.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Demo
Public Class SlideShow
    Inherits System.Web.UI.Page

    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents imgButtonStartPause As System.Web.UI.WebControls.ImageButton
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents imgButtonFirst As System.Web.UI.WebControls.ImageButton
    Protected WithEvents imgButtonLast As System.Web.UI.WebControls.ImageButton
    Protected WithEvents hiddenImageIndex As System.Web.UI.HtmlControls.HtmlInputHidden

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
    End Sub

    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' Example: a stored "2" gives 3 and shows benz3.jpg; a stored "4" gives 5, which wraps to
        ' index 0.
        Dim nextImage As Integer = Integer.Parse(hiddenImageIndex.Value) + 1
        If (nextImage > 4) Then
            hiddenImageIndex.Value = "0"
            Image1.ImageUrl = "images/benz/benz0.jpg"
        Else
            Image1.ImageUrl = String.Format("images/benz/benz{0}.jpg", nextImage)
            hiddenImageIndex.Value = nextImage.ToString()
        End If
    End Sub

    Private Sub imgButtonStartPause_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgButtonStartPause.Click
        ' The current icon file decides the state: while the start icon is showing, a click
        ' switches to the running state.
        If (imgButtonStartPause.ImageUrl.EndsWith("start.gif")) Then
            imgButtonStartPause.Attributes("title") = "Pause"
            imgButtonStartPause.ImageUrl = "images/benz/pause.gif"
            CallbackPanel1.AutoCallbackSpan = 2000
        Else
            imgButtonStartPause.Attributes("title") = "Start"
            imgButtonStartPause.ImageUrl = "images/benz/start.gif"
            CallbackPanel1.AutoCallbackSpan = 0
            ' On pause, the image is reset from the stored index so the picture shown matches the
            ' value the next callback reads.
            Image1.ImageUrl = String.Format("images/benz/benz{0}.jpg", hiddenImageIndex.Value)
        End If
    End Sub

    Private Sub imgButtonFirst_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgButtonFirst.Click
        ' Index 0 is stored with the first image, so the next callback shows benz1.jpg.
        Image1.ImageUrl = "images/benz/benz0.jpg" : hiddenImageIndex.Value = "0"
    End Sub

    Private Sub imgButtonLast_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgButtonLast.Click
        ' Index 4 is stored with the last image, so the next callback wraps to benz0.jpg.
        Image1.ImageUrl = "images/benz/benz4.jpg" : hiddenImageIndex.Value = "4"
    End Sub
End Class
End Namespace
