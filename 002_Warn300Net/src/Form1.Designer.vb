Partial Public Class Form1
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents btnAck As System.Windows.Forms.Button
    Friend WithEvents lbEdiFiles As System.Windows.Forms.ListBox
    Friend WithEvents lbSefFiles As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbWarnings As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAck = New System.Windows.Forms.Button()
        Me.lbEdiFiles = New System.Windows.Forms.ListBox()
        Me.lbSefFiles = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbWarnings = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnAck
        '
        Me.btnAck.Location = New System.Drawing.Point(240, 264)
        Me.btnAck.Name = "btnAck"
        Me.btnAck.Size = New System.Drawing.Size(128, 48)
        Me.btnAck.TabIndex = 0
        Me.btnAck.Text = "Start"
        '
        'lbEdiFiles
        '
        Me.lbEdiFiles.Location = New System.Drawing.Point(16, 48)
        Me.lbEdiFiles.Name = "lbEdiFiles"
        Me.lbEdiFiles.Size = New System.Drawing.Size(192, 264)
        Me.lbEdiFiles.TabIndex = 1
        '
        'lbSefFiles
        '
        Me.lbSefFiles.Location = New System.Drawing.Point(240, 48)
        Me.lbSefFiles.Name = "lbSefFiles"
        Me.lbSefFiles.Size = New System.Drawing.Size(192, 199)
        Me.lbSefFiles.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "EDI Files:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(240, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "SEF Files:"
        '
        'lbWarnings
        '
        Me.lbWarnings.Location = New System.Drawing.Point(16, 336)
        Me.lbWarnings.Name = "lbWarnings"
        Me.lbWarnings.Size = New System.Drawing.Size(416, 95)
        Me.lbWarnings.TabIndex = 5
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 444)
        Me.Controls.Add(Me.lbWarnings)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbSefFiles)
        Me.Controls.Add(Me.lbEdiFiles)
        Me.Controls.Add(Me.btnAck)
        Me.Name = "Form1"
        Me.Text = "Validate three hundred EDI files"
        Me.ResumeLayout(False)

    End Sub
End Class
