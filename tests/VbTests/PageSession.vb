<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One page of the running site, used as a browser would: it keeps the form's fields and posts
''' them back, in full or as a callback, and takes up the fields that each answer renders.
''' </summary>
Public Class PageSession
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/")
    Private Shared ReadOnly Client As New HttpClient()

    Private ReadOnly url As String
    Public Fields As New Dictionary(Of String, String)

    Public Sub New(ByVal path As String)
        url = BaseUrl & path
    End Sub

    Public Async Function [Get]() As Task(Of String)
        Dim html As String = Await Client.GetStringAsync(url)
        Fields = ReadFields(html, New Dictionary(Of String, String))
        Return html
    End Function

    ''' <summary>A full postback of the form, with some fields set for this post.</summary>
    Public Async Function Post(ByVal ParamArray [set] As (Name As String, Value As String)()) As Task(Of String)
        Dim html As String = Await Send(Body([set]))
        Fields = ReadFields(html, New Dictionary(Of String, String))
        Return html
    End Function

    ''' <summary>A callback as DoAjaxCallback sends it for a panel that saves state.</summary>
    Public Function Callback(ByVal argument As String, ByVal ParamArray [set] As (Name As String, Value As String)()) As Task(Of String)
        Return PanelCallback("CallbackPanel1", argument, [set])
    End Function

    Public Async Function PanelCallback(ByVal panel As String, ByVal argument As String, ByVal ParamArray [set] As (Name As String, Value As String)()) As Task(Of String)
        Dim fieldsToSend = Body([set])
        fieldsToSend.Add(New KeyValuePair(Of String, String)("acClientID", panel))
        fieldsToSend.Add(New KeyValuePair(Of String, String)("acEventArgument", argument))
        Dim answer As String = Await Send(fieldsToSend)
        Fields = ReadFields(answer, Fields)
        Return answer
    End Function

    Public Async Function Send(ByVal fieldsToSend As List(Of KeyValuePair(Of String, String))) As Task(Of String)
        Dim response = Await Client.PostAsync(url, New FormUrlEncodedContent(fieldsToSend))
        Return Await response.Content.ReadAsStringAsync()
    End Function

    Private Function Body(ByVal [set] As (Name As String, Value As String)()) As List(Of KeyValuePair(Of String, String))
        Return Fields.Where(Function(f) Not [set].Any(Function(s) s.Name = f.Key)) _
            .Concat([set].Select(Function(s) New KeyValuePair(Of String, String)(s.Name, s.Value))).ToList()
    End Function

    ''' <summary>The text, hidden and password fields and the checked boxes that a submit would send.</summary>
    Private Shared Function ReadFields(ByVal html As String, ByVal found As Dictionary(Of String, String)) As Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(html, "<input[^>]*>")
            Dim name As String = Attribute(input.Value, "name"), type As String = Attribute(input.Value, "type")
            If name = "" Then Continue For
            If type = "text" OrElse type = "hidden" OrElse type = "password" Then
                found(name) = Attribute(input.Value, "value")
            ElseIf (type = "checkbox" OrElse type = "radio") AndAlso input.Value.Contains("checked") Then
                found(name) = If(input.Value.Contains("value="), Attribute(input.Value, "value"), "on")
            End If
        Next
        Return found
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m = Regex.Match(tag, " " & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), "")
    End Function

    ''' <summary>The inner text of the element with this id (in a grid's row, with the row's suffix).</summary>
    Public Shared Function Text(ByVal html As String, ByVal id As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(html, "id=""" & id & "(_[0-9]+)?""[^>]*>([^<]*)<").Groups(2).Value).Trim()
    End Function

    ''' <summary>The start tag of the element with this id.</summary>
    Public Shared Function Tag(ByVal html As String, ByVal id As String) As String
        Return Regex.Match(html, "<[^>]* id=""" & id & """[^>]*>").Value
    End Function

    ''' <summary>The callback argument of the grid's button or link with this text.</summary>
    Public Shared Function GridButton(ByVal html As String, ByVal text As String, Optional ByVal index As Integer = 0) As String
        Return WebUtility.HtmlDecode(Regex.Matches(html, "DoAjaxCallback\(&#39;CallbackPanel1&#39;, &#39;([^&]*)&#39;\);return false;""[^>]*>" _
            & Regex.Escape(text) & "<")(index).Groups(1).Value)
    End Function
End Class
