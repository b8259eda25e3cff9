''' <summary>
''' A form with a FarDate and a text box to move the focus to. F4 or the button opens the
''' calendar.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Friend WithEvents DateBox As New FarDatePrg.FarDatePrg.FarDate
    Friend WithEvents NoteBox As New TextBox

    Public Sub New()
        Text = "FarDate example"
        ClientSize = New Size(260, 90)
        DateBox.Location = New Point(20, 20)
        DateBox.CheckDate = True
        DateBox.LockedFarDate = False
        NoteBox.Location = New Point(20, 55)
        NoteBox.Width = 200
        Controls.Add(DateBox)
        Controls.Add(NoteBox)
    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub

End Class
