' Drives a two-level catalog picker: clicking the series list or the model list triggers a
' callback on CallbackPanel1, which rebuilds the model list and shows a caption and picture for
' the current pair. Page_Load wires each list's client onclick to DoAjaxCallback with the argument
' "Series" or "Model", and GetCallbackMethod builds that script. CallbackPanel1_Request dispatches
' on the argument: UpdateModelList repopulates listModel from the series in listSeries, then
' UpdateCatalog reads both selections. The series and model value strings must agree between
' UpdateModelList and UpdateCatalog, because UpdateCatalog matches the values that the model list
' carries.
Imports System.Web.UI.WebControls

Namespace Demo
Public Class CatalogSample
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

    ''' <summary>
    ''' Handlers are attached only on the first request; on postbacks the page relies on the
    ''' Attributes collection being carried in view state rather than adding them again.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            ' Clicking the series list sends "Series" and clicking the model list sends "Model";
            ' these strings must match the cases tested in CallbackPanel1_Request.
            listSeries.Attributes.Add("onclick", "javascript:" & GetCallbackMethod(CallbackPanel1, "Series"))
            listModel.Attributes.Add("onclick", "javascript:" & GetCallbackMethod(CallbackPanel1, "Model"))
        End If
    End Sub

    ''' <summary>
    ''' Builds the client script for one callback by putting single quotes around the panel's
    ''' ClientID and the argument. For example, ClientID "CallbackPanel1" and argument "Series" give
    ''' DoAjaxCallback('CallbackPanel1', 'Series');. The argument is not escaped, so it must not
    ''' contain a single quote.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As solroRio.AjaxControls.CallbackPanel, ByVal argument As String) As String
        Dim js_arg As String = "'" & argument & "'"
        Dim js_cbp As String = "'" & callbackpanel.ClientID & "'"
        Return "DoAjaxCallback(" + js_cbp + ", " + js_arg + ");"
    End Function

    ''' <summary>
    ''' Dispatches on the argument sent by the clicked list; any other argument leaves the page
    ''' unchanged.
    ''' </summary>
    Private Sub CallbackPanel1_Request(ByVal sender As System.Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' A new series: rebuild the models without keeping the old choice, then force the first
        ' model so UpdateCatalog reads a model that belongs to the new series.
        If e.Argument = "Series" Then
            UpdateModelList(False)
            listModel.SelectedIndex = 0
            UpdateCatalog()
        ElseIf e.Argument = "Model" Then
            ' A new model: the list is rebuilt for the current series and the posted model value
            ' is selected again, so UpdateCatalog shows the model the user clicked.
            UpdateModelList(True)
            UpdateCatalog()
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected series and model values to a caption and an image path by appending the
    ''' series folder and then the model's file name to the base folder. The series is tested first
    ''' because some model values, such as "Sedan" and "Security_vehicle", occur in more than one
    ''' series. Example: SeriesX5 with X5 gives the caption "X5" and a path ending in
    ''' SeriesX5/X5.bmp. Both lists must have a selected item, since SelectedItem.Value is read
    ''' directly.
    ''' </summary>
    Private Sub UpdateCatalog()
        Dim selectedSeries, selectedModel, caption, imageurl As String

        selectedSeries = listSeries.SelectedItem.Value
        selectedModel = listModel.SelectedItem.Value
        caption = ""
        imageurl = "images/bmw/"

        ' Each series branch appends its folder once, and then at most one model branch appends
        ' the file name.
        If selectedSeries = "SeriesZ4" Then
            imageurl &= "SeriesZ4/"
            If selectedModel = "Z4_Coupe" Then
                caption = "Z4 Coupé"
                imageurl &= "Z4_Coupé.bmp"
            ElseIf selectedModel = "Z4_Roadster" Then
                caption = "Z4 Roadster"
                imageurl &= "Z4_Roadster.bmp"
            ElseIf selectedModel = "Z4_Roadster_Individual" Then
                caption = "Z4 Roadster Individual"
                imageurl &= "Z4_Roadster_Individual.bmp"
            End If
        ElseIf selectedSeries = "SeriesX5" Then
            imageurl &= "SeriesX5/"
            If selectedModel = "BMW_Individual_X5" Then
                caption = "BMW Individual X5"
                imageurl &= "BMW_Individual_X5.bmp"
            ElseIf selectedModel = "Security_vehicle" Then
                caption = "Security vehicle"
                imageurl &= "Security_vehicle.bmp"
            ElseIf selectedModel = "X5" Then
                caption = "X5"
                imageurl &= "X5.bmp"
            End If
        ElseIf selectedSeries = "SeriesM" Then
            imageurl &= "SeriesM/"
            If selectedModel = "M3_Convertible" Then
                caption = "M3 Convertible"
                imageurl &= "M3_Convertible.bmp"
            ElseIf selectedModel = "M3_Coupé" Then
                caption = "M3 Coupé"
                imageurl &= "M3_Coupé.bmp"
            ElseIf selectedModel = "M5_Individual" Then
                caption = "M5 Individual"
                imageurl &= "M5_Individual.bmp"
            ElseIf selectedModel = "M6" Then
                caption = "M6"
                imageurl &= "M6.bmp"
            ElseIf selectedModel = "M6_Individual" Then
                caption = "M6 Individual"
                imageurl &= "M6_Individual.bmp"
            ElseIf selectedModel = "Z4_M_Coupé" Then
                caption = "Z4 M Coupé"
                imageurl &= "Z4_M_Coupé.bmp"
            ElseIf selectedModel = "Z4_M_Roadster" Then
                caption = "Z4 M Roadster"
                imageurl &= "Z4_M_Roadster.bmp"
            End If
        ElseIf selectedSeries = "Series7" Then
            imageurl &= "Series7/"
            If selectedModel = "BMW_Individual_7_Series_Sedan" Then
                caption = "Individual Sedan"
                imageurl &= "BMW_Individual_7_Series_Sedan.bmp"
            ElseIf selectedModel = "Security_vehicle" Then
                caption = "Security Vehicle"
                imageurl &= "Security_vehicle.bmp"
            ElseIf selectedModel = "Sedan" Then
                caption = "Sedan"
                imageurl &= "Sedan.bmp"
            End If
        ElseIf selectedSeries = "Series6" Then
            imageurl &= "Series6/"
            If selectedModel = "BMW_Individual_6_Series_Convertible" Then
                caption = "BMW Individual 6 Series Convertible"
                imageurl &= "BMW_Individual_6_Series_Convertible.bmp"
            ElseIf selectedModel = "BMW_Individual_6_Series_Coupé" Then
                caption = "BMW Individual 6 Series Coupé"
                imageurl &= "BMW_Individual_6_Series_Coupé.bmp"
            ElseIf selectedModel = "Convertible" Then
                caption = "Convertible"
                imageurl &= "Convertible.bmp"
            ElseIf selectedModel = "Coupé" Then
                caption = "Coupé"
                imageurl &= "Coupé.bmp"
            End If
        ElseIf selectedSeries = "Series5" Then
            imageurl &= "Series5/"
            If selectedModel = "BMW_Individual_5_Series_Sedan" Then
                caption = "BMW Individual 5 Series Sedan"
                imageurl &= "BMW_Individual_5_Series_Sedan.bmp"
            ElseIf selectedModel = "BMW_Individual_5_Series_Touring" Then
                caption = "BMW Individual 5 Series Touring"
                imageurl &= "BMW_Individual_5_Series_Touring.bmp"
            ElseIf selectedModel = "Sedan" Then
                caption = "Sedan"
                imageurl &= "Sedan.bmp"
            ElseIf selectedModel = "Touring" Then
                caption = "Touring"
                imageurl &= "Touring.bmp"
            End If
        ElseIf selectedSeries = "Series3" Then
            imageurl &= "Series3/"
            If selectedModel = "BMW_convertible" Then
                caption = "BMW convertible"
                imageurl &= "BMW_convertible.bmp"
            ElseIf selectedModel = "BMW_coupe" Then
                caption = "BMW coupe"
                imageurl &= "BMW_coupe.bmp"
            ElseIf selectedModel = "BMW_coupe_2006" Then
                caption = "BMW coupe 2006"
                imageurl &= "BMW_coupe_2006.bmp"
            ElseIf selectedModel = "BMW_Individual_3_ Series_Touring" Then
                caption = "BMW Individual 3 Series_Touring"
                imageurl &= "BMW_Individual_3_ Series_Touring.bmp"
            ElseIf selectedModel = "BMW_Individual_3_Series_Convertible" Then
                caption = "BMW Individual 3 Series Convertible"
                imageurl &= "BMW_Individual_3_Series_Convertible.bmp"
            ElseIf selectedModel = "BMW_Individual_3_Series_Coupé" Then
                caption = "BMW Individual 3 Series Coupé"
                imageurl &= "BMW_Individual_3_Series_Coupé.bmp"
            ElseIf selectedModel = "BMW_individual_3_series_sedan" Then
                caption = "BMW individual 3 series_sedan"
                imageurl &= "BMW_individual_3_series_sedan.bmp"
            ElseIf selectedModel = "BMW_sedan" Then
                caption = "BMW sedan"
                imageurl &= "BMW_sedan.bmp"
            End If
        End If

        ' If no branch matched, the caption is empty and imageurl is only the folder prefix (plus
        ' the series folder when just the series matched), and both are still written to the page.
        lblModelName.Text = caption
        Image1.ImageUrl = imageurl

    End Sub

    ''' <summary>
    ''' Clears the current selection and, for a recognised series, replaces listModel's items with
    ''' that series' models, each added with its display text first and its value second. An
    ''' unrecognised series leaves the old items in place. When saveselection is True, it then
    ''' selects the model again by its posted value.
    ''' </summary>
    Private Sub UpdateModelList(ByVal saveselection As Boolean)
        Dim selectedSeries, selectedModel As String
        Dim n, i As Integer

        ' Because the selection is cleared first, the list ends with nothing selected when
        ' saveselection is False or no posted value matches, until the caller sets one.
        listModel.ClearSelection()
        selectedSeries = listSeries.SelectedItem.Value

        If selectedSeries = "SeriesZ4" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("Z4 Coupé", "Z4_Coupe"))
            listModel.Items.Add(New ListItem("Z4 Roadster", "Z4_Roadster"))
            listModel.Items.Add(New ListItem("Z4 Roadster Individual", "Z4_Roadster_Individual"))
        ElseIf selectedSeries = "SeriesX5" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("BMW Individual X5", "BMW_Individual_X5"))
            listModel.Items.Add(New ListItem("Security vehicle", "Security_vehicle"))
            listModel.Items.Add(New ListItem("X5", "X5"))
        ElseIf selectedSeries = "SeriesM" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("M3 Convertible", "M3_Convertible"))
            listModel.Items.Add(New ListItem("M3 Coupé", "M3_Coupé"))
            listModel.Items.Add(New ListItem("M5 Individual", "M5_Individual"))
            listModel.Items.Add(New ListItem("M6", "M6"))
            listModel.Items.Add(New ListItem("M6 Individual", "M6_Individual"))
            listModel.Items.Add(New ListItem("Z4 M Coupé", "Z4_M_Coupé"))
            listModel.Items.Add(New ListItem("Z4 M Roadster", "Z4_M_Roadster"))
        ElseIf selectedSeries = "Series7" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("Individual Sedan", "BMW_Individual_7_Series_Sedan"))
            listModel.Items.Add(New ListItem("Security vehicle", "Security_vehicle"))
            listModel.Items.Add(New ListItem("Sedan", "Sedan"))
        ElseIf selectedSeries = "Series6" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("Individual Convertible", "BMW_Individual_6_Series_Convertible"))
            listModel.Items.Add(New ListItem("Individual Coupé", "BMW_Individual_6_Series_Coupé"))
            listModel.Items.Add(New ListItem("Convertible", "Convertible"))
            listModel.Items.Add(New ListItem("Coupé", "Coupé"))
        ElseIf selectedSeries = "Series5" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("Individual Sedan", "BMW_Individual_5_Series_Sedan"))
            listModel.Items.Add(New ListItem("Individual Touring", "BMW_Individual_5_Series_Touring"))
            listModel.Items.Add(New ListItem("Sedan", "Sedan"))
            listModel.Items.Add(New ListItem("Touring", "Touring"))
        ElseIf selectedSeries = "Series3" Then
            listModel.Items.Clear()
            listModel.Items.Add(New ListItem("Convertible", "BMW_convertible"))
            listModel.Items.Add(New ListItem("Coupe", "BMW_coupe"))
            listModel.Items.Add(New ListItem("Coupe 2006", "BMW_coupe_2006"))
            listModel.Items.Add(New ListItem("Individual Touring", "BMW_Individual_3_ Series_Touring"))
            listModel.Items.Add(New ListItem("Individual Convertible", "BMW_Individual_3_Series_Convertible"))
            listModel.Items.Add(New ListItem("Individual Coupé", "BMW_Individual_3_Series_Coupé"))
            listModel.Items.Add(New ListItem("Individual Sedan", "BMW_individual_3_series_sedan"))
            listModel.Items.Add(New ListItem("Sedan", "BMW_sedan"))
        End If

        If saveselection Then
            ' This looks up the posted field named exactly "listModel", so it relies on the
            ' control's posted name being that string; the rebuild above does not change the
            ' posted value.
            selectedModel = Request.Form("listModel")
            n = listModel.Items.Count
            ' A linear scan over the rebuilt items: the first item whose value equals the posted
            ' one is selected, and if none matches nothing is selected.
            For i = 0 To n - 1
                If listModel.Items(i).Value = selectedModel Then
                    listModel.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

    End Sub

End Class
End Namespace
