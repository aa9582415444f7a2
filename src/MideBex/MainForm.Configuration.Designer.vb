Imports DevComponents.DotNetBar

Namespace MideBex
Partial Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    Friend WithEvents widthInput As DevComponents.Editors.IntegerInput
    Friend WithEvents resolutionInput As DevComponents.Editors.IntegerInput
    Friend WithEvents resolutionCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents archivedCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents sizeCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents flDeleteButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents flClearButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents filesCountLabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents actionsCountLabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents mainWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents actionsGallery As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents asSaveAsTemplateButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents asClearButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents previewOriginalPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents previewSplitter As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents previewModifiedPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents originalImageView As GUIControls.ImageView.ImageView
    Friend WithEvents modifiedImageView As GUIControls.ImageView.ImageView
    Friend WithEvents previewSingleButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents previewSplitButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents previewSyncButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents HelpTooltip As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents previewLiveButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents previewRefreshButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents useColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents iconColumn As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents nameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents galleryContainer2 As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents processingWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents statusLabel As DevComponents.DotNetBar.LabelItem
    Friend WithEvents buttonItem14 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _buyButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents buttonItem15 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents groupByNoneButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents groupByFolderButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _groupByTypeButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _iconImageList As System.Windows.Forms.ImageList
    Friend WithEvents _thumbImageList As System.Windows.Forms.ImageList
    Friend WithEvents _thumbGenerator As System.ComponentModel.BackgroundWorker
    Friend WithEvents fileListWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents _fileListPreviewButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents openFileButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _label4 As System.Windows.Forms.Label
    Friend WithEvents _itemContainer18 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents processButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents expandableSplitter3 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents logTextBox As System.Windows.Forms.TextBox
    Friend WithEvents buttonItem16 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sortNoneButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sortNameButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sortModifiedButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents labelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents labelItem2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents sortAscButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sortDescButton As DevComponents.DotNetBar.ButtonItem
End Class
End Namespace
