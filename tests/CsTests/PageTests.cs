/*
 * Exercises each sample page over plain HTTP through PageSession, posting callbacks the way the
 * page's script would and reading the results from the returned markup. A test opens a fresh
 * session and calls Get to load the initial form fields, then issues Callback, PanelCallback or
 * Post. Each answer updates the session's Fields, so hidden state such as a running total, sort
 * expression or page index carries into the next request. Callback answers are partial renders,
 * read with Text, Tag and GridButton. Post, and a callback naming an unknown panel, come back as a
 * whole page.
 */
using static CsTests.PageSession;

namespace CsTests;

/// <summary>Each C# sample page's job over HTTP: its callbacks as the page's script sends them.</summary>
public class PageTests
{
    /// <summary>
    /// A new session on each call, so tests never share form fields.
    /// </summary>
    static PageSession Open(string page) => new("ajaxsample/demo/AjaxControls/" + page);

    [Fact]
    public async Task IndexLinksToEveryPageThatOpens()
    {
        string html = await Open("index.aspx").Get();
        var links = System.Text.RegularExpressions.Regex.Matches(html, "href=\"([^\"]+\\.aspx)\"").Select(m => m.Groups[1].Value).ToList();
        // The index is expected to link to exactly 21 pages, each resolved under the demo folder
        // by Open and each required to render a form.
        Assert.Equal(21, links.Count);
        foreach (string link in links)
            Assert.Contains("<form", await Open(link).Get());
    }

    [Fact]
    public async Task ButtonSampleEachButtonCallsBackWithItsName()
    {
        var page = Open("ButtonSample.aspx");
        string html = await page.Get();
        foreach (string button in new[] { "InputButton1", "SubmitButton1", "ImageButton1", "LinkButton1" })
        {
            // The inline handler's quotes are HTML-encoded as &#39; in the markup, so the check
            // matches the encoded form of the call.
            Assert.Contains("DoAjaxCallback(&#39;CallbackPanel1&#39;, &#39;" + button + "&#39;)", Tag(html, button));
            string answer = await page.Callback(button);
            // Callback answers are expected to begin with "r"; the test checks only that first
            // character.
            Assert.StartsWith("r", answer);
            Assert.Equal("Clicked " + button, Text(answer, "lblStatus"));
        }
    }

    [Fact]
    public async Task PostbackFormOfACallbackRendersTheWholePageWithTheResult()
    {
        var page = Open("ButtonSample.aspx");
        await page.Get();
        // Sent as a full post with acIsPostBack set, the callback fields should still run the
        // handler, yet the answer is a whole html page that also re-creates the callback object.
        string html = await page.Post(("acClientID", "CallbackPanel1"), ("acEventArgument", "LinkButton1"), ("acIsPostBack", "true"));
        Assert.Contains("<html>", html);
        Assert.Equal("Clicked LinkButton1", Text(html, "lblStatus"));
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',false,true)", html);
    }

    [Fact]
    public async Task CallbackToAnotherPanelRendersThePage()
    {
        var page = Open("ButtonSample.aspx");
        await page.Get();
        // A panel id that no panel owns gets the normal page, and the click is not handled, so the
        // label keeps its initial text.
        string html = await page.PanelCallback("OtherPanel", "LinkButton1");
        Assert.Contains("<html>", html);
        Assert.Equal("Click a button.", Text(html, "lblStatus"));
    }

    [Fact]
    public async Task AutoCallbackTimerCarriesThePostbackArgumentEncoded()
    {
        var page = Open("SlidShow.aspx");
        await page.Get();
        // An image button posts its click point as name.x and name.y; this post starts the slide
        // show's timer.
        await page.Post(("imgButtonStartPause.x", "1"), ("imgButtonStartPause.y", "1"));
        string html = await page.Post(("acClientID", "CallbackPanel1"), ("acEventArgument", "a'b"), ("acIsPostBack", "true"));
        Assert.Contains("window.setInterval(\"DoAjaxCallback('CallbackPanel1','a\\\\u0027b')\", 2000)", html);
        Assert.Contains("images/benz/benz1.jpg", Tag(html, "Image1"));
    }

    [Fact]
    public async Task CheckBoxSampleReportsEachBoxState()
    {
        var page = Open("CheckBoxSample.aspx");
        await page.Get();
        // An unchecked box is simply absent from a post; the second call sends only CheckBox1, so
        // CheckBox2 reads as UnChecked.
        Assert.Equal("VB.NET Checked", Text(await page.Callback("CheckBox1", ("CheckBox1", "on")), "lblStatus"));
        Assert.Equal("C#.NET UnChecked", Text(await page.Callback("CheckBox2", ("CheckBox1", "on")), "lblStatus"));
    }

