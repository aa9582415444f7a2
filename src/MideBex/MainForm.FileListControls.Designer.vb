Namespace MideBex
Partial Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    Friend WithEvents fileListView As CustomControls.FileListView
    Friend WithEvents dummyColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents sizeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents fileColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents superTooltipFl As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents tooltipFlTimer As System.Windows.Forms.Timer
    Friend WithEvents flOpenFolderButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents flPropertiesButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents flCopyButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents flCopyToButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sortFileSizeButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents refreshButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents searchRequestButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents searchButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ribbonBar6 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents sortFileDateButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents imagePreviewPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents saveImageButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents itemPanel1 As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents previousImageButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents nextImageButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents startButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents viewerPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents imageView As GUIControls.ImageView.ImageView
    Friend WithEvents selectedFilesCountLabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents expandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents keepNameCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents nameNewCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents logPanel As System.Windows.Forms.Panel
    Friend WithEvents logTable As XPTable.Models.Table
    Friend WithEvents logColumnModel As XPTable.Models.ColumnModel
    Friend WithEvents textColumn1 As XPTable.Models.TextColumn
    Friend WithEvents textColumn2 As XPTable.Models.TextColumn
    Friend WithEvents progressBarColumn As XPTable.Models.ProgressBarColumn
    Friend WithEvents textColumn4 As XPTable.Models.TextColumn
    Friend WithEvents logTableModel As XPTable.Models.TableModel
    Friend WithEvents textColumn5 As XPTable.Models.TextColumn
    Friend WithEvents SearchPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents groupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents groupPanel2 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents groupPanel4 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents AttributesGroupPanel As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents ScanGroupPanel As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents HeaderPanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents FirstLabelItem As DevComponents.DotNetBar.LabelItem
    Friend WithEvents SecondLabelItem As DevComponents.DotNetBar.LabelItem
    Friend WithEvents FirstItemContainer As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents FourteenthActionButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents FifteenthActionButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SixteenthActionButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ApplyButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents FirstInfoLabel As System.Windows.Forms.Label
    Friend WithEvents SecondInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdInfoLabel As System.Windows.Forms.Label
    Friend WithEvents SecondItemContainer As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ThirdItemContainer As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents flOpenButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents flSaveButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents FourthItemContainer As DevComponents.DotNetBar.ItemContainer

End Class
End Namespace
