Namespace Controls
Partial Class CommandLinkButton
    Inherits System.Windows.Forms.Button

    'Component overrides dispose to clean up the component list.
#Region "Dispose"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.titleLabel = New System.Windows.Forms.Label()
        Me.subtitleLabel = New System.Windows.Forms.Label()
        Me.iconBox = New System.Windows.Forms.PictureBox()
        CType(Me.iconBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        Me.titleLabel.AutoSize = True
        Me.titleLabel.BackColor = System.Drawing.Color.Transparent
        Me.titleLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.titleLabel.Location = New System.Drawing.Point(27, 10)
        Me.titleLabel.Name = "CommandLinkReplacedTextLabel"
        Me.titleLabel.Size = New System.Drawing.Size(0, 21)
        Me.titleLabel.TabIndex = 0
        '
        'subtitleLabel
        '
        Me.subtitleLabel.BackColor = System.Drawing.Color.Transparent
        Me.subtitleLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.subtitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.subtitleLabel.Location = New System.Drawing.Point(33, 36)
        Me.subtitleLabel.Name = "CommandLinkReplacedTextNoteLabel"
        Me.subtitleLabel.Size = New System.Drawing.Size(364, 32)
        Me.subtitleLabel.TabIndex = 1
        Me.subtitleLabel.UseCompatibleTextRendering = True
        '
        'iconBox
        '
        Me.iconBox.BackColor = System.Drawing.Color.Transparent
        Me.iconBox.Location = New System.Drawing.Point(10, 13)
        Me.iconBox.Name = "CommandLinkReplacedImageBox"
        Me.iconBox.Size = New System.Drawing.Size(16, 16)
        Me.iconBox.TabIndex = 2
        Me.iconBox.TabStop = False
        '
        'CommandLinkButton
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.iconBox)
        Me.Controls.Add(Me.subtitleLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Size = New System.Drawing.Size(400, 72)
        Me.TabStop = False
        Me.UseVisualStyleBackColor = False
        CType(Me.iconBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend titleLabel As System.Windows.Forms.Label
    Friend subtitleLabel As System.Windows.Forms.Label
    Friend iconBox As System.Windows.Forms.PictureBox

End Class
End Namespace
