/*
 * Fetches the three example grid pages and checks the markup their controls render: inline select
 * scripts on one, calls into an embedded script resource on another, and cells that post back to
 * select a row on the third.
 */
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>The GridView controls of 001, 004 and 007, through the example pages that start.sh serves.</summary>
public class GridControlsTests
{
    static string Page(string url)
    {
        // Decoding the whole page lets the first two tests match quotes literally, while the third
        // test reads the undecoded WebForm.Html and so has to match &#39;.
        return WebUtility.HtmlDecode(WebForm.Http.GetStringAsync(url).Result);
    }

    [Fact]
    public void RowSelectorWritesItsInlineScripts()
    {
        string html = Page("http://127.0.0.1:8001/");
        Assert.Contains("onclick=\"SelectAll('Grid_ctl01_chkSelectAll_-1')\"", html);
        Assert.Contains("id=\"Grid_ctl01_chkSelectAll_-1\"", html);
        Assert.Contains("<input id=\"Grid_ctl02_chkDelete_0\" type=\"checkbox\" name=\"Grid$ctl02$chkDelete\" onclick=\"HighlightSelected(this,'0' );\"", html);
        Assert.Contains("onclick=\"HighlightSelected(this,'1' );\"", html);
        Assert.Contains("function SelectAll(id){var grid=document.getElementById('Grid');", html);
        Assert.Contains("function HighlightSelected(chk,RowState){if(chk.checked){chk.parentNode.parentNode.className='selected';", html);
        // Unchecking a box restores its row's class from the row state: '0' gives row, and any
        // other value gives alt.
        Assert.Contains("if(RowState=='0')chk.parentNode.parentNode.className='row';else chk.parentNode.parentNode.className='alt';", html);
    }

    [Fact]
    public void EmbeddedRowSelectorCallsItsScriptResource()
    {
        string html = Page("http://127.0.0.1:8004/");
        Assert.Contains("onclick=\"SelectAll('Grid_ctl01_chkSelectAll_-1','Grid',2,'selected', 'row', 'alt', 'true')\"", html);
        Assert.Contains("onclick=\"HighlightSelected(this, '0', 'selected', 'row', 'alt', 'true');\"", html);
        Assert.Contains("onclick=\"HighlightSelected(this, '1', 'selected', 'row', 'alt', 'true');\"", html);

        // The script's address is taken from the page's first WebResource.axd src attribute, so
        // the test does not depend on the resource's query string.
        string script = Page("http://127.0.0.1:8004" + Regex.Match(html, "src=\"(/WebResource.axd[^\"]*)\"").Groups[1].Value);
        Assert.Contains("function SelectAll(headerBoxId, gridId, cellIndex, selectedClass, rowClass, altRowClass, bold)", script);
        Assert.Contains("function HighlightSelected(box, rowState, selectedClass, rowClass, altRowClass, bold)", script);
    }

    [Fact]
    public void CustomGridViewSelectsTheClickedRow()
    {
        WebForm page = WebForm.Get("http://127.0.0.1:8007/");
        // Skip(1) drops the header row, so rows[n] is data row n, and both of its cells must post
        // Select$n.
        string[] rows = Regex.Matches(page.Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline).Cast<Match>().Skip(1).Select(m => m.Value).ToArray();
        for (int n = 0; n < rows.Length; n++)
            Assert.Equal(2, Regex.Matches(rows[n], "<td onClick=\"__doPostBack\\(&#39;Grid&#39;,&#39;Select\\$" + n + "&#39;\\)\"").Count);

        page = page.Post("__EVENTTARGET", "Grid", "__EVENTARGUMENT", "Select$1");
        Assert.Contains("<span id=\"Selected\">Selected: ISF</span>", page.Html);
        // ElementAt(2) counts the header row as 0, so it is the second data row, the one that
        // Select$1 chose.
        string selected = Regex.Matches(page.Html, "<tr[^>]*>", RegexOptions.Singleline).Cast<Match>().ElementAt(2).Value;
        Assert.Contains("background-color:#FFD080", selected);
    }
}
