/*
 * Drives the orders page through add, edit, update, cancel and delete posts and reads the grid
 * back after each one. Rows are the table rows that hold a ChkRemove control, and their fourth
 * cell is the order number, so tests pick random numbers to find their own rows among those left
 * by earlier runs. Control names are found by suffix: $OrganDropDown and similar suffixes match
 * only the edit row's lists, and Add_OrganDropDown matches only the add row's.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>003_DataGridCSharp's orders grid, through the page that start.sh serves.</summary>
public class OrdersGridTests
{
    const string Page = "http://127.0.0.1:8003/home.aspx";
    /// <summary>
    /// Next's upper bound is exclusive, so the five-digit numbers (10000 to 99998) and the
    /// six-digit ones (100000 to 999998) drawn in the same test never collide.
    /// </summary>
    static readonly Random Numbers = new Random();

    /// <summary>Chooses the part (its list posts back and refills the sub-parts), then adds.</summary>
    static WebForm Add(WebForm page, string organ, string piece, string model, string number)
    {
        // The first post sets __EVENTTARGET to the part list, imitating its auto post back, so the
        // server refills the sub-part list before the second post picks a model from it.
        page = page.Post(page.Name("Add_PieceDropDown"), piece, "__EVENTTARGET", page.Name("Add_PieceDropDown"));
        return page.Post(page.Name("Add_OrganDropDown"), organ, page.Name("Add_PieceDropDown"), piece,
            page.Name("Add_ModelDropDown"), model, page.Name("Add_OrderID"), number, page.Name("btnAdd"), "اضافه");
    }

    static string[] Row(WebForm page, string number)
    {
        // Single fails when there are no matches or several, which is why the order numbers are
        // random.
        return page.Rows("ChkRemove").Single(r => r[3] == number);
    }

    [Fact]
    public void ListShowsTheOrders()
    {
        WebForm page = WebForm.Get(Page);
        Assert.Contains(page.Rows("ChkRemove"), r => r[0] == "Sales" && r[1] == "Engine" && r[2] == "Piston");
        Assert.Equal(new[] { "Sales", "Service", "Stores" }, page.Options[page.Name("Add_OrganDropDown")]);
    }

    [Fact]
    public void AddStoresTheChosenNamesAndABlankNumberAsZero()
    {
        string number = Numbers.Next(10000, 99999).ToString();
        WebForm page = Add(WebForm.Get(Page), "2", "1", "Valve", number);
        // Organ value "2" shows as the second option, Service, and part value "1" shows as Engine.
        Assert.Equal(new[] { "Service", "Engine", "Valve", number }, Row(page, number).Take(4));

        // Earlier runs may have left rows numbered zero, so the test counts them first and expects
        // exactly one more.
        int zeros = page.Rows("ChkRemove").Count(r => r[3] == "0");
        page = Add(page, "3", "1", "Piston", "");
        Assert.Equal(zeros + 1, page.Rows("ChkRemove").Count(r => r[3] == "0"));
    }

    [Fact]
    public void EditPreselectsTheRowAndUpdateStoresTheNewValues()
    {
        string number = Numbers.Next(10000, 99999).ToString();
        WebForm page = Add(WebForm.Get(Page), "2", "3", "Brake disc", number);
        int index = page.Rows("ChkRemove").FindIndex(r => r[3] == number);
        // The n-th button with this caption is taken to line up with the n-th data row, so the
        // index from Rows selects the new row's button.
        page = page.Post(page.Button("ویرایش", index), "ویرایش");

        Assert.Equal("2", page.Fields[page.Name("$OrganDropDown")]);
        Assert.Equal("3", page.Fields[page.Name("$PieceDropDown")]);
        Assert.Equal("Brake disc", page.Fields[page.Name("$ModelDropDown")]);
        Assert.Equal(number, page.Fields[page.Name("$OrderID")]);

        string updated = Numbers.Next(100000, 999999).ToString();
        // The part is not posted, so it stays "3" and shows as Brakes. The old number must
        // disappear, which shows the row was changed rather than a new one added.
        page = page.Post(page.Name("$OrganDropDown"), "1", page.Name("$ModelDropDown"), "Brake pad",
            page.Name("$OrderID"), updated, page.Button("ثبت"), "ثبت");
        Assert.Equal(new[] { "Sales", "Brakes", "Brake pad", updated }, Row(page, updated).Take(4));
        Assert.DoesNotContain(page.Rows("ChkRemove"), r => r[3] == number);
    }

    [Fact]
    public void NumberThatIsNotWholeIsRefusedOnAddAndUpdate()
    {
        WebForm page = WebForm.Get(Page);
        WebForm refused = Add(page, "1", "1", "Piston", "12a");
        Assert.Contains("شماره باید عدد صحیح باشد", refused.Html);
        Assert.Equal(page.Rows("ChkRemove").Count, refused.Rows("ChkRemove").Count);

        // With no index given, Button takes the first row's button.
        page = page.Post(page.Button("ویرایش"), "ویرایش");
        refused = page.Post(page.Name("$OrderID"), "12a", page.Button("ثبت"), "ثبت");
        Assert.Contains("شماره باید عدد صحیح باشد", refused.Html);
        // The refused text stays in the box instead of being reset.
        Assert.Equal("12a", refused.Fields[refused.Name("$OrderID")]);
    }

    [Fact]
    public void CancelLeavesEditMode()
    {
        WebForm page = WebForm.Get(Page);
        page = page.Post(page.Button("ویرایش"), "ویرایش");
        Assert.Single(page.Names("$OrganDropDown"));
        Assert.Empty(page.Names("Add_OrganDropDown"));

        page = page.Post(page.Button("انصراف"), "انصراف");
        Assert.Empty(page.Names("$OrganDropDown"));
        Assert.Single(page.Names("Add_OrganDropDown"));
    }

    [Fact]
    public void DeleteRemovesTheCheckedRowsAndNothingWhenNoneIsChecked()
    {
        string first = Numbers.Next(10000, 99999).ToString(), second = Numbers.Next(100000, 999999).ToString();
        WebForm page = Add(Add(WebForm.Get(Page), "1", "1", "Piston", first), "1", "2", "Clutch", second);
        var rows = page.Rows("ChkRemove");

        WebForm same = page.Post(page.Name("btnDelete"), "حذف");
        Assert.Equal(rows.Count, same.Rows("ChkRemove").Count);

        var names = page.Names("ChkRemove");
        // Names and Rows both follow page order, so a row's index in rows also indexes its
        // checkbox name. "on" is the value a checked box posts.
        page = page.Post(names[rows.FindIndex(r => r[3] == first)], "on", names[rows.FindIndex(r => r[3] == second)], "on",
            page.Name("btnDelete"), "حذف");
        Assert.Equal(rows.Count - 2, page.Rows("ChkRemove").Count);
        Assert.DoesNotContain(page.Rows("ChkRemove"), r => r[3] == first || r[3] == second);
    }

    [Fact]
    public void AnotherPartRefillsTheSubPartList()
    {
        WebForm page = WebForm.Get(Page);
        Assert.Equal(new[] { "Piston", "Crankshaft", "Valve" }, page.Options[page.Name("Add_ModelDropDown")]);
        page = page.Post(page.Name("Add_PieceDropDown"), "2", "__EVENTTARGET", page.Name("Add_PieceDropDown"));
        Assert.Equal(new[] { "Clutch", "Gear set" }, page.Options[page.Name("Add_ModelDropDown")]);
    }

    [Fact]
    public void SelectAllScriptPicksEveryRowsBoxAsRendered()
    {
        WebForm page = WebForm.Get(Page);
        // select_deselectAll() keeps the checkboxes whose attribute (id or name) matches its pattern.
        Match test = Regex.Match(page.Html, @"/(.+?)/\.test\(inputs\[i\]\.(\w+)\)");
        var picked = Regex.Matches(page.Html, "<input[^>]*type=\"checkbox\"[^>]*>").Cast<Match>()
            .Where(box => Regex.IsMatch(WebForm.Attr(box.Value, test.Groups[2].Value), test.Groups[1].Value))
            .Select(box => WebForm.Attr(box.Value, "name"));
        Assert.NotEmpty(page.Names("$ChkRemove"));
        Assert.Equal(page.Names("$ChkRemove"), picked);
    }
}
