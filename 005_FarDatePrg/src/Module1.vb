''' <summary>
''' Module-level public fields readable and writable from anywhere in the program; all start at
''' their type defaults.
''' </summary>
Module Module1
    Public MahMask, DayMask As Integer
    ''' <summary>
    ''' Both strings start as Nothing, not an empty string.
    ''' </summary>
    Public SaleJari, FinalDate As String
    Public MdateColor, MdateForeColor As System.Drawing.Color

End Module
