Imports System.Globalization

''' <summary>
''' Shown as the calendar popup by FarDate. It opens on the solar month that ShowDate leaves in
''' Module1 (SaleJari, MahMask; month 1 when MahMask is 0), marks DayMask's day in MdateColor and
''' MdateForeColor, and a click on a day sets FinalDate to "yyyy/MM/dd" and closes. Closed without a
''' click, FinalDate stays as it was.
''' </summary>
Public Class FrmCalander

    Private ReadOnly Calendar As New PersianCalendar
    Private ShownYear, ShownMonth As Integer

    Private Sub FrmCalander_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShownYear = CInt(Val(SaleJari))
        ShownMonth = If(MahMask = 0, 1, MahMask)
        ShowMonth()
    End Sub

    ''' <summary>
    ''' Lays out the shown month in weeks that start on Saturday.
    ''' </summary>
    Private Sub ShowMonth()
        LblMonth.Text = ShownYear.ToString("0000") & "/" & ShownMonth.ToString("00")
        PnlDays.Controls.Clear()
        Dim WeekDays() As String = {"ش", "ی", "د", "س", "چ", "پ", "ج"}
        For Col As Integer = 0 To 6
            Dim Head As New Label
            Head.Text = WeekDays(Col)
            Head.TextAlign = ContentAlignment.MiddleCenter
            Head.SetBounds(Col * 30, 0, 30, 16)
            PnlDays.Controls.Add(Head)
        Next
        ' DayOfWeek counts from Sunday = 0, so Saturday (6) becomes column 0.
        Dim FirstCol As Integer = (CInt(Calendar.ToDateTime(ShownYear, ShownMonth, 1, 0, 0, 0, 0).DayOfWeek) + 1) Mod 7
        For Day As Integer = 1 To Calendar.GetDaysInMonth(ShownYear, ShownMonth)
            Dim Cell As Integer = FirstCol + Day - 1
            Dim CmdDay As New Button
            CmdDay.Text = Day.ToString()
            CmdDay.Tag = Day
            CmdDay.SetBounds((Cell Mod 7) * 30, 17 + (Cell \ 7) * 22, 30, 22)
            If Day = DayMask Then
                CmdDay.BackColor = MdateColor
                CmdDay.ForeColor = MdateForeColor
            End If
            AddHandler CmdDay.Click, AddressOf CmdDay_Click
            PnlDays.Controls.Add(CmdDay)
        Next
    End Sub

    Private Sub CmdDay_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        FinalDate = ShownYear.ToString("0000") & "/" & ShownMonth.ToString("00") & "/" & CInt(CType(sender, Button).Tag).ToString("00")
        Close()
    End Sub

    Private Sub MoveMonths(ByVal Months As Integer)
        Dim Index As Integer = ShownYear * 12 + ShownMonth - 1 + Months
        ShownYear = Index \ 12
        ShownMonth = Index Mod 12 + 1
        ShowMonth()
    End Sub

    Private Sub CmdPrevYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrevYear.Click
        MoveMonths(-12)
    End Sub

    Private Sub CmdPrevMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrevMonth.Click
        MoveMonths(-1)
    End Sub

    Private Sub CmdNextMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNextMonth.Click
        MoveMonths(1)
    End Sub

    Private Sub CmdNextYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNextYear.Click
        MoveMonths(12)
    End Sub

End Class