    [Fact]
    public async Task CheckBoxListSampleStylesTheLabel()
    {
        var page = Open("CheckBoxListSample.aspx");
        await page.Get();
        // List items post as name$index; items 0 and 2 give bold and underline, and the other two
        // styles must stay off.
        string label = Tag(await page.Callback("UpdateStyle", ("CheckBoxList1$0", "Bold"), ("CheckBoxList1$2", "Underline")), "lblStatus");
        Assert.Contains("font-weight:bold", label);
        Assert.Contains("underline", label);
        Assert.DoesNotContain("italic", label);
        Assert.DoesNotContain("line-through", label);
    }

    [Fact]
    public async Task ClientAPISumsTheBoxesAndAnswersAnErrorForAnEmptyBox()
    {
        var page = Open("ClientAPI.aspx");
        string html = await page.Get();
        Assert.Contains("DoAjaxCallback('CallbackPanel1'", html);
        Assert.Equal("Total (A+B) = 5", Text(await page.Callback("", ("textBox1", "2"), ("textBox2", "3")), "lblStatus"));
        // An empty second box makes the number parse fail, and the label shows the .NET
        // FormatException message.
        Assert.Equal("Input string was not in a correct format.", Text(await page.Callback("", ("textBox1", "2"), ("textBox2", "")), "lblStatus"));
    }

    [Fact]
    public async Task AutoUpdateEachPanelAnswersItsOwnGridWithSignedPercentages()
    {
        var page = Open("AutoUpdate.aspx");
        string html = await page.Get();
        // The two panels poll on their own timers, every 3000 and 5000 milliseconds.
        Assert.Contains("DoAjaxCallback('CallbackPanel1','')\", 3000)", html);
        Assert.Contains("DoAjaxCallback('CallbackPanel2','')\", 5000)", html);
        foreach (var (panel, grid, other) in new[] { ("CallbackPanel1", "DataGrid1", "DataGrid2"), ("CallbackPanel2", "DataGrid2", "DataGrid1") })
        {
            string answer = await page.PanelCallback(panel, "");
            Assert.Contains("id=\"" + grid + "\"", answer);
            Assert.DoesNotContain("id=\"" + other + "\"", answer);
            // Each panel's answer holds only its own grid, with four signed percentage cells such
            // as +1.25 % or -0.4%.
            var changes = System.Text.RegularExpressions.Regex.Matches(answer, "<td>([+-][0-9.]+ ?%)</td>");
            Assert.Equal(4, changes.Count);
        }
    }

    [Fact]
    public async Task UserControlsCallbackRestylesOnlyItsOwnLabel()
    {
        var page = Open("UserControls.aspx");
        string html = await page.Get();
        // Inside a user control, element ids take the control's id and an underscore, while posted
        // field names use $.
        Assert.Contains("DoAjaxCallback(&#39;UserControl2_CallbackPanel1&#39;", Tag(html, "UserControl2_CheckBoxList1"));
        string answer = await page.PanelCallback("UserControl2_CallbackPanel1", "UpdateStyle", ("UserControl2$CheckBoxList1$0", "Bold"));
        Assert.Contains("font-weight:bold", Tag(answer, "UserControl2_lblStatus"));
        // Only the second control's panel is rendered, so the first control's label must not
        // appear anywhere in the answer.
        Assert.DoesNotContain("UserControl1_lblStatus", answer);
    }

    [Fact]
    public async Task DisableControlsShowsTheModelAndDisablesTheList()
    {
        var page = Open("DisableControls.aspx");
        // Unlike the other pages' constructor calls, this one carries rbModel as its third
        // argument.
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','rbModel','',false,true)", await page.Get());
        string answer = await page.Callback("Model", ("rbModel", "blade"));
        Assert.Equal("Blade Servers", Text(answer, "lblModelName"));
        Assert.Contains("images/servers/servers_blade.jpg", Tag(answer, "modelImage"));
    }

    [Fact]
    public async Task DropDownListSampleNamesTheSelectedItem()
    {
        var page = Open("DropDownListSample.aspx");
        await page.Get();
        Assert.Equal("Selected Item 3", Text(await page.Callback("DropDownList1", ("DropDownList1", "Item3")), "lblStatus"));
    }

