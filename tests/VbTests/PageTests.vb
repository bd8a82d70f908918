''' <summary>Each VB sample page's job over HTTP: its callbacks as the page's script sends them.</summary>
Public Class PageTests
    ''' <summary>
    ''' Each call builds a new PageSession with its own Fields, so state never carries over between
    ''' tests or between pages. Links taken from Default.aspx pass through here as well, so they
    ''' resolve relative to BaseUrl plus "Demo/".
    ''' </summary>
    Private Shared Function Open(ByVal page As String) As PageSession
        Return New PageSession("Demo/" & page)
    End Function

    <Fact>
    Public Async Function DefaultLinksToEveryPageThatOpens() As Task
        Dim html As String = Await Open("Default.aspx").Get()
        ' Captures every double-quoted href ending in ".aspx". Repeated links are kept, so the
        ' asserted count covers every occurrence, not distinct pages.
        Dim links = Regex.Matches(html, "href=""([^""]+\.aspx)""").Select(Function(m) m.Groups(1).Value).ToList()
        Assert.Equal(21, links.Count)
        For Each link As String In links
            ' Each link gets a fresh session and a GET. GetStringAsync throws on a non-success
            ' status, so a broken page fails here even before the "<form" check.
            Assert.Contains("<form", Await Open(link).Get())
        Next
    End Function

    <Fact>
    Public Async Function ButtonSampleEachButtonCallsBackWithItsName() As Task
        Dim page = Open("ButtonSample.aspx")
        Dim html As String = Await page.Get()
        For Each button As String In {"InputButton1", "SubmitButton1", "ImageButton1", "LinkButton1"}
            ' Tag finds the start tag whose id equals the button name. Inside that attribute the
            ' script's quotes are HTML-encoded as &#39;, and the button's own name must be the
            ' callback argument.
            Assert.Contains("DoAjaxCallback(&#39;CallbackPanel1&#39;, &#39;" & button & "&#39;)", Tag(html, button))
            ' The same session is reused for every button. Callback merges the answer's fields
            ' into Fields, so each later callback posts what the earlier answers rendered.
            Dim answer As String = Await page.Callback(button)
            Assert.StartsWith("r", answer)
            Assert.Equal("Clicked " & button, Text(answer, "lblStatus"))
        Next
    End Function

    <Fact>
    Public Async Function CheckBoxSampleReportsEachBoxState() As Task
        Dim page = Open("CheckBoxSample.aspx")
        Await page.Get()
        ' The second call reports CheckBox2 as unchecked only because no CheckBox2 field is sent.
        ' Callback merges never remove a field, so this holds only while no earlier answer
        ' rendered CheckBox2 checked.
        Assert.Equal("VB.NET Checked", Text(Await page.Callback("CheckBox1", ("CheckBox1", "on")), "lblStatus"))
        Assert.Equal("C#.NET UnChecked", Text(Await page.Callback("CheckBox2", ("CheckBox1", "on")), "lblStatus"))
    End Function

    <Fact>
    Public Async Function CheckBoxListSampleStylesTheLabel() As Task
        Dim page = Open("CheckBoxListSample.aspx")
        Await page.Get()
        ' List items post under "CheckBoxList1$" plus their index. Items 0 and 2 are sent with
        ' Bold and Underline, and items 1 and 3 are left out, so the label must carry exactly
        ' those two styles.
        Dim label As String = Tag(Await page.Callback("UpdateStyle", ("CheckBoxList1$0", "Bold"), ("CheckBoxList1$2", "Underline")), "lblStatus")
        Assert.Contains("font-weight:bold", label)
        Assert.Contains("underline", label)
        Assert.DoesNotContain("italic", label)
        Assert.DoesNotContain("line-through", label)
    End Function

    <Fact>
    Public Async Function ClientAPISumsTheBoxesAndAnswersAnErrorForAnEmptyBox() As Task
        Dim page = Open("ClientAPI.aspx")
        ' Here the call appears with plain quotes, unlike the &#39;-encoded form in the button
        ' attributes, so the whole page text is searched.
        Assert.Contains("DoAjaxCallback('CallbackPanel1'", Await page.Get())
        Assert.Equal("Total (A+B) = 5", Text(Await page.Callback("", ("textBox1", "2"), ("textBox2", "3")), "lblStatus"))
        ' The empty value for textBox2 overrides whatever Fields holds. The label then shows the
        ' number-parsing error text rather than a total.
        Assert.Equal("Input string was not in a correct format.", Text(Await page.Callback("", ("textBox1", "2"), ("textBox2", "")), "lblStatus"))
    End Function

    <Fact>
    Public Async Function AutoUpdateEachPanelAnswersItsOwnGridWithSignedPercentages() As Task
        Dim page = Open("AutoUpdate.aspx")
        Dim html As String = Await page.Get()
        Assert.Contains("DoAjaxCallback('CallbackPanel1','')"", 3000)", html)
        Assert.Contains("DoAjaxCallback('CallbackPanel2','')"", 5000)", html)
        ' Each tuple holds a panel, the grid its answer must contain, and the grid it must not
        ' contain. Together they show that a panel callback answers only its own content.
        For Each panel In {("CallbackPanel1", "DataGrid1", "DataGrid2"), ("CallbackPanel2", "DataGrid2", "DataGrid1")}
            Dim answer As String = Await page.PanelCallback(panel.Item1, "")
            Assert.Contains("id=""" & panel.Item2 & """", answer)
            Assert.DoesNotContain("id=""" & panel.Item3 & """", answer)
            ' Counts cells holding a signed number, an optional space and "%". Exactly four such
            ' cells must appear in each panel's answer.
            Assert.Equal(4, Regex.Matches(answer, "<td>([+-][0-9.]+ ?%)</td>").Count)
        Next
    End Function

    <Fact>
    Public Async Function UserControlsCallbackRestylesOnlyItsOwnLabel() As Task
        Dim page = Open("UserControls.aspx")
        Dim html As String = Await page.Get()
        ' Controls inside the user control get ids prefixed with "UserControl2_" and post names
        ' prefixed with "UserControl2$". The panel id and field names below must use these
        ' prefixed forms.
        Assert.Contains("DoAjaxCallback(&#39;UserControl2_CallbackPanel1&#39;", Tag(html, "UserControl2_CheckBoxList1"))
        Dim answer As String = Await page.PanelCallback("UserControl2_CallbackPanel1", "UpdateStyle", ("UserControl2$CheckBoxList1$0", "Bold"))
        Assert.Contains("font-weight:bold", Tag(answer, "UserControl2_lblStatus"))
        ' The other user control's label id must be absent, so the answer holds only
        ' UserControl2's panel.
        Assert.DoesNotContain("UserControl1_lblStatus", answer)
    End Function

    <Fact>
    Public Async Function DisableControlsShowsTheModelAndDisablesTheList() As Task
        Dim page = Open("DisableControls.aspx")
        ' The rendered AjaxCallback constructor call is compared verbatim, arguments included.
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','rbModel','',false,true)", Await page.Get())
        Dim answer As String = Await page.Callback("Model", ("rbModel", "blade"))
        Assert.Equal("Blade Servers", Text(answer, "lblModelName"))
        Assert.Contains("images/servers/servers_blade.jpg", Tag(answer, "modelImage"))
    End Function

    <Fact>
    Public Async Function DropDownListNamesTheSelectedItem() As Task
        Dim page = Open("DropDownList.aspx")
        Await page.Get()
        Assert.Equal("Selected Item 3", Text(Await page.Callback("DropDownList1", ("DropDownList1", "Item3")), "lblStatus"))
    End Function

    <Fact>
    Public Async Function EnableCacheCheckboxTurnsTheCacheOnAndSelectsTheFirstModel() As Task
        Dim page = Open("EnableCache.aspx")
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',false,true)", Await page.Get())
        ' Setting __EVENTTARGET to the checkbox stands in for its automatic postback. Post then
        ' replaces Fields entirely with the fields read from the answer.
        Dim html As String = Await page.Post(("__EVENTTARGET", "cbxEnableCache"), ("cbxEnableCache", "on"), ("rbModel", "blade"))
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',true,true)", html)
        ' "blade" was posted, but the answer's checked radio is "pedge6800". This shows the page
        ' resets the selection to that model once caching is turned on.
        Assert.Equal("pedge6800", page.Fields("rbModel"))
        Assert.Equal("Dell Power Edge 6850 ( Rack Server )", Text(Await page.Callback("Model", ("rbModel", "pedge6850")), "lblModelName"))
    End Function

    <Fact>
    Public Async Function ListBoxSampleListsTheSelectedItems() As Task
        Dim page = Open("ListBoxSample.aspx")
        Await page.Get()
        ' ReadFields reads only input tags, so the list box's selection never reaches Fields. Body
        ' also cannot send one name twice, so the body is built by hand with ListBox1 repeated.
        Dim body = page.Fields.ToList()
        body.Add(New KeyValuePair(Of String, String)("ListBox1", "Apple"))
        body.Add(New KeyValuePair(Of String, String)("ListBox1", "Cherry"))
        body.Add(New KeyValuePair(Of String, String)("acClientID", "CallbackPanel1"))
        body.Add(New KeyValuePair(Of String, String)("acEventArgument", "ListBox1"))
        ' Send does not update Fields. The expected text keeps the page's two spaces after the
        ' colon and its trailing comma.
        Assert.Equal("Selected items :  Apple, Cherry,", Text(Await page.Send(body), "lblStatus"))
        ' No ListBox1 value is sent here, so the page falls back to its prompt text.
        Assert.Equal("Select from listbox.", Text(Await page.Callback("ListBox1"), "lblStatus"))
    End Function

    <Fact>
    Public Async Function LoadingDisplayRendersItsTextAndShowsTheModel() As Task
        Dim page = Open("LoadingDisplay.aspx")
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','Loading ...',false,true)", Await page.Get())
        Assert.Equal("Dell Precision 690", Text(Await page.Callback("Model", ("rbModel", "precision690")), "lblModelName"))
    End Function

    <Fact>
    Public Async Function PassArgumentsSumsTheArgumentOrShowsTheError() As Task
        Dim page = Open("PassArguments.aspx")
        Await page.Get()
        ' Both numbers travel in the callback argument itself, separated by a comma. "2,3" sums to
        ' 5, while a lone "2" must produce a non-empty message without "Total".
        Assert.Equal("Total (A+B) = 5", Text(Await page.Callback("2,3"), "lblStatus"))
        Dim errorText As String = Text(Await page.Callback("2"), "lblStatus")
        Assert.DoesNotContain("Total", errorText)
        Assert.NotEmpty(errorText)
    End Function

    <Fact>
    Public Async Function RadioButtonListNamesTheSelectedItem() As Task
        Dim page = Open("RadioButtonList.aspx")
        Await page.Get()
        ' The posted value "Item 2" contains a space, yet the label reads "Selected Item 2".
        Assert.Equal("Selected Item 2", Text(Await page.Callback("RadioButtonList1", ("RadioButtonList1", "Item 2")), "lblStatus"))
    End Function

    <Fact>
    Public Async Function SaveStateKeepsARunningTotalAndItsCheckboxTurnsSavingOff() As Task
        Dim page = Open("SaveState.aspx")
        Await page.Get()
        ' The answer renders hiddenTotal as 5, and the merge stores it in Fields. The next
        ' callback therefore posts hiddenTotal=5 with textBox1=3, giving "Total = 8".
        Await page.Callback("sumButton", ("textBox1", "5"))
        Assert.Equal("5", page.Fields("hiddenTotal"))
        Assert.Equal("Total = 8", Text(Await page.Callback("sumButton", ("textBox1", "3")), "lblStatus"))
        ' An unchecked box is not posted, so removing it from Fields before the postback mimics
        ' clearing the checkbox.
        page.Fields.Remove("chkSaveState")
        Dim html As String = Await page.Post(("__EVENTTARGET", "chkSaveState"))
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',false,false)", html)
    End Function

    <Fact>
    Public Async Function SlideShowStartsTheTimerAndMovesThroughTheImages() As Task
        Dim page = Open("SlideShow.aspx")
        Await page.Get()
        ' Clicking an image button posts its click coordinates as ".x" and ".y" fields, which is
        ' how the page sees the start button pressed.
        Dim html As String = Await page.Post(("imgButtonStartPause.x", "1"), ("imgButtonStartPause.y", "1"))
        Assert.Contains("window.setInterval(""DoAjaxCallback('CallbackPanel1','')"", 2000)", html)
        Assert.Contains("images/benz/pause.gif", Tag(html, "imgButtonStartPause"))
        ' Each empty-argument callback advances the image. From the initial index the answer shows
        ' benz1, and hiddenImageIndex becomes 1 in Fields through the merge.
        Assert.Contains("images/benz/benz1.jpg", Tag(Await page.Callback(""), "Image1"))
        Assert.Equal("1", page.Fields("hiddenImageIndex"))
        ' Forcing hiddenImageIndex to 4 makes the next image benz0 and the stored index 0, so the
        ' show wraps around after index 4.
        Assert.Contains("images/benz/benz0.jpg", Tag(Await page.Callback("", ("hiddenImageIndex", "4")), "Image1"))
        Assert.Equal("0", page.Fields("hiddenImageIndex"))
    End Function

    <Fact>
    Public Async Function TextBoxSampleCountsCharactersCapitalsAndSpaces() As Task
        Dim page = Open("TextBoxSample.aspx")
        Await page.Get()
        ' For "Hello World": 11 characters including the space, 2 capitals (H and W), and 1 space.
        Dim answer As String = Await page.Callback("TextBoxData", ("TextBoxData", "Hello World"))
        Assert.Equal("11", Text(answer, "lblCharacters"))
        Assert.Equal("2", Text(answer, "lblCapital"))
        Assert.Equal("1", Text(answer, "lblSpace"))
        Assert.Contains("value=""Hello World""", Tag(answer, "txtDisplay"))
    End Function

    <Fact>
    Public Async Function CustomRenderAnswersItsOwnOutputOnlyWhenChecked() As Task
        Dim page = Open("CustomRender.aspx")
        Await page.Get()
        ' With cbxCustomRender on, the answer ends in the page's own bold markup and has no
        ' lblStatus element. The next call does not set the box and gets the normal label.
        Dim custom As String = Await page.Callback("sum", ("textBox1", "2"), ("textBox2", "3"), ("cbxCustomRender", "on"))
        Assert.EndsWith("<b>Total (A+B) = 5</b>", custom)
        Assert.DoesNotContain("lblStatus", custom)
        Assert.Equal("Total (A+B) = 5", Text(Await page.Callback("sum", ("textBox1", "2"), ("textBox2", "3")), "lblStatus"))
        Assert.Equal("Input string was not in a correct format.", Text(Await page.Callback("sum", ("textBox1", "x"), ("textBox2", "3")), "lblStatus"))
    End Function

    <Fact>
    Public Async Function WebServerConfiguratorTotalsTheChosenOptions() As Task
        Dim page = Open("WebServerConfigurator.aspx")
        Await page.Get()
        ' Every list is set explicitly, with option values sent exactly as the page defines them,
        ' including underscores and spaces. The asserted prices therefore depend only on these
        ' choices.
        Dim answer As String = Await page.Callback("PriHDD", ("listProcessor", "SC24"), ("listPriHDD", "120_GB"), ("listSecHDD", "None"),
            ("listMemory", "1024_ MB_ RAM"), ("listController", "IDE"), ("listIP", "5_IP"), ("listBandwidth", "1500_GB"), ("listPort", "10_Mbps"))
        Assert.Equal("Total : $139 / month", Text(answer, "lblTotalTop"))
        Assert.Equal("$139", Text(answer, "lblTotalBottom"))
        Assert.Equal("$20", Text(answer, "lblPriHDD"))
    End Function

    <Fact>
    Public Async Function CatalogSampleFillsTheModelsThenShowsTheChosenModel() As Task
        Dim page = Open("CatalogSample.aspx")
        Await page.Get()
        ' Choosing a series refills the model list, and the answer marks the first model as
        ' selected.
        Dim models As String = Await page.Callback("Series", ("listSeries", "Series7"))
        Assert.Contains("<option selected=""selected"" value=""BMW_Individual_7_Series_Sedan"">", models)
        Assert.Contains("value=""Sedan""", models)
        Assert.Equal("Individual Sedan", Text(models, "lblModelName"))
        ' listSeries is sent again because ReadFields skips select elements, so Fields never holds
        ' the series chosen earlier.
        Dim model As String = Await page.Callback("Model", ("listSeries", "Series7"), ("listModel", "Sedan"))
        Assert.Equal("Sedan", Text(model, "lblModelName"))
        Assert.Contains("images/bmw/Series7/Sedan.bmp", Tag(model, "Image1"))
    End Function

    <Fact>
    Public Async Function UserAccountRegistersLogsInAndRefusesWrongInput() As Task
        Dim page = Open("UserAccount.aspx")
        Await page.Get()
        ' A random six-character suffix keeps the first Register from colliding with an account
        ' left by any earlier run.
        Dim name As String = "User" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Assert.Equal("Account successfully registered with [UserName] = " & name,
            Text(Await page.Callback("Register", ("tbxUserName", name), ("tbxPassword", "secret")), "lblLogInStatus"))
        Assert.Equal("The username is already in use, please choose another username.",
            Text(Await page.Callback("Register", ("tbxUserName", name), ("tbxPassword", "other")), "lblLogInStatus"))
        Assert.Equal("You have successfully logged in with [UserName] = " & name,
            Text(Await page.Callback("LogIn", ("tbxUserName", name), ("tbxPassword", "secret")), "lblLogInStatus"))
        Assert.Equal("Wrong user name or password.",
            Text(Await page.Callback("LogIn", ("tbxUserName", name), ("tbxPassword", "wrong")), "lblLogInStatus"))
        ' Names and passwords of three characters are refused; the four-character name on the next
        ' call passes the name check.
        Assert.Equal("User name should be at least 4 characters.",
            Text(Await page.Callback("Register", ("tbxUserName", "Abc"), ("tbxPassword", "secret")), "lblLogInStatus"))
        Assert.Equal("Password should be at least 4 characters.",
            Text(Await page.Callback("Register", ("tbxUserName", "Abcd"), ("tbxPassword", "abc")), "lblLogInStatus"))
    End Function

    <Fact>
    Public Async Function UserAccountGridSortsPagesAndDeletes() As Task
        Dim page = Open("UserAccount.aspx")
        Dim html As String = Await page.Get()
        ' Text accepts an optional "_digits" suffix on the id. The ctl02 row label is the one
        ' checked after each grid action.
        Assert.Equal("Joshua", Text(html, "DataGrid1_ctl02_lblUserName"))
        ' GridButton extracts the header link's callback argument from the rendered script. The
        ' answer's hidden sort field is then merged into Fields, so the next click posts the
        ' current sort.
        html = Await page.Callback(GridButton(html, "UserName"))
        Assert.Equal("UserName", page.Fields("hiddenSortExpression"))
        Assert.Equal("Henry", Text(html, "DataGrid1_ctl02_lblUserName"))
        ' A second click on the same header reverses the order, so a different name leads the row.
        html = Await page.Callback(GridButton(html, "UserName"))
        Assert.Equal("Thomas", Text(html, "DataGrid1_ctl02_lblUserName"))
        ' The pager link "2" sets hiddenPageIndex to "1", a zero-based page index.
        html = Await page.Callback(GridButton(html, "2"))
        Assert.Equal("1", page.Fields("hiddenPageIndex"))
        Assert.Equal("Mary", Text(html, "DataGrid1_ctl02_lblUserName"))
        html = Await page.Callback(GridButton(html, "Delete"))
        Assert.Equal("Delete [UserName] = Mary", Text(html, "lblNotes2"))
        Assert.Equal("Mark", Text(html, "DataGrid1_ctl02_lblUserName"))
    End Function

    <Fact>
    Public Async Function DataGridSampleSortsPagesEditsUpdatesCancelsAndDeletes() As Task
        Dim page = Open("DataGridSample.aspx")
        Dim html As String = Await page.Get()
        ' Two clicks on UnitPrice leave the sort descending, and the hidden field holds "UnitPrice
        ' DESC".
        html = Await page.Callback(GridButton(html, "UnitPrice"))
        html = Await page.Callback(GridButton(html, "UnitPrice"))
        Assert.Equal("UnitPrice DESC", page.Fields("hiddenSortExpression"))
        Assert.Equal("Sir Rodney's Marmalade", Text(html, "DataGrid1_ctl02_lblProductName"))
        html = Await page.Callback(GridButton(html, "2"))
        Assert.Equal("Perth Pasties", Text(html, "DataGrid1_ctl02_lblProductName"))
        html = Await page.Callback(GridButton(html, "Edit"))
        ' Edit renders the row's price as a text input, and ReadFields stores its value in Fields
        ' under the row's posted name.
        Assert.Equal("32.8", page.Fields("DataGrid1$ctl02$tbxUnitPrice"))
        ' An Update posting 0 is refused with a message, and the test clicks Edit again before the
        ' valid update.
        html = Await page.Callback(GridButton(html, "Update"), ("DataGrid1$ctl02$tbxUnitPrice", "0"))
        Assert.Equal("UnitPrice should be greater than 0", Text(html, "lblNotes2"))
        html = Await page.Callback(GridButton(html, "Edit"))
        html = Await page.Callback(GridButton(html, "Update"), ("DataGrid1$ctl02$tbxUnitPrice", "31.5"))
        Assert.Equal("Updated Fields :   [UnitPrice] = 31.5", Text(html, "lblNotes2"))
        Assert.Equal("-1", page.Fields("hiddenEditRowIndex"))
        ' Index 1 picks the second Edit link in the answer, which sets hiddenEditRowIndex to "1".
        ' Cancel resets it to "-1".
        html = Await page.Callback(GridButton(html, "Edit", 1))
        Assert.Equal("1", page.Fields("hiddenEditRowIndex"))
        html = Await page.Callback(GridButton(html, "Cancel"))
        Assert.Equal("-1", page.Fields("hiddenEditRowIndex"))
        html = Await page.Callback(GridButton(html, "Delete"))
        Assert.Equal("Delete [ProductName] = Mascarpone Fabioli", Text(html, "lblNotes2"))
    End Function
End Class
