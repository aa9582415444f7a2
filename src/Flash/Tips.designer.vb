Namespace Flash
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tips
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tips))
        Me.Tooltip = New DevComponents.DotNetBar.SuperTooltip()
        Me.ItemPanel = New DevComponents.DotNetBar.ItemPanel()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.TipLabel = New DevComponents.DotNetBar.LabelItem()
        Me.MoreLabel = New DevComponents.DotNetBar.LabelItem()
        Me.PrevButton = New DevComponents.DotNetBar.ButtonItem()
        Me.NextButton = New DevComponents.DotNetBar.ButtonItem()
        Me.CloseButton = New DevComponents.DotNetBar.ButtonItem()
        Me.SuspendLayout()
        '
        'Tooltip
        '
        Me.Tooltip.LicenseKey = ""
        '
        'ItemPanel
        '
        Me.ItemPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.ItemPanel.BackgroundStyle.BackColor2SchemePart = CType(51, DevComponents.DotNetBar.eColorSchemePart)
        Me.ItemPanel.BackgroundStyle.BackColorSchemePart = CType(51, DevComponents.DotNetBar.eColorSchemePart)
        Me.ItemPanel.BackgroundStyle.BorderBottomWidth = 1
        Me.ItemPanel.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.ItemPanel.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ItemPanel.BackgroundStyle.BorderLeftWidth = 1
        Me.ItemPanel.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ItemPanel.BackgroundStyle.BorderRightWidth = 1
        Me.ItemPanel.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ItemPanel.BackgroundStyle.BorderTopWidth = 1
        Me.ItemPanel.BackgroundStyle.PaddingBottom = 1
        Me.ItemPanel.BackgroundStyle.PaddingLeft = 1
        Me.ItemPanel.BackgroundStyle.PaddingRight = 1
        Me.ItemPanel.BackgroundStyle.PaddingTop = 1
        Me.ItemPanel.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem2, Me.TipLabel, Me.MoreLabel, Me.PrevButton, Me.NextButton, Me.CloseButton})
        Me.ItemPanel.LicenseKey = ""
        Me.ItemPanel.Location = New System.Drawing.Point(0, 1)
        Me.ItemPanel.Name = "ItemPanel1"
        Me.ItemPanel.Size = New System.Drawing.Size(501, 23)
        Me.ItemPanel.TabIndex = 5
        Me.ItemPanel.Text = "ItemPanel1"
        '
        'LabelItem2
        '
        Me.LabelItem2.Image = CType(resources.GetObject("LabelItem2.Image"), System.Drawing.Image)
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.PaddingLeft = -2
        Me.LabelItem2.Text = "<font color=""#C00000""><b>Tip</b></font>"
        Me.LabelItem2.Width = 42
        '
        'TipLabel
        '
        Me.TipLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipLabel.Name = "tip"
        Me.TipLabel.Width = 100
        '
        'MoreLabel
        '
        Me.MoreLabel.Name = "lmore"
        Me.MoreLabel.Text = "..."
        Me.MoreLabel.Visible = False
        Me.MoreLabel.Width = 12
        '
        'PrevButton
        '
        Me.PrevButton.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.PrevButton.Image = CType(resources.GetObject("bPrev.Image"), System.Drawing.Image)
        Me.PrevButton.ImagePaddingHorizontal = 4
        Me.PrevButton.ImagePaddingVertical = 4
        Me.PrevButton.Name = "bPrev"
        Me.PrevButton.Text = "Previous Tip"
        Me.PrevButton.Tooltip = "Previous Tip"
        '
        'NextButton
        '
        Me.NextButton.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.NextButton.Image = CType(resources.GetObject("bNext.Image"), System.Drawing.Image)
        Me.NextButton.ImagePaddingHorizontal = 4
        Me.NextButton.ImagePaddingVertical = 4
        Me.NextButton.Name = "bNext"
        Me.NextButton.Text = "Next Tip"
        Me.NextButton.Tooltip = "Next Tip"
        '
        'CloseButton
        '
        Me.CloseButton.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.CloseButton.Image = CType(resources.GetObject("bClose.Image"), System.Drawing.Image)
        Me.CloseButton.ImagePaddingHorizontal = 4
        Me.CloseButton.ImagePaddingVertical = 4
        Me.CloseButton.Name = "bClose"
        Me.CloseButton.Text = "Close Tips"
        Me.CloseButton.Tooltip = "Close Tips"
        '
        'Tips
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.ItemPanel)
        Me.Name = "Tips"
        Me.Size = New System.Drawing.Size(501, 24)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tooltip As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents ItemPanel As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents PrevButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents NextButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents CloseButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents TipLabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents MoreLabel As DevComponents.DotNetBar.LabelItem

End Class
End Namespace