    [Fact]
    public async Task EnableCacheCheckboxTurnsTheCacheOn()
    {
        var page = Open("EnableCache.aspx");
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',false,true)", await page.Get());
        string html = await page.Post(("__EVENTTARGET", "cbxEnableCache"), ("cbxEnableCache", "on"));
        // The full post names the box in __EVENTTARGET; afterwards the fifth constructor argument
        // reads true instead of false.
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',true,true)", html);
        Assert.Equal("Dell Power Edge 6850 ( Rack Server )", Text(await page.Callback("Model", ("rbModel", "pedge6850")), "lblModelName"));
    }

    [Fact]
    public async Task ListBoxSampleListsTheSelectedItems()
    {
        var page = Open("ListBoxSample.aspx");
        await page.Get();
        // Fields keeps one value per name, so for a multi-select list the body is built by hand
        // with ListBox1 posted twice.
        var body = page.Fields.Select(f => KeyValuePair.Create(f.Key, f.Value)).ToList();
        body.AddRange(new[] { KeyValuePair.Create("ListBox1", "Apple"), KeyValuePair.Create("ListBox1", "Cherry"),
            KeyValuePair.Create("acClientID", "CallbackPanel1"), KeyValuePair.Create("acEventArgument", "ListBox1") });
        Assert.Equal("Selected items :  Apple, Cherry,", Text(await page.Send(body), "lblStatus"));
        // Fields from Get hold no ListBox1 value, so no item is selected and the label asks for a
        // choice.
        Assert.Equal("Select from listbox.", Text(await page.Callback("ListBox1"), "lblStatus"));
    }

    [Fact]
    public async Task LoadingDisplayRendersItsTextAndShowsTheModel()
    {
        var page = Open("LoadingDisplay.aspx");
        // The fourth constructor argument is the text shown while the callback waits.
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','Loading ...',false,true)", await page.Get());
        Assert.Equal("Dell Precision 690", Text(await page.Callback("Model", ("rbModel", "precision690")), "lblModelName"));
    }

    [Fact]
    public async Task PassArgumentsSumsTheArgumentOrShowsTheError()
    {
        var page = Open("PassArguments.aspx");
        await page.Get();
        Assert.Equal("Total (A+B) = 5", Text(await page.Callback("2,3"), "lblStatus"));
        // The argument is split into two numbers; with only "2" the label shows an error whose
        // wording the test leaves open.
        string error = Text(await page.Callback("2"), "lblStatus");
        Assert.DoesNotContain("Total", error);
        Assert.NotEmpty(error);
    }

    [Fact]
    public async Task RadioButtonListSampleNamesTheSelectedItem()
    {
        var page = Open("RadioButtonListSample.aspx");
        await page.Get();
        Assert.Equal("Selected Item 2", Text(await page.Callback("RadioButtonList1", ("RadioButtonList1", "Item 2")), "lblStatus"));
    }

    [Fact]
    public async Task SaveStateKeepsARunningTotalAndItsCheckboxTurnsSavingOff()
    {
        var page = Open("SaveState.aspx");
        await page.Get();
        await page.Callback("sumButton", ("textBox1", "5"), ("chkSaveState", "on"));
        // The answer's hidden total is stored in Fields, so the next callback sends 5 and adding 3
        // gives 8.
        Assert.Equal("5", page.Fields["hiddenTotal"]);
        Assert.Equal("Total = 8", Text(await page.Callback("sumButton", ("textBox1", "3"), ("chkSaveState", "on")), "lblStatus"));
        // Dropping the field stands for unticking, since an unchecked box is not posted;
        // afterwards the last constructor argument reads false.
        page.Fields.Remove("chkSaveState");
        string html = await page.Post(("__EVENTTARGET", "chkSaveState"));
        Assert.Contains("new AjaxCallback('Form1','CallbackPanel1','','',false,false)", html);
    }

    [Fact]
    public async Task SlideShowStartsTheTimerAndMovesThroughTheImages()
    {
        var page = Open("SlidShow.aspx");
        await page.Get();
        string html = await page.Post(("imgButtonStartPause.x", "1"), ("imgButtonStartPause.y", "1"));
        Assert.Contains("window.setInterval(\"DoAjaxCallback('CallbackPanel1','')\", 2000)", html);
        // The same post renders the 2000 ms timer and swaps the button to the pause image.
        Assert.Contains("images/benz/pause.gif", Tag(html, "imgButtonStartPause"));
        // Each callback advances the hidden index, from 0 to 1 here.
        Assert.Contains("images/benz/benz1.jpg", Tag(await page.Callback(""), "Image1"));
        Assert.Equal("1", page.Fields["hiddenImageIndex"]);
        // Starting from index 4, the next index wraps to 0, so benz0 is shown.
        Assert.Contains("images/benz/benz0.jpg", Tag(await page.Callback("", ("hiddenImageIndex", "4")), "Image1"));
        Assert.Equal("0", page.Fields["hiddenImageIndex"]);
    }

