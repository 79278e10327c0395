Partial Class Form1

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents btnAck As System.Windows.Forms.Button
    Friend WithEvents lbEdiFiles As System.Windows.Forms.ListBox
    Friend WithEvents lbSefFiles As System.Windows.Forms.ListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAck = New System.Windows.Forms.Button
        Me.lbEdiFiles = New System.Windows.Forms.ListBox
        Me.lbSefFiles = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'btnAck
        '
        Me.btnAck.Location = New System.Drawing.Point(272, 296)
        Me.btnAck.Name = "btnAck"
        Me.btnAck.Size = New System.Drawing.Size(128, 48)
        Me.btnAck.TabIndex = 0
        Me.btnAck.Text = "Acknowledge"
        '
        'lbEdiFiles
        '
        Me.lbEdiFiles.Location = New System.Drawing.Point(16, 48)
        Me.lbEdiFiles.Name = "lbEdiFiles"
        Me.lbEdiFiles.Size = New System.Drawing.Size(192, 303)
        Me.lbEdiFiles.TabIndex = 1
        '
        'lbSefFiles
        '
        Me.lbSefFiles.Location = New System.Drawing.Point(240, 48)
        Me.lbSefFiles.Name = "lbSefFiles"
        Me.lbSefFiles.Size = New System.Drawing.Size(192, 199)
        Me.lbSefFiles.TabIndex = 2
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 380)
        Me.Controls.Add(Me.lbSefFiles)
        Me.Controls.Add(Me.lbEdiFiles)
        Me.Controls.Add(Me.btnAck)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

End Class
