''' <summary>
''' Shown as the calendar popup by FarDate. It defines no controls or handlers.
''' </summary>
Public Class FrmCalander

End Class
