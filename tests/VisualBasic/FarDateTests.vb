Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports FarDatePrg
Imports FarDatePrg.FarDatePrg
Imports Xunit

''' <summary>005_FarDatePrg's FarDate and its calendar, on the X display that xvfb-run gives.</summary>
Public Class FarDateTests

    ''' <summary>Hands a key to the text box's KeyPress handler with the caret at caret.</summary>
    Private Shared Function Press(ByVal box As FarDate, ByVal key As Char, ByVal caret As Integer) As KeyPressEventArgs
        ' The private KeyPress handler reads the caret from SelectionStart, so the caret must be
        ' placed before the call; the returned args let a test read Handled, where True means the
        ' key was refused.
        box.MaskEdBox1.SelectionStart = caret
        Dim args As New KeyPressEventArgs(key)
        ' If the handler is renamed, GetMethod returns Nothing and Invoke fails with a
        ' NullReferenceException instead of an assertion message.
        GetType(FarDate).GetMethod("MaskEdBox1_KeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {box.MaskEdBox1, args})
        Return args
    End Function

    Private Shared Function DayButtons(ByVal calendar As FrmCalander) As List(Of Button)
        ' Only buttons placed directly on PnlDays are counted, which the tests take as one button
        ' per day of the shown month.
        Return calendar.PnlDays.Controls.OfType(Of Button)().ToList()
    End Function

    <Fact>
    Public Sub ButtonOpensTheCalendarAndADayClickFillsTheBox()
        Dim form As New Form
        Dim box As New FarDate
        form.Controls.Add(box)
        form.Show()
        box.SaleMali = "1403"
        ' The year and month are set but the day is left empty, so clicking day 15 should complete
        ' the date to 1403/07/15.
        box.Fdate = "1403/07/"
        ' As a user would: close the about form if it shows, then click day 15 of the calendar.
        Dim user As New Timer With {.Interval = 100}
        ' A Windows Forms timer ticks through this thread's message loop. The handler can
        ' therefore act only while the code under PerformClick is pumping messages, as a dialog
        ' shown modally does.
        AddHandler user.Tick, Sub()
                                  For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                      If TypeOf open Is AboutPropertyForm Then open.Close()
                                      If TypeOf open Is FrmCalander Then DayButtons(CType(open, FrmCalander)).Single(Function(b) b.Text = "15").PerformClick()
                                  Next
                              End Sub
        user.Start()
        box.CmdDate.PerformClick()
        ' The timer is stopped here so that it cannot tick into a later test's forms.
        user.Stop()
        Assert.Equal("1403/07/15", box.Fdate)
        form.Close()
    End Sub

    <Fact>
    Public Sub CalendarOpensBelowTheBoxInsideItsPanel()
        Dim form As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(50, 40), .Size = New Drawing.Size(500, 400)}
        Dim holder As New Panel With {.Name = "Holder", .Location = New Drawing.Point(200, 100), .Size = New Drawing.Size(200, 100)}
        ' A second panel with its own text box is present, so a position worked out from the wrong
        ' container would give a different point.
        Dim other As New Panel With {.Name = "Other", .Location = New Drawing.Point(10, 10), .Size = New Drawing.Size(100, 50)}
        Dim box As New FarDate With {.Location = New Drawing.Point(20, 30)}
        holder.Controls.Add(box)
        other.Controls.Add(New TextBox With {.Name = "Note", .Location = New Drawing.Point(5, 5)})
        form.Controls.Add(holder)
        form.Controls.Add(other)
        form.Show()
        Dim opened As Drawing.Point
        Dim width As Integer
        Dim user As New Timer With {.Interval = 100}
        AddHandler user.Tick, Sub()
                                  For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                      If TypeOf open Is AboutPropertyForm Then open.Close()
                                      If TypeOf open Is FrmCalander Then opened = open.Location : width = open.Width : open.Close()
                                  Next
                              End Sub
        user.Start()
        box.CmdDate.PerformClick()
        user.Stop()
        ' The expected Y is built from the form's Top, plus the holder's 100, plus the box's 30
        ' and its height, plus 30. The expected X puts the calendar's right edge on the box's
        ' right edge. For example, with a box 120 wide and a calendar 200 wide, X is
        ' Left+200+20+120-200 = Left+140.
        Assert.Equal(form.Top + 100 + 30 + box.Height + 30, opened.Y)
        Assert.Equal(form.Left + 200 + 20 + box.Width - width, opened.X)
        form.Close()
    End Sub

    <Fact>
    Public Sub MiladiToShamsiConvertsKnownDates()
        Dim box As New FarDate
        Assert.Equal("1405/09/25", box.MiladiToShamsi(#12/16/2026#))
        Assert.Equal("1300/01/01", box.MiladiToShamsi(#3/21/1921#))
        ' The Solar Hijri year 1300 runs 365 days, from 21 March 1921 to 21 March 1922, so day 400
        ' falls 35 days into 1301. Farvardin has 31 days, which makes day 35 the fifth of the
        ' second month, 1301/02/05.
        Assert.Equal("1301/02/05", box.MiladiToShamsi(#3/21/1921#.AddDays(400)))
        Assert.Equal("1301/01/01", box.MiladiToShamsi(#3/21/1922#))
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' The en-GB culture checks that the conversion does not depend on the thread culture's
            ' date format.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Assert.Equal("1405/09/25", box.MiladiToShamsi(#12/16/2026#))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub KeyRulesRefuseImpossibleMonthsAndDays()
        Dim box As New FarDate
        box.SaleMali = ""
        box.Fdate = "1403/__/__"
        ' Caret 5 is the first month digit: "2" is refused because no month starts with 2, while
        ' "1" is taken.
        Assert.True(Press(box, "2"c, 5).Handled)
        Assert.False(Press(box, "1"c, 5).Handled)
        box.Fdate = "1403/0_/__"
        ' A 0 after a 0 would make month 00, so it is refused.
        Assert.True(Press(box, "0"c, 6).Handled)
        box.Fdate = "1403/07/3_"
        ' Month 07 has 30 days, so day 31 is refused; month 06, one of the first six 31-day
        ' months, accepts it.
        Assert.True(Press(box, "1"c, 9).Handled)
        box.Fdate = "1403/06/3_"
        Assert.False(Press(box, "1"c, 9).Handled)
    End Sub

    <Fact>
    Public Sub SpaceWritesTodayAndBackspaceClearsThePartUnderTheCaret()
        Dim box As New FarDate
        box.SaleMali = ""
        Press(box, " "c, 0)
        Assert.Equal(box.MiladiToShamsi(Date.Today), box.Fdate)
        box.Fdate = "1403/07/15"
        Press(box, ChrW(8), 9)
        ' Cleared places may come back as spaces, so spaces are stripped before comparing. Caret 9
        ' clears the day, caret 6 the month and caret 2 the year.
        Assert.Equal("1403/07/", box.Fdate.Replace(" ", ""))
        Press(box, ChrW(8), 6)
        Assert.Equal("1403//", box.Fdate.Replace(" ", ""))
        Press(box, ChrW(8), 2)
        Assert.Equal("//", box.Fdate.Replace(" ", ""))
    End Sub

    <Fact>
    Public Sub LockedBoxTakesNoKeyAndSaleMaliFixesTheYear()
        Dim box As New FarDate
        box.SaleMali = "1403"
        Assert.StartsWith("1403/", box.Fdate)
        box.Fdate = "1403/07/15"
        box.LockedFarDate = True
        Assert.Equal("1403/07/15", box.Fdate)
        ' Handled is True here: a locked box refuses even a digit that an unlocked box would take
        ' at caret 5.
        Assert.True(Press(box, "5"c, 5).Handled)
    End Sub

    <Fact>
    Public Sub CalendarShowsTheMonthsLengthAndKeepsTheDateWhenClosed()
        ' These are shared values that FrmCalander reads when it is built, so they must be set
        ' before New.
        SaleJari = "1403" : MahMask = 7 : DayMask = 0 : FinalDate = "1403/07/__"
        Dim calendar As New FrmCalander
        calendar.Show()
        Assert.Equal(30, DayButtons(calendar).Count)
        calendar.Close()
        ' The calendar is closed without a day being clicked, so FinalDate keeps its unfinished
        ' day.
        Assert.Equal("1403/07/__", FinalDate)

        MahMask = 0
        calendar = New FrmCalander
        calendar.Show()
        ' With MahMask set to 0, the test expects 31 day buttons.
        Assert.Equal(31, DayButtons(calendar).Count)
        calendar.Close()
    End Sub
End Class