    [Fact]
    public async Task TextBoxSampleCountsCharactersCapitalsAndSpaces()
    {
        var page = Open("TextBoxSample.aspx");
        await page.Get();
        string answer = await page.Callback("TextBoxData", ("TextBoxData", "Hello World"));
        // "Hello World" has 11 characters, 2 capitals (H and W) and 1 space, and the text is
        // echoed into txtDisplay's value.
        Assert.Equal("11", Text(answer, "lblCharacters"));
        Assert.Equal("2", Text(answer, "lblCapital"));
        Assert.Equal("1", Text(answer, "lblSpace"));
        Assert.Contains("value=\"Hello World\"", Tag(answer, "txtDisplay"));
    }

    [Fact]
    public async Task CustomRenderAnswersItsOwnOutputOnlyWhenChecked()
    {
        var page = Open("CustomRender.aspx");
        await page.Get();
        string custom = await page.Callback("sum", ("textBox1", "2"), ("textBox2", "3"), ("cbxCustomRender", "on"));
        // With cbxCustomRender posted, the answer ends with the server's own bold total and
        // contains no panel controls.
        Assert.EndsWith("<b>Total (A+B) = 5</b>", custom);
        Assert.DoesNotContain("lblStatus", custom);
        // Without the box the normal label comes back, and a non-number gives the parse error.
        Assert.Equal("Total (A+B) = 5", Text(await page.Callback("sum", ("textBox1", "2"), ("textBox2", "3")), "lblStatus"));
        Assert.Equal("Input string was not in a correct format.", Text(await page.Callback("sum", ("textBox1", "x"), ("textBox2", "3")), "lblStatus"));
    }

    [Fact]
    public async Task WebServerConfiguratorTotalsTheChosenOptions()
    {
        var page = Open("acindex.aspx");
        await page.Get();
        // All eight option lists are posted with the callback; these choices must total $139 in
        // both total labels and $20 for the primary disk.
        string answer = await page.Callback("PriHDD", ("listProcessor", "SC24"), ("listPriHDD", "120_GB"), ("listSecHDD", "None"),
            ("listMemory", "1024_ MB_ RAM"), ("listController", "IDE"), ("listIP", "5_IP"), ("listBandwidth", "1500_GB"), ("listPort", "10_Mbps"));
        Assert.Equal("Total : $139 / month", Text(answer, "lblTotalTop"));
        Assert.Equal("$139", Text(answer, "lblTotalBottom"));
        Assert.Equal("$20", Text(answer, "lblPriHDD"));
    }

    [Fact]
    public async Task CatalogSampleFillsTheModelsThenShowsTheChosenModel()
    {
        var page = Open("CatalogSample.aspx");
        await page.Get();
        string models = await page.Callback("Series", ("listSeries", "Series7"));
        // Choosing a series fills the model list and preselects its first model, whose name also
        // fills the label.
        Assert.Contains("<option selected=\"selected\" value=\"BMW_Individual_7_Series_Sedan\">", models);
        Assert.Contains("value=\"Sedan\"", models);
        Assert.Equal("Individual Sedan", Text(models, "lblModelName"));
        string model = await page.Callback("Model", ("listSeries", "Series7"), ("listModel", "Sedan"));
        Assert.Equal("Sedan", Text(model, "lblModelName"));
        // The image path is built from the series and the model: Series7 and Sedan.
        Assert.Contains("images/bmw/Series7/Sedan.bmp", Tag(model, "Image1"));
    }

    [Fact]
    public async Task UserAccountRegistersLogsInAndRefusesWrongInput()
    {
        var page = Open("UserAccount.aspx");
        await page.Get();
        // Six hex digits from a new GUID keep the name unique between runs, so the first
        // registration succeeds and the repeat is refused.
        string name = "User" + Guid.NewGuid().ToString("N")[..6];
        Assert.Equal("Account successfully registered with [UserName] = " + name,
            Text(await page.Callback("Register", ("tbxUserName", name), ("tbxPassword", "secret")), "lblLogInStatus"));
        Assert.Equal("The username is already in use, please choose another username.",
            Text(await page.Callback("Register", ("tbxUserName", name), ("tbxPassword", "other")), "lblLogInStatus"));
        Assert.Equal("You have successfully logged in with [UserName] = " + name,
            Text(await page.Callback("LogIn", ("tbxUserName", name), ("tbxPassword", "secret")), "lblLogInStatus"));
        Assert.Equal("Wrong user name or password.",
            Text(await page.Callback("LogIn", ("tbxUserName", name), ("tbxPassword", "wrong")), "lblLogInStatus"));
        // "Abc" has 3 characters, one short of 4; in the next call "Abcd" passes, so the check
        // reaches the 3-character password.
        Assert.Equal("User name should be at least 4 characters.",
            Text(await page.Callback("Register", ("tbxUserName", "Abc"), ("tbxPassword", "secret")), "lblLogInStatus"));
        Assert.Equal("Password should be at least 4 characters.",
            Text(await page.Callback("Register", ("tbxUserName", "Abcd"), ("tbxPassword", "abc")), "lblLogInStatus"));
    }

