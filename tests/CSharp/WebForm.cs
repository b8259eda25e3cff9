using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;

/// <summary>
/// A page served by start.sh, read as a browser reads it: its form's fields, and a post back of
/// them with what the test changes.
/// </summary>
public sealed class WebForm
{
    public static readonly HttpClient Http = new HttpClient();

    public readonly string Url;
    public readonly string Html;
    public readonly Dictionary<string, string> Fields = new Dictionary<string, string>();
    /// <summary>Each select's option texts.</summary>
    public readonly Dictionary<string, List<string>> Options = new Dictionary<string, List<string>>();

    public WebForm(string url, string html)
    {
        Url = url;
        Html = html;
        foreach (Match input in Regex.Matches(html, "<input[^>]*>"))
        {
            string type = Attr(input.Value, "type") ?? "text", name = Attr(input.Value, "name");
            if (name == null || type == "submit" || type == "button" || type == "file") continue;
            if (type == "checkbox" && !input.Value.Contains("checked")) continue;
            Fields[name] = Attr(input.Value, "value") ?? "on";
        }
        foreach (Match select in Regex.Matches(html, "<select[^>]*>.*?</select>", RegexOptions.Singleline))
        {
            string name = Attr(select.Value, "name");
            var options = Regex.Matches(select.Value, "<option([^>]*)>(.*?)</option>").Cast<Match>().ToList();
            Options[name] = options.Select(o => WebUtility.HtmlDecode(o.Groups[2].Value)).ToList();
            Match chosen = options.FirstOrDefault(o => o.Groups[1].Value.Contains("selected")) ?? options.FirstOrDefault();
            if (chosen != null) Fields[name] = Attr(chosen.Groups[1].Value, "value");
        }
        foreach (Match area in Regex.Matches(html, "<textarea[^>]*>(.*?)</textarea>", RegexOptions.Singleline))
            Fields[Attr(area.Value, "name")] = WebUtility.HtmlDecode(area.Groups[1].Value.TrimStart('\r', '\n'));
    }

    public static WebForm Get(string url)
    {
        return new WebForm(url, Http.GetStringAsync(url).Result);
    }

    public static string Attr(string tag, string name)
    {
        Match m = Regex.Match(tag, "\\s" + name + "=\"([^\"]*)\"");
        return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
    }

    /// <summary>The full names of the fields and buttons whose names end with suffix, in page order.</summary>
    public List<string> Names(string suffix)
    {
        return Regex.Matches(Html, "name=\"([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value)
            .Distinct().Where(n => n.EndsWith(suffix)).ToList();
    }

    public string Name(string suffix)
    {
        return Names(suffix).Single();
    }

    /// <summary>The name of the n-th submit button whose caption is value.</summary>
    public string Button(string value, int n = 0)
    {
        return Regex.Matches(Html, "<input[^>]*type=\"submit\"[^>]*>").Cast<Match>()
            .Where(m => Attr(m.Value, "value") == value).Select(m => Attr(m.Value, "name")).ElementAt(n);
    }

    /// <summary>Posts the form back with the fields changed by pairs of name and value (a button's name
    /// and caption for a click, "__EVENTTARGET" and a name for an auto post back).</summary>
    public WebForm Post(params string[] pairs)
    {
        var data = new Dictionary<string, string>(Fields);
        for (int i = 0; i < pairs.Length; i += 2)
            data[pairs[i]] = pairs[i + 1];
        HttpResponseMessage response = Http.PostAsync(Url, new FormUrlEncodedContent(data)).Result;
        return new WebForm(Url, response.Content.ReadAsStringAsync().Result);
    }

    /// <summary>The text of each cell of each table row that holds a control named ...suffix.</summary>
    public List<string[]> Rows(string suffix)
    {
        return Regex.Matches(Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline).Cast<Match>()
            .Where(r => r.Value.Contains(suffix))
            .Select(r => Regex.Matches(r.Groups[1].Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast<Match>()
                .Select(c => WebUtility.HtmlDecode(Regex.Replace(c.Groups[1].Value, "<[^>]*>", "")).Trim()).ToArray())
            .ToList();
    }
}
