Namespace UI
Partial Class UpdateDialog
    Inherits Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleLabel = New Label()
        Me.MessageLabel = New Label()
        Me.CloseButton = New Button()
        Me.ButtonPanel = New Panel()
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()

        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Me.TitleLabel.ForeColor = Color.FromArgb(21, 28, 85)
        Me.TitleLabel.Location = New Point(12, 9)
        Me.TitleLabel.Name = ""
        Me.TitleLabel.Size = New Size(39, 21)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "info"
        Me.MessageLabel.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Me.MessageLabel.ForeColor = Color.FromArgb(21, 28, 85)
        Me.MessageLabel.Location = New Point(13, 44)
        Me.MessageLabel.Name = ""
        Me.MessageLabel.Size = New Size(428, 32)
        Me.MessageLabel.TabIndex = 1
        Me.MessageLabel.Text = "Info"
        Me.CloseButton.Location = New Point(363, 8)
        Me.CloseButton.Name = ""
        Me.CloseButton.Size = New Size(70, 26)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        Me.ButtonPanel.BackColor = SystemColors.Control
        Me.ButtonPanel.Controls.Add(Me.CloseButton)
        Me.ButtonPanel.Dock = DockStyle.Bottom
        Me.ButtonPanel.Location = New Point(0, 260)
        Me.ButtonPanel.Name = ""
        Me.ButtonPanel.Size = New Size(441, 41)
        Me.ButtonPanel.TabIndex = 2

        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.BackColor = SystemColors.Window
        Me.ClientSize = New Size(441, 301)
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ""
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = ""
        Me.ButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend TitleLabel As Label
    Friend MessageLabel As Label
    Private CloseButton As Button
    Friend ButtonPanel As Panel
End Class
End Namespace
