/*
 * Drives a headless Chromium through Selenium against the running sample pages to check what their
 * client script does in a real browser. xUnit creates one Browser as a class fixture, shares it
 * across every test in BrowserTests, and disposes it once at the end. Each test calls Open, which
 * loads a page and plants a window flag. SamePage later reads that flag to tell an in-place
 * callback update from a full page load. WaitFor polls for the asynchronous callback answers.
 */
using OpenQA.Selenium;
using OpenQA.Selenium.Chrome;
using OpenQA.Selenium.Support.UI;

namespace CsTests;

/// <summary>Debian's headless Chromium, driven by its chromedriver.</summary>
public sealed class Browser : IDisposable
{
    /// <summary>
    /// Created once in the constructor and shared by all tests; Dispose must quit it or the browser
    /// process is left running.
    /// </summary>
    public readonly ChromeDriver Driver;

    public Browser()
    {
        var options = new ChromeOptions { BinaryLocation = "/usr/bin/chromium" };
        // The headless flag lets it run with no display; the disable flags keep the browser from
        // doing its own background work while the tests run.
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
            "--disable-component-update", "--disable-sync", "--no-first-run");
        // Points the service at the chromedriver executable in /usr/bin instead of searching the
        // PATH.
        Driver = new ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options);
    }

    public void Dispose() => Driver.Quit();
}

/// <summary>What the client script does on the C# pages, in the browser.</summary>
public class BrowserTests : IClassFixture<Browser>
{
    readonly ChromeDriver driver;

    /// <summary>
    /// Every test instance gets the same fixture, so no test may rely on where another test left
    /// the browser; each starts with Open.
    /// </summary>
    public BrowserTests(Browser browser) { driver = browser.Driver; }

    void Open(string page)
    {
        driver.Navigate().GoToUrl(PageSession.BaseUrl + "ajaxsample/demo/AjaxControls/" + page);
        // A mark that a page load would wipe out.
        driver.ExecuteScript("window.samePage = true;");
    }

    /// <summary>
    /// Looks the element up afresh on every call, so it still works after a callback has replaced
    /// the panel's content.
    /// </summary>
    string Text(string id) => driver.FindElement(By.Id(id)).Text;

    void WaitFor(Func<bool> condition)
    {
        var wait = new WebDriverWait(driver, TimeSpan.FromSeconds(15));
        // The panel's content is replaced under the wait's feet.
        wait.IgnoreExceptionTypes(typeof(StaleElementReferenceException));
        // Until keeps calling the condition until it returns true and throws a timeout after 15
        // seconds; a stale element counts as a failed try, not an error.
        wait.Until(_ => condition());
    }

    /// <summary>
    /// Only true while the flag set in Open survives; a full navigation starts a new window object,
    /// so the script returns false.
    /// </summary>
    bool SamePage() => driver.ExecuteScript("return window.samePage === true;") is true;

    [Fact]
    public void ButtonSampleClickUpdatesThePanelWithoutAPageLoad()
    {
        Open("ButtonSample.aspx");
        driver.FindElement(By.Id("SubmitButton1")).Click();
        WaitFor(() => Text("lblStatus") == "Clicked SubmitButton1");
        Assert.True(SamePage());
    }

    [Fact]
    public void LoadingDisplayShowsTheLoadingTextWhileItWaits()
    {
        Open("LoadingDisplay.aspx");
        driver.FindElement(By.Id("rbModel_1")).Click();
        // Read right after the click, before the answer arrives, while the panel still shows its
        // loading text.
        Assert.Equal("Loading ...", Text("CallbackPanel1"));
        WaitFor(() => Text("CallbackPanel1").Contains("Dell Power Edge 6850 ( Rack Server )"));
    }

    [Fact]
    public void DisableControlsDisablesTheModelsDuringTheWait()
    {
        Open("DisableControls.aspx");
        driver.FindElement(By.Id("rbModel_2")).Click();
        // Read while the callback is still in flight; the list should be enabled again once the
        // answer lands.
        Assert.False(driver.FindElement(By.Id("rbModel_0")).Enabled);
        WaitFor(() => Text("lblModelName") == "Blade Servers");
        Assert.True(driver.FindElement(By.Id("rbModel_0")).Enabled);
    }

    [Fact]
    public void EnableCacheAnswersARepeatedCallFromTheCache()
    {
        Open("EnableCache.aspx");
        driver.FindElement(By.Id("cbxEnableCache")).Click();
        // Ticking the box causes a full postback, so the test waits both for the flag to vanish
        // and for the box to come back checked.
        WaitFor(() => !SamePage() && driver.FindElement(By.Id("cbxEnableCache")).Selected);
        driver.FindElement(By.Id("rbModel_2")).Click();
        WaitFor(() => Text("lblModelName") == "Blade Servers");
        driver.FindElement(By.Id("rbModel_3")).Click();
        WaitFor(() => Text("lblModelName") == "Dell Precision 690");
        // The script counts XMLHttpRequest sends, clicks the model loaded earlier and returns the
        // label and the count in the same turn, so a cached answer must already show with no
        // request sent.
        var seen = (System.Collections.ObjectModel.ReadOnlyCollection<object>)driver.ExecuteScript(@"
            var requests = 0, send = XMLHttpRequest.prototype.send;
            XMLHttpRequest.prototype.send = function () { requests++; return send.apply(this, arguments); };
            document.getElementById('rbModel_2').click();
            return [document.getElementById('lblModelName').innerText, requests];");
        Assert.Equal("Blade Servers", seen[0]);
        // WebDriver returns whole JavaScript numbers as long, hence 0L.
        Assert.Equal(0L, seen[1]);
    }

    [Fact]
    public void SaveStateOffSendsNoFormFields()
    {
        Open("SaveState.aspx");
        driver.FindElement(By.Id("chkSaveState")).Click();
        WaitFor(() => !SamePage() && !driver.FindElement(By.Id("chkSaveState")).Selected);
        driver.FindElement(By.Id("textBox1")).SendKeys("5");
        driver.FindElement(By.Id("sumButton")).Click();
        // With saving off the typed 5 is not sent, so the server's total stays 0.
        WaitFor(() => Text("lblStatus") == "Total = 0");
    }

    [Fact]
    public void AutoUpdateChangesTheGridsWithNoClick()
    {
        Open("AutoUpdate.aspx");
        WaitFor(() => Text("DataGrid1").Contains("%") && Text("DataGrid2").Contains("%"));
        Assert.True(SamePage());
    }

    [Fact]
    public void AnErrorAnswerReachesTheUserAsAnAlert()
    {
        // The grid's handler cannot read an argument that names no row and button.
        Open("DataGridSample.aspx");
        driver.ExecuteScript("DoAjaxCallback('CallbackPanel1', 'x');");
        // SwitchTo().Alert() throws until the alert exists; returning null keeps the wait polling
        // instead of failing.
        var alert = new WebDriverWait(driver, TimeSpan.FromSeconds(15)).Until(d => { try { return d.SwitchTo().Alert(); } catch (NoAlertPresentException) { return null; } });
        Assert.NotEmpty(alert!.Text);
        alert.Accept();
        Assert.True(SamePage());
    }

    [Fact]
    public void PassArgumentsCalculateSendsBothBoxes()
    {
        Open("PassArguments.aspx");
        driver.FindElement(By.Id("TextBox1")).SendKeys("2");
        driver.FindElement(By.Id("TextBox2")).SendKeys("3");
        driver.FindElement(By.Id("sumButton")).Click();
        // 2 + 3 = 5 shows that both boxes reached the server.
        WaitFor(() => Text("lblStatus") == "Total (A+B) = 5");
    }
}
