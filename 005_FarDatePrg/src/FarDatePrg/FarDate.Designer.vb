Namespace FarDatePrg

Partial Class FarDate
   Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub 'Dispose

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MaskEdBox1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CmdDate As System.Windows.Forms.Button
    Friend WithEvents UFlatButton1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FarDate))
        Me.MaskEdBox1 = New System.Windows.Forms.MaskedTextBox
        Me.CmdDate = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MaskEdBox1
        '
        Me.MaskEdBox1.Location = New System.Drawing.Point(0, 0)
        Me.MaskEdBox1.Name = "MaskEdBox1"
        Me.MaskEdBox1.Size = New System.Drawing.Size(104, 20)
        Me.MaskEdBox1.TabIndex = 0
        Me.MaskEdBox1.Text = "____/__/__"
        '
        'CmdDate
        '
        Me.CmdDate.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CmdDate.Image = CType(resources.GetObject("CmdDate.Image"), System.Drawing.Image)
        Me.CmdDate.Location = New System.Drawing.Point(86, 2)
        Me.CmdDate.Name = "CmdDate"
        Me.CmdDate.Size = New System.Drawing.Size(16, 16)
        Me.CmdDate.TabIndex = 1
        Me.CmdDate.UseVisualStyleBackColor = False
        '
        'FarDate
        '
        Me.Controls.Add(Me.CmdDate)
        Me.Controls.Add(Me.MaskEdBox1)
        Me.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Name = "FarDate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(106, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
