<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCalander
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents CmdPrevYear As System.Windows.Forms.Button
    Friend WithEvents CmdPrevMonth As System.Windows.Forms.Button
    Friend WithEvents LblMonth As System.Windows.Forms.Label
    Friend WithEvents CmdNextMonth As System.Windows.Forms.Button
    Friend WithEvents CmdNextYear As System.Windows.Forms.Button
    Friend WithEvents PnlDays As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.CmdPrevYear = New System.Windows.Forms.Button
        Me.CmdPrevMonth = New System.Windows.Forms.Button
        Me.LblMonth = New System.Windows.Forms.Label
        Me.CmdNextMonth = New System.Windows.Forms.Button
        Me.CmdNextYear = New System.Windows.Forms.Button
        Me.PnlDays = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'CmdPrevYear
        '
        Me.CmdPrevYear.Location = New System.Drawing.Point(2, 2)
        Me.CmdPrevYear.Name = "CmdPrevYear"
        Me.CmdPrevYear.Size = New System.Drawing.Size(28, 22)
        Me.CmdPrevYear.Text = "<<"
        '
        'CmdPrevMonth
        '
        Me.CmdPrevMonth.Location = New System.Drawing.Point(32, 2)
        Me.CmdPrevMonth.Name = "CmdPrevMonth"
        Me.CmdPrevMonth.Size = New System.Drawing.Size(24, 22)
        Me.CmdPrevMonth.Text = "<"
        '
        'LblMonth
        '
        Me.LblMonth.Location = New System.Drawing.Point(58, 2)
        Me.LblMonth.Name = "LblMonth"
        Me.LblMonth.Size = New System.Drawing.Size(98, 22)
        Me.LblMonth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdNextMonth
        '
        Me.CmdNextMonth.Location = New System.Drawing.Point(158, 2)
        Me.CmdNextMonth.Name = "CmdNextMonth"
        Me.CmdNextMonth.Size = New System.Drawing.Size(24, 22)
        Me.CmdNextMonth.Text = ">"
        '
        'CmdNextYear
        '
        Me.CmdNextYear.Location = New System.Drawing.Point(184, 2)
        Me.CmdNextYear.Name = "CmdNextYear"
        Me.CmdNextYear.Size = New System.Drawing.Size(28, 22)
        Me.CmdNextYear.Text = ">>"
        '
        'PnlDays
        '
        Me.PnlDays.Location = New System.Drawing.Point(2, 26)
        Me.PnlDays.Name = "PnlDays"
        Me.PnlDays.Size = New System.Drawing.Size(210, 152)
        '
        'FrmCalander
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(214, 180)
        Me.Controls.Add(Me.CmdPrevYear)
        Me.Controls.Add(Me.CmdPrevMonth)
        Me.Controls.Add(Me.LblMonth)
        Me.Controls.Add(Me.CmdNextMonth)
        Me.Controls.Add(Me.CmdNextYear)
        Me.Controls.Add(Me.PnlDays)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmCalander"
        Me.ShowInTaskbar = False
        Me.Text = "Form3"
        Me.ResumeLayout(False)
    End Sub

End Class
