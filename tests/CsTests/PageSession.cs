using System.Net;
using System.Text.RegularExpressions;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CsTests;

/// <summary>
/// One page of the running site, used as a browser would: it keeps the form's fields and posts
/// them back, in full or as a callback, and takes up the fields that each answer renders.
/// </summary>
public class PageSession
{
    public static readonly string BaseUrl = Environment.GetEnvironmentVariable("SITE_URL") ?? "http://127.0.0.1:8080/";
    static readonly HttpClient Client = new();

    readonly string url;
    public Dictionary<string, string> Fields = new();

    public PageSession(string path) { url = BaseUrl + path; }

    public async Task<string> Get()
    {
        string html = await Client.GetStringAsync(url);
        Fields = ReadFields(html, new());
        return html;
    }

    /// <summary>A full postback of the form, with some fields set for this post.</summary>
    public async Task<string> Post(params (string Name, string Value)[] set)
    {
        string html = await Send(Body(set));
        Fields = ReadFields(html, new());
        return html;
    }

    /// <summary>A callback as DoAjaxCallback sends it for a panel that saves state.</summary>
    public async Task<string> Callback(string argument, params (string Name, string Value)[] set) =>
        await PanelCallback("CallbackPanel1", argument, set);

    public async Task<string> PanelCallback(string panel, string argument, params (string Name, string Value)[] set)
    {
        var body = Body(set);
        body.Add(new("acClientID", panel));
        body.Add(new("acEventArgument", argument));
        string answer = await Send(body);
        Fields = ReadFields(answer, Fields);
        return answer;
    }

    public async Task<string> Send(List<KeyValuePair<string, string>> body)
    {
        var response = await Client.PostAsync(url, new FormUrlEncodedContent(body));
        return await response.Content.ReadAsStringAsync();
    }

    List<KeyValuePair<string, string>> Body((string Name, string Value)[] set) =>
        Fields.Where(f => !set.Any(s => s.Name == f.Key)).Select(f => KeyValuePair.Create(f.Key, f.Value))
            .Concat(set.Select(s => KeyValuePair.Create(s.Name, s.Value))).ToList();

    /// <summary>The text, hidden and password fields and the checked boxes that a submit would send.</summary>
    static Dictionary<string, string> ReadFields(string html, Dictionary<string, string> fields)
    {
        foreach (Match input in Regex.Matches(html, "<input[^>]*>"))
        {
            string name = Attribute(input.Value, "name"), type = Attribute(input.Value, "type");
            if (name == "") continue;
            if (type is "text" or "hidden" or "password")
                fields[name] = Attribute(input.Value, "value");
            else if (type is "checkbox" or "radio" && input.Value.Contains("checked"))
                fields[name] = input.Value.Contains("value=") ? Attribute(input.Value, "value") : "on";
        }
        return fields;
    }

    static string Attribute(string tag, string name)
    {
        var m = Regex.Match(tag, " " + name + "=\"([^\"]*)\"");
        return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : "";
    }

    /// <summary>The inner text of the element with this id (in a grid's row, with the row's suffix).</summary>
    public static string Text(string html, string id) =>
        WebUtility.HtmlDecode(Regex.Match(html, "id=\"" + id + "(_[0-9]+)?\"[^>]*>([^<]*)<").Groups[2].Value).Trim();

    /// <summary>The start tag of the element with this id.</summary>
    public static string Tag(string html, string id) => Regex.Match(html, "<[^>]* id=\"" + id + "\"[^>]*>").Value;

    /// <summary>The callback argument of the grid's button or link with this text.</summary>
    public static string GridButton(string html, string text, int index = 0) =>
        WebUtility.HtmlDecode(Regex.Matches(html, "DoAjaxCallback\\(&#39;CallbackPanel1&#39;, &#39;([^&]*)&#39;\\);return false;\"[^>]*>"
            + Regex.Escape(text) + "<")[index].Groups[1].Value);
}
