' A Windows Forms user control for typing a solar date as yyyy/MM/dd in a masked box. KeyPress
' filters each key by caret position so month and day stay in range. The button, F4 or a failed
' validation opens FrmCalander through ShowDate, which passes the current year, month, day and
' colours through shared variables, shows the calendar modally and copies FinalDate back into the
' box. SaleMali fixes the year in the mask and LockedFarDate turns the current text into a literal
' mask. MiladiToShamsi converts a Gregorian date for the space-bar shortcut.
Imports FarDatePrg.FarDatePrg


Namespace FarDatePrg


Public Class FarDate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

''' <summary>
''' The Editor attribute gives this property a button in the Properties window that runs
''' ModalPropertyEditor. The getter returns fixed text whatever was stored.
''' </summary>
<System.ComponentModel.Editor(GetType(FarDate.ModalPropertyEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Property About() As String
        Get
            Return "About FarDate"
        End Get
        Set(ByVal Value As String)
            m_About = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Design-time editor for About: Modal edit style makes the Properties window show the button,
    ''' and EditValue opens the about form.
    ''' </summary>
    Public Class ModalPropertyEditor
        Inherits System.Drawing.Design.UITypeEditor
        Public Overloads Overrides Function GetEditStyle( _
           ByVal context As System.ComponentModel.ITypeDescriptorContext)  As System.Drawing.Design.UITypeEditorEditStyle

            Return System.Drawing.Design.UITypeEditorEditStyle.Modal

        End Function 'GetEditStyle
        ''' <summary>
        ''' The value passed in is handed back unchanged, so opening the dialog never alters the
        ''' property.
        ''' </summary>
        Public Overloads Overrides Function EditValue( _
   ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As [Object]) As [Object]

            ' If the context is null, return the original value.
            If (context Is Nothing) Then
                Return value
            End If

            ' Get an IWindowsFormsEditorService object from the provider.
            Dim editorService As System.Windows.Forms.Design.IWindowsFormsEditorService
            editorService = CType(context.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

            Dim MyView As New AboutPropertyForm()
            editorService.ShowDialog(MyView)

            Return value
        End Function
    End Class


    Private M_SaleMali As String
    Private M_SelStart As Integer
    Private M_Locked As Boolean
    Private M_Date As String
    Private M_CheckDateValidate As Boolean
    Dim Fd As New FrmCalander
    Private M_DateColor As Color = System.Drawing.Color.Gold
    Private M_DateForeColor As Color = System.Drawing.Color.Black
    Dim mb As String
    ''' <summary>
    ''' Screen offsets of the containers between the form and this control, set in ShowDate and
    ''' added to by SearchObject while it walks down to this control.
    ''' </summary>
    Dim LeftControl As Integer
    Dim TopControl As Integer
    Dim m_About As String

    Public Property LockedFarDate() As Boolean
        Get
            Return M_Locked
        End Get
        Set(ByVal Value As Boolean)
            M_Locked = Value
            ' The current text becomes the mask, each character escaped so that it stays literal.
            If M_Locked = True Then MaskEdBox1.Mask = System.Text.RegularExpressions.Regex.Replace(MaskEdBox1.Text, ".", "\$0")
            ' Unlocking rebuilds the same mask the SaleMali setter builds, fixed year when
            ' SaleMali is set, otherwise all digits free.
            If M_Locked = False And Trim(SaleMali) <> "" Then MaskEdBox1.Mask = (System.Text.RegularExpressions.Regex.Replace(SaleMali, ".", "\$0") & "/##/##")
            If M_Locked = False And Trim(SaleMali) = "" Then MaskEdBox1.Mask = "####/##/##"
        End Set
    End Property
    Public Property DateColor() As Color
        Get
            Return M_DateColor
        End Get
        Set(ByVal Value As Color)
            M_DateColor = Value
        End Set
    End Property
    Public Property DateForeColor() As Color
        Get
            Return M_DateForeColor
        End Get
        Set(ByVal Value As Color)
            M_DateForeColor = Value
        End Set
    End Property

    Public Property SaleMali() As String
        Get
            Return M_SaleMali
        End Get
        Set(ByVal Value As String)
            ' Anything other than four characters or blank is refused with a message, and the old
            ' value stays. For example "13" is rejected, while four spaces pass the length test
            ' but trim to blank and give the open mask.
            If Len(Value) <> 4 And Trim(Value) <> "" Then MsgBox("Invalid Value", MsgBoxStyle.Critical) : Exit Property
            M_SaleMali = Value
            If Trim(M_SaleMali) <> "" Then
                ' The year becomes literal text in the mask (each digit escaped, as 0 and 9 are
                ' mask characters), so only the month and day can be typed.
                MaskEdBox1.Mask = (System.Text.RegularExpressions.Regex.Replace(M_SaleMali, ".", "\$0") & "/##/##")
            Else
                MaskEdBox1.Mask = "####/##/##"
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the last value set here, not the box's current caret.
    ''' </summary>
    Public Property SelStart() As Integer
        Get
            Return M_SelStart
        End Get
        Set(ByVal Value As Integer)
            M_SelStart = Value
            MaskEdBox1.SelectionStart = M_SelStart
        End Set
    End Property
    Public Property CheckDate() As Boolean
        Get
            Return M_CheckDateValidate
        End Get
        Set(ByVal Value As Boolean)
            M_CheckDateValidate = Value
        End Set
    End Property

    Public Property Fdate() As String
        Get
            Return MaskEdBox1.Text
        End Get
        Set(ByVal Value As String)
            MaskEdBox1.Text = Value
            MaskEdBox1.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts days from 1921/3/21 (solar 1300/1/1) and splits them into 1461-day four-year cycles,
    ''' then years, then months of 31 days (first six) and 30 days (the rest). Example: 250 days
    ''' gives y=0, m=0, d1=8 capped to 6, remainder 64, e=2, remainder 4, so the result is
    ''' 1300/09/05.
    ''' </summary>
    Function MiladiToShamsi(ByVal d As Date) As String
        Dim Str1 As String
        Dim StrMonth As String
        Dim StrDay As String

        Dim year1 As Integer
        Dim month1 As Integer
        Dim day1 As Integer

        Dim y As Integer
        Dim ub = DateSerial(Year(d), Month(d), d.Day)
        ' DateDiff counts from ub to the epoch, so the minus sign turns it into days elapsed since
        ' the epoch.
        Dim Days As Long = -DateDiff(DateInterval.Day, ub, #3/21/1921#)
        day1 = 1 : month1 = 1 : year1 = 1300        ' Shamsi 1300/1/1 == Miladi 1921/3/21
        y = Days \ (365 * 4 + 1)        ' 4 years
        Days = Days Mod (365 * 4 + 1)
        Dim dd As Integer
        Dim m As Integer
        Dim d1 As Integer
        ' Capping m at 3 keeps the cycle's 1461st day in the fourth year. Day 1460 gives m=3,
        ' remainder 365, d1=6, e=5, remainder 29, so the date is 12/30.
        m = Days \ 365
        If m = 4 Then m = m - 1
        Days = Days - m * 365
        d1 = Days \ 31
        If d1 > 6 Then d1 = 6
        Days = Days - d1 * 31
        Dim e As Integer = 0
        ' The 30-day months are counted only once all six 31-day months have passed. e is capped
        ' at 5 so any overflow stays in month 12.
        If Days >= 30 And d1 = 6 Then
            e = Days \ 30
            If e >= 5 Then e = 5
            Days = Days - e * 30
        End If

        d1 = e + d1
        dd = Days
        m = m + y * 4
        year1 = year1 + m
        month1 = month1 + d1
        day1 = day1 + dd
        ' Str puts a leading space before positive numbers, so Trim is needed before padding to
        ' two digits.
        Str1 = Trim(Str(year1))
        StrMonth = Trim(Str(month1))
        StrDay = Trim(Str(day1))

        If Len(StrMonth) = 1 Then StrMonth = "0" & StrMonth
        If Len(StrDay) = 1 Then StrDay = "0" & StrDay

        MiladiToShamsi = (Str1 & "/" & StrMonth & "/" & StrDay)
    End Function

    ''' <summary>
    ''' Returns today's solar date. The KeyPress handler calls it as Today, because VB names ignore
    ''' case.
    ''' </summary>
    Function today()
        today = MiladiToShamsi(Now.Date)
    End Function

    Private Sub MaskEdBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MaskEdBox1.KeyPress
        Dim TD As String = " "
        ' Space swaps in today's date and does so before the lock check, so it also runs while the
        ' control is locked.
        If Asc(e.KeyChar) = 32 Then MaskEdBox1.Mask = "####/##/##" : TD = Today.ToString.Trim : MaskEdBox1.Text = TD
        If LockedFarDate = True Then e.Handled = True : Exit Sub
        If Asc(e.KeyChar) = 46 Then e.Handled = True : e.KeyChar = "_" : Exit Sub
        If AscW(e.KeyChar) = 8 Then
            ' SelectionStart is zero-based: year 0-3, slash 4, month 5-6, slash 7, day 8-9.
            ' Backspace in the year blanks the whole date. Further right, the text is rebuilt from
            ' its leading part and the caret goes to the start of the month or the day.
            If MaskEdBox1.SelectionStart < 5 Then MaskEdBox1.Mask = "####/##/##" : TD = "____/__/__" : MaskEdBox1.Text = TD : MaskEdBox1.SelectionStart = 1 : Exit Sub
            If MaskEdBox1.SelectionStart > 4 And MaskEdBox1.SelectionStart < 8 Then TD = Mid(MaskEdBox1.Text, 1, 5) + "/__/__" : MaskEdBox1.Mask = "####/##/##" : MaskEdBox1.Text = TD : MaskEdBox1.SelectionStart = 6 : Exit Sub
            If MaskEdBox1.SelectionStart >= 8 Then TD = Mid(MaskEdBox1.Text, 1, 8) + "/__" : MaskEdBox1.Mask = "####/##/##" : MaskEdBox1.Text = TD : MaskEdBox1.SelectionStart = 9 : Exit Sub
        End If

        ' Any other non-digit is swallowed here, so only digits reach the range checks below.
        If IsNumeric(e.KeyChar) = False Then
            e.Handled = True
            e.KeyChar = "_"
            Exit Sub
        End If
        If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            Dim Pos As Integer = MaskEdBox1.SelectionStart
            ' The first month digit may only be 0 or 1. Position 4 is included because a digit
            ' typed on the slash lands in that slot.
            If (Pos = 5 Or Pos = 4) And Val(e.KeyChar) > 1 Then
                e.Handled = True
                e.KeyChar = "_"
                Exit Sub
            End If
            ' With the first month digit 0 or blank (Val of "" is 0), a second 0 is refused so the
            ' month 00 cannot occur.
            If Pos = 6 And Val(Replace(Mid(MaskEdBox1.Text, 6, 1), "_", "")) = 0 And (Asc(e.KeyChar) = 48) Then
                e.Handled = True
                e.KeyChar = "_"
                MaskEdBox1.SelectionStart = 6
                Exit Sub
            End If
            ' The two digits are joined as text and compared with 12 through late-bound
            ' conversion. For example "1" and "5" make 15 and the key is refused, while "0" and
            ' "9" make 9 and it is accepted.
            If Pos = 6 And (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 And Replace((Mid(MaskEdBox1.Text, 6, 1) & (e.KeyChar)), "_", "") > 12) Then
                e.Handled = True
                e.KeyChar = "_"
                Exit Sub
            End If
            ' Same rule for the day: a first digit of 0 or blank plus a 0 would give day 00.
            If Pos = 9 And Val(Replace(Mid(MaskEdBox1.Text, 9, 1), "_", "")) = 0 And (Asc(e.KeyChar) = 48) Then
                e.Handled = True
                e.KeyChar = "_"
                Exit Sub
            End If
            ' Day 31 is refused for months 7 to 12, which have 30 days in the converter above.
            ' Setting Handled drops the key.
            If Pos = 9 And Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 And (Val(Replace(Mid(MaskEdBox1.Text, 9, 1), "_", "")) = 3 And Val(Replace(Mid(MaskEdBox1.Text, 6, 2), "_", "")) > 6 And Asc(e.KeyChar) = 49) Then
                e.Handled = True
                e.KeyChar = "0"
                Exit Sub
            End If
            ' After a leading 3 only 0 or 1 may follow, so the day never exceeds 31.
            If Pos = 9 And Val(Replace(Mid(MaskEdBox1.Text, 9, 1), "_", "")) = 3 And Val((e.KeyChar)) > 1 Then
                e.Handled = True
                e.KeyChar = "_"
                Exit Sub
            End If
            ' The first day digit may be 0 to 3 (ASCII 48-51). Position 7 is the slash before it.
            If (Pos = 8 Or Pos = 7) And Asc(e.KeyChar) > 51 Then
                e.Handled = True
                e.KeyChar = "_"
                Exit Sub
            End If
        End If
    End Sub

    Private Sub FarDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub MaskEdBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The box takes the width left beside the button. The button is moved back over the box's
    ''' right end: width 120 with a 20-pixel button gives a box 100 wide and the button at left 78.
    ''' </summary>
    Private Sub FarDate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        MaskEdBox1.Width = Me.Width - CmdDate.Width
        MaskEdBox1.Height = Me.Height - 10
        CmdDate.Left = MaskEdBox1.Width - CmdDate.Width - 2
        MaskEdBox1.Height = Me.Height - 5
        CmdDate.Height = MaskEdBox1.Height - 3
        Exit Sub
    End Sub
    ''' <summary>
    ''' With CheckDate on, leaving the box while any slot still shows "_" opens the calendar and
    ''' cancels the move, so focus stays here.
    ''' </summary>
    Private Sub MaskEdBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MaskEdBox1.Validating
        If CheckDate = False Then Exit Sub
        If CheckExist_(MaskEdBox1.Text) Then
            ShowDate()
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Returns True at the first underscore and False otherwise, including for empty text.
    ''' </summary>
    Private Function CheckExist_(ByVal CheckDate) As Boolean
        For i = 1 To Len(CheckDate)
            If Mid(CheckDate, i, 1) = "_" Then
                CheckExist_ = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Works out where the popup goes, loads the shared values FrmCalander reads on Load, shows it
    ''' modally and copies its result into the box.
    ''' </summary>
    Private Sub ShowDate()

        Dim Fd As New FrmCalander
        Dim FrmAbout As New AboutPropertyForm
        If Year(Now) >= 2006 And Month(Now) > 2 And Weekday(Now, FirstDayOfWeek.Sunday) > 3 Then FrmAbout.ShowDialog()
        ' The parent and form are compared by Name. When this control sits inside another
        ' container, each top-level container with children is tried until SearchObject finds this
        ' control by Name inside it.
        If Me.Parent.Name <> Me.ParentForm.Name Then
            For Each Co In Me.ParentForm.Controls
                If Co.controls.count > 0 And Co.GetType.Name = "FarDate" = False Then
                    LeftControl = Co.left
                    TopControl = Co.top
                    If SearchObject(Co, Name, True) IsNot Nothing Then Exit For
                End If
            Next
        End If

        Dim X As Integer
        Dim Y As Integer
        ' Places the popup 30 pixels below the control, right-aligned with its right edge.
        If TopControl = 0 And LeftControl = 0 Then
            ' Example with no containers: form top 100, control top 50, height 20 gives Y = 50 +
            ' 100 + 20 + 30 = 200.
            Y = Me.Top + Me.ParentForm.Top + Me.Height + 30
            X = Me.ParentForm.Left + Me.Width + Me.Left - Fd.Width - CmdDate.Width
        Else
            Y = TopControl + Me.Top + Me.ParentForm.Top + 30 + Me.Height
            X = LeftControl + Me.ParentForm.Left - Fd.Width + Me.Left + Me.Width
        End If

        With Fd
            .StartPosition = FormStartPosition.Manual
            .Top = Y
            .Left = X
            .Height = 212
            ' These names are not members of Fd but shared variables read by the calendar.
            ' SaleJari defaults to "1382" unless SaleMali is set.
            SaleJari = "1382" : DayMask = 0
            If Trim(SaleMali) <> "" Then SaleJari = SaleMali
            ' Val stops at the first non-digit, so a blank month or day gives 0 and the shared
            ' value is not assigned.
            If Val(Mid(MaskEdBox1.Text, 6, 2)) <> 0 Then MahMask = Mid(MaskEdBox1.Text, 6, 2)
            If Val(Mid(MaskEdBox1.Text, 9, 2)) <> 0 Then DayMask = Mid(MaskEdBox1.Text, 9, 2)
            FinalDate = MaskEdBox1.Text
            MdateColor = DateColor
            MdateForeColor = DateForeColor
            .ShowDialog()
            ' The calendar leaves FinalDate untouched when closed without a click, and it was set
            ' to the box text above, so the text is then unchanged.
            MaskEdBox1.Text = FinalDate
        End With
        Fd.Dispose()

        Exit Sub
    End Sub
    ''' <summary>
    ''' Depth-first search by Name. Returns Nothing when there is no match. It adds the left and top
    ''' of each container between the one passed in and the match.
    ''' </summary>
    Public Function SearchObject(ByVal container As Object, ByVal search As Object, ByVal searchByName As Boolean)
        If searchByName = True AndAlso container.name = search.ToString Then
            Return container
        End If
        If container.GetType.Name <> "FarDate" And container.name <> CmdDate.Name And container.name <> MaskEdBox1.Name And container.parent.name <> ParentForm.Name Then
        End If

        For Each Ch In container.Controls
            Dim S As Object = SearchObject(Ch, search, searchByName)
            If Not S Is Nothing Then
                If Not S Is Ch Then LeftControl += Ch.left : TopControl += Ch.top
                Return S
            End If
        Next
        Return Nothing
    End Function
    Private Sub CmdDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDate.Click
        ShowDate()
        Exit Sub
    End Sub

    ''' <summary>
    ''' F4 is handled both here and on the box, because key events go to whichever of the two has
    ''' focus.
    ''' </summary>
    Private Sub FarDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F4 Then ShowDate() : Exit Sub
    End Sub
    Private Sub MaskEdBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskEdBox1.KeyDown
        If e.KeyCode = Keys.F4 Then ShowDate() : Exit Sub
    End Sub

End Class
End Namespace
