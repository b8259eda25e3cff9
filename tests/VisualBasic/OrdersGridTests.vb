Imports System.Linq
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>008_DropDownInDataGrid's orders grid, through the page that start.sh serves.</summary>
Public Class OrdersGridTests
    ''' <summary>
    ''' Each test talks to this running page and to the orders it has stored, so rows left by
    ''' earlier runs are still present.
    ''' </summary>
    Const Page As String = "http://127.0.0.1:8008/home.aspx"
    ''' <summary>
    ''' Random order numbers keep one run's rows from matching those of another run. The 5-digit and
    ''' 6-digit ranges never overlap, so an added number and an updated number cannot be confused.
    ''' </summary>
    Private Shared ReadOnly Numbers As New Random()

    ''' <summary>Chooses the part (its list posts back and refills the sub-parts), then adds.</summary>
    Private Shared Function Add(ByVal form As WebForm, ByVal organ As String, ByVal piece As String, ByVal model As String, ByVal number As String) As WebForm
        ' Posting __EVENTTARGET with the part list's name makes ASP.NET treat the post as that
        ' list's auto postback, which refills the sub-part list. The second post starts from the
        ' returned form, so it carries the page's new fields before adding.
        form = form.Post(form.Name("Add_PieceDropDown"), piece, "__EVENTTARGET", form.Name("Add_PieceDropDown"))
        Return form.Post(form.Name("Add_OrganDropDown"), organ, form.Name("Add_PieceDropDown"), piece,
            form.Name("Add_ModelDropDown"), model, form.Name("Add_OrderID"), number, form.Name("btnAdd"), "اضافه")
    End Function

    Private Shared Function Row(ByVal form As WebForm, ByVal number As String) As String()
        ' Single throws if no row, or more than one row, has the number; this is why the tests use
        ' random numbers.
        Return form.Rows("ChkRemove").Single(Function(r) r(3) = number)
    End Function

    <Fact>
    Public Sub ListShowsTheOrders()
        Dim form As WebForm = WebForm.Get(Page)
        Assert.Contains(form.Rows("ChkRemove"), Function(r) r(0) = "Sales" AndAlso r(1) = "Engine" AndAlso r(2) = "Piston")
        ' The list's option values are ids, while the rows show names: column 0 is the organ, 1
        ' the part, 2 the sub-part and 3 the number.
        Assert.Equal({"1", "2", "3"}, form.Options(form.Name("Add_OrganDropDown")))
    End Sub

    <Fact>
    Public Sub AddStoresTheChosenNamesAndABlankNumberAsZero()
        Dim number As String = Numbers.Next(10000, 99999).ToString()
        Dim form As WebForm = Add(WebForm.Get(Page), "2", "1", "Valve", number)
        ' Ids 2 and 1 come back as the names Service and Engine. Take(4) ignores any cells after
        ' the number.
        Assert.Equal({"Service", "Engine", "Valve", number}, Row(form, number).Take(4))

        ' Older runs may already have left rows numbered 0, so the test counts them before and
        ' after the add rather than looking for a single row.
        Dim zeros As Integer = form.Rows("ChkRemove").Where(Function(r) r(3) = "0").Count()
        form = Add(form, "3", "1", "Piston", "")
        Assert.Equal(zeros + 1, form.Rows("ChkRemove").Where(Function(r) r(3) = "0").Count())
    End Sub

    <Fact>
    Public Sub EditPreselectsTheRowAndUpdateStoresTheNewValues()
        Dim number As String = Numbers.Next(10000, 99999).ToString()
        Dim form As WebForm = Add(WebForm.Get(Page), "2", "3", "Brake disc", number)
        Dim index As Integer = form.Rows("ChkRemove").FindIndex(Function(r) r(3) = number)
        ' The row's index is used as n in Button, which works because each row has one edit
        ' button, in the same order as the rows.
        form = form.Post(form.Button("ویرایش", index), "ویرایش")

        ' In edit mode the row's controls have names ending in $OrganDropDown and the like, and
        ' the edited row's values are preselected in them.
        Assert.Equal("2", form.Fields(form.Name("$OrganDropDown")))
        Assert.Equal("3", form.Fields(form.Name("$PieceDropDown")))
        Assert.Equal("Brake disc", form.Fields(form.Name("$ModelDropDown")))
        Assert.Equal(number, form.Fields(form.Name("$OrderID")))

        Dim updated As String = Numbers.Next(100000, 999999).ToString()
        ' The part list is not posted, so it keeps 3; the row must then show Brakes with the new
        ' sub-part and number.
        form = form.Post(form.Name("$OrganDropDown"), "1", form.Name("$ModelDropDown"), "Brake pad",
            form.Name("$OrderID"), updated, form.Button("ثبت"), "ثبت")
        Assert.Equal({"Sales", "Brakes", "Brake pad", updated}, Row(form, updated).Take(4))
        ' The old number is gone, which shows that the update replaced the row rather than adding
        ' a second one.
        Assert.DoesNotContain(form.Rows("ChkRemove"), Function(r) r(3) = number)
    End Sub

    <Fact>
    Public Sub NumberThatIsNotWholeIsRefusedOnAddAndUpdate()
        Dim form As WebForm = WebForm.Get(Page)
        Dim refused As WebForm = Add(form, "1", "1", "Piston", "12a")
        Assert.Contains("شماره باید عدد صحیح باشد", refused.Html)
        ' The row count is unchanged: the refused add stored nothing.
        Assert.Equal(form.Rows("ChkRemove").Count, refused.Rows("ChkRemove").Count)

        ' Without n, Button picks the first edit button, that is, the first row.
        form = form.Post(form.Button("ویرایش"), "ویرایش")
        refused = form.Post(form.Name("$OrderID"), "12a", form.Button("ثبت"), "ثبت")
        Assert.Contains("شماره باید عدد صحیح باشد", refused.Html)
        ' The refused value stays in the box for the user to correct.
        Assert.Equal("12a", refused.Fields(refused.Name("$OrderID")))
    End Sub

    <Fact>
    Public Sub CancelLeavesEditMode()
        Dim form As WebForm = WebForm.Get(Page)
        form = form.Post(form.Button("ویرایش"), "ویرایش")
        Assert.Single(form.Names("$OrganDropDown"))
        ' While a row is being edited, the add row's controls are not rendered at all.
        Assert.Empty(form.Names("Add_OrganDropDown"))

        form = form.Post(form.Button("انصراف"), "انصراف")
        Assert.Empty(form.Names("$OrganDropDown"))
        Assert.Single(form.Names("Add_OrganDropDown"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCheckedRowsAndNothingWhenNoneIsChecked()
        Dim first As String = Numbers.Next(10000, 99999).ToString()
        Dim second As String = Numbers.Next(100000, 999999).ToString()
        Dim form As WebForm = Add(Add(WebForm.Get(Page), "1", "1", "Piston", first), "1", "2", "Clutch", second)
        Dim rows = form.Rows("ChkRemove")

        ' WebForm keeps only checked boxes in Fields, so this delete posts no box at all.
        Dim same As WebForm = form.Post(form.Name("btnDelete"), "حذف")
        Assert.Equal(rows.Count, same.Rows("ChkRemove").Count)

        Dim boxes = form.Names("ChkRemove")
        ' Names and Rows both follow page order with one ChkRemove per row, so the same index
        ' finds a row's box. "on" is what a browser sends for a checkbox that has no value.
        form = form.Post(boxes(rows.FindIndex(Function(r) r(3) = first)), "on", boxes(rows.FindIndex(Function(r) r(3) = second)), "on",
            form.Name("btnDelete"), "حذف")
        Assert.Equal(rows.Count - 2, form.Rows("ChkRemove").Count)
        Assert.DoesNotContain(form.Rows("ChkRemove"), Function(r) r(3) = first OrElse r(3) = second)
    End Sub

    <Fact>
    Public Sub AnotherPartRefillsTheSubPartList()
        Dim form As WebForm = WebForm.Get(Page)
        Assert.Equal({"Piston", "Crankshaft", "Valve"}, form.Options(form.Name("Add_ModelDropDown")))
        form = form.Post(form.Name("Add_PieceDropDown"), "2", "__EVENTTARGET", form.Name("Add_PieceDropDown"))
        ' Part 2's sub-parts replace those of part 1, which the list shows by default.
        Assert.Equal({"Clutch", "Gear set"}, form.Options(form.Name("Add_ModelDropDown")))
    End Sub

    <Fact>
    Public Sub SelectAllScriptPicksEveryRowsBoxAsRendered()
        Dim form As WebForm = WebForm.Get(Page)
        ' select_deselectAll() keeps the checkboxes whose attribute (id or name) matches its pattern.
        Dim test As Match = Regex.Match(form.Html, "/(.+?)/\.test\(inputs\[i\]\.(\w+)\)")
        Dim picked = Regex.Matches(form.Html, "<input[^>]*type=""checkbox""[^>]*>").Cast(Of Match)() _
            .Where(Function(box) Regex.IsMatch(WebForm.Attr(box.Value, test.Groups(2).Value), test.Groups(1).Value)) _
            .Select(Function(box) WebForm.Attr(box.Value, "name"))
        ' Without this check, two empty lists would pass the comparison on the next line.
        Assert.NotEmpty(form.Names("$ChkRemove"))
        Assert.Equal(form.Names("$ChkRemove"), picked)
    End Sub
End Class
