''' <summary>
''' The about form that FarDate shows from its About property editor and from ShowDate. OK closes it.
''' </summary>
Public Class AboutPropertyForm

End Class