    [Fact]
    public async Task UserAccountGridSortsPagesAndDeletes()
    {
        var page = Open("UserAccount.aspx");
        string html = await page.Get();
        // DataGrid1_ctl02 names one fixed row, so each later check reads whichever user that row
        // shows after a sort, page change or delete.
        Assert.Equal("Joshua", Text(html, "DataGrid1_ctl02_lblUserName"));
        // GridButton pulls the callback argument from the header link; the first click sorts by
        // UserName and records it in the hidden field.
        html = await page.Callback(GridButton(html, "UserName"));
        Assert.Equal("UserName", page.Fields["hiddenSortExpression"]);
        Assert.Equal("Henry", Text(html, "DataGrid1_ctl02_lblUserName"));
        // Clicking the same header again reverses the order.
        html = await page.Callback(GridButton(html, "UserName"));
        Assert.Equal("Thomas", Text(html, "DataGrid1_ctl02_lblUserName"));
        html = await page.Callback(GridButton(html, "2"));
        // The pager link "2" sets the zero-based page index to 1.
        Assert.Equal("1", page.Fields["hiddenPageIndex"]);
        Assert.Equal("Mary", Text(html, "DataGrid1_ctl02_lblUserName"));
        // The first Delete link removes Mary, and the next user moves into that row.
        html = await page.Callback(GridButton(html, "Delete"));
        Assert.Equal("Delete [UserName] = Mary", Text(html, "lblNotes2"));
        Assert.Equal("Mark", Text(html, "DataGrid1_ctl02_lblUserName"));
    }

    [Fact]
    public async Task DataGridSampleSortsPagesEditsUpdatesCancelsAndDeletes()
    {
        var page = Open("DataGridSample.aspx");
        string html = await page.Get();
        html = await page.Callback(GridButton(html, "UnitPrice"));
        html = await page.Callback(GridButton(html, "UnitPrice"));
        // Two clicks on the same header give descending order, stored as "UnitPrice DESC".
        Assert.Equal("UnitPrice DESC", page.Fields["hiddenSortExpression"]);
        Assert.Equal("Sir Rodney's Marmalade", Text(html, "DataGrid1_ctl02_lblProductName"));
        html = await page.Callback(GridButton(html, "2"));
        Assert.Equal("Perth Pasties", Text(html, "DataGrid1_ctl02_lblProductName"));
        html = await page.Callback(GridButton(html, "Edit"));
        // Edit renders the row's price as a text box, which ReadFields stores under its
        // $-separated field name.
        Assert.Equal("32.8", page.Fields["DataGrid1$ctl02$tbxUnitPrice"]);
        html = await page.Callback(GridButton(html, "Update"), ("DataGrid1$ctl02$tbxUnitPrice", "0"));
        // A price of 0 is refused with a note; the next step opens the row again before a valid
        // update.
        Assert.Equal("UnitPrice should be greater than 0", Text(html, "lblNotes2"));
        html = await page.Callback(GridButton(html, "Edit"));
        html = await page.Callback(GridButton(html, "Update"), ("DataGrid1$ctl02$tbxUnitPrice", "31.5"));
        Assert.Equal("Updated Fields :   [UnitPrice] = 31.5", Text(html, "lblNotes2"));
        // An edit index of -1 means no row is in edit mode.
        Assert.Equal("-1", page.Fields["hiddenEditRowIndex"]);
        // Index 1 picks the second Edit link, which puts row 1 in edit mode; Cancel then clears it
        // back to -1.
        html = await page.Callback(GridButton(html, "Edit", 1));
        Assert.Equal("1", page.Fields["hiddenEditRowIndex"]);
        html = await page.Callback(GridButton(html, "Cancel"));
        Assert.Equal("-1", page.Fields["hiddenEditRowIndex"]);
        html = await page.Callback(GridButton(html, "Delete"));
        Assert.Equal("Delete [ProductName] = Mascarpone Fabioli", Text(html, "lblNotes2"));
    }
}
