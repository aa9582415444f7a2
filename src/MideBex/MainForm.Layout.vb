' The main window's layout: the ribbon with its four tabs, the pages they show, the status bar and the tips bar.
Namespace MideBex
Partial Public Class MainForm

    Friend WithEvents rtiFile, rtiHome, rtiView As DevComponents.DotNetBar.RibbonTabItem
    ''' <summary>
    ''' Ribbon commands; some labels differ from the names: copyImageToolStripMenuItem and
    ''' helpPdfToolStripMenuItem are ribbon buttons, SuperTabItem4 is "Start" and btnFilter is "Find
    ''' previous".
    ''' </summary>
    Friend WithEvents ApplyAllButton, ApplyCurrentButton, DefaultImageButton, NextButton, PreviousButton, LivePreviewButton, SingleViewButton, SplitViewButton, SyncViewButton,
        _btnSaveSnapshot, copyImageToolStripMenuItem, SaveSequenceButton, DuplicateActionButton, ClearAllButton, _btnLoadSequence, _btnPreviewSequence, _btnDeleteSequence,
        ClearListButton, btnExport, ItemsButton, ItemsButton2, ItemsButton3, ItemsButton4, ItemsButton5, ItemsButton6, SelectionButton, CopyToFolderButton, CopyToClipboardButton,
        PreviewSelectedButton, OpenSelectedButton, OpenFolderButton, PropertiesButton, btnGroupNone, btnGroupByDate, btnGroupByType, miSlideshow, btnSort, SortDateButton,
        SortAscendingButton, btnSortBySize, btnSortBytime, btnFileorderDescending, btnFindNext, btnFilter, SuperTabItem4, btnContinueWithErrors, btnLinkImages,
        btnProcessThreadsNList, btnProcessThreads2, btnProcessThreads4, btnProcessThreadsNMax, sp1, btnAbout, helpPdfToolStripMenuItem, bSelect As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnToggleBackgroundColor As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents txtSearch As DevComponents.DotNetBar.TextBoxItem
    Friend WithEvents lblSelected, difview As DevComponents.DotNetBar.LabelItem
    ''' <summary>
    ''' Sits in the status bar between the count labels and the zoom slider.
    ''' </summary>
    Friend WithEvents StatusProgressBar As DevComponents.DotNetBar.ProgressBarItem
    Friend WithEvents slct As DevComponents.DotNetBar.GalleryContainer
    Friend WithEvents SnapshotPanel As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents ItemSuperTooltip As DevComponents.DotNetBar.SuperTooltip
    ''' <summary>
    ''' Owned by the components container, so it is disposed with it; each Tick goes to
    ''' HandleHoverTimerTick.
    ''' </summary>
    Friend WithEvents HoverTimer As Timer
    Friend WithEvents InfoPanel, ImageExpandablePanel, SplitExpandablePanel As DevComponents.DotNetBar.ExpandablePanel
    ''' <summary>
    ''' Docked controls are laid out in reverse of the order added, so SplitExpandablePanel takes
    ''' the far right, this splitter sits left of it and LeftViewPanel fills what remains.
    ''' </summary>
    Friend WithEvents CompareSplitter As DevComponents.DotNetBar.ExpandableSplitter
    ''' <summary>
    ''' Stacked top-down in SearchPanel in reverse of the order added: Folder, Size, Dates, then
    ''' Attributes and Scan.
    ''' </summary>
    Friend WithEvents FolderGroupPanel, SizeGroupPanel, DatesGroupPanel As DevComponents.DotNetBar.Controls.GroupPanel
    ''' <summary>
    ''' PanelEx7 holds the tips bar and docks at the bottom just above the status bar.
    ''' </summary>
    Friend WithEvents PanelEx3, PanelEx7 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LeftViewPanel, SuperTabControlPanel3 As Panel
    Friend WithEvents LeftImageView, RightImageView As GUIControls.ImageView.ImageView
    ''' <summary>
    ''' Zoom mode scales the picture to fit while keeping its aspect ratio.
    ''' </summary>
    Friend WithEvents ImageBox As PictureBox
    Friend WithEvents TextBoxX3, TextBoxX4 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents SaveFormatComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents btnScan As DevComponents.DotNetBar.ButtonX
    ''' <summary>
    ''' ArchivedCheckBox is three-state and starts Indeterminate; the comparer boxes and inputs
    ''' beside the size checkboxes start disabled.
    ''' </summary>
    Friend WithEvents SizeCheckBox, WidthCheckBox, HeightCheckBox, ResolutionCheckBox, ModifiedDateCheckBox, AccessedDateCheckBox, ArchivedCheckBox, CheckBox1 As DevComponents.DotNetBar.Controls.CheckBoxX

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()
        Me.HelpTooltip = New DevComponents.DotNetBar.SuperTooltip()
        Me.ItemSuperTooltip = New DevComponents.DotNetBar.SuperTooltip()
        Me.HoverTimer = New Timer(Me.components)
        Me.tooltipFlTimer = New Timer(Me.components) With {.Interval = 50}
        Me.FileScanner = New System.ComponentModel.BackgroundWorker()

        Me.flOpenButton = New DevComponents.DotNetBar.ButtonItem("flOpenButton", "Load list")
        Me._flAddButton = New DevComponents.DotNetBar.ButtonItem("_flAddButton", "Add files")
        Me.btnExport = New DevComponents.DotNetBar.ButtonItem("btnExport", "Save list")
        Me.ClearListButton = New DevComponents.DotNetBar.ButtonItem("ClearListButton", "Clear")
        Me.ItemsButton = New DevComponents.DotNetBar.ButtonItem("ItemsButton", "Invert selection")
        Me.SelectionButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton", "Remove")
        Me.CopyToFolderButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton2", "Copy to folder")
        Me.CopyToClipboardButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton3", "Copy to clipboard")
        Me.PreviewSelectedButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton4", "Preview")
        Me.OpenSelectedButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton5", "Open")
        Me.OpenFolderButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton6", "Open folder")
        Me.PropertiesButton = New DevComponents.DotNetBar.ButtonItem("SelectionButton7", "Properties")
        Me.ThumbnailsViewButton = New DevComponents.DotNetBar.ButtonItem("PrimaryButton", "Thumbnails")
        Me.DetailsViewButton = New DevComponents.DotNetBar.ButtonItem("SecondaryButton", "Details")
        Me.btnGroupNone = New DevComponents.DotNetBar.ButtonItem("btnGroupNone", "No groups")
        Me.btnGroupByDate = New DevComponents.DotNetBar.ButtonItem("btnGroupByDate", "Group by folder")
        Me.btnGroupByType = New DevComponents.DotNetBar.ButtonItem("btnGroupByType", "Group by format")
        Me.miSlideshow = New DevComponents.DotNetBar.ButtonItem("miSlideshow", "Slideshow")
        Me.SortNoneButton = New DevComponents.DotNetBar.ButtonItem("SortNoneButton", "Unsorted")
        Me.SortNameButton = New DevComponents.DotNetBar.ButtonItem("SortNameButton", "By name")
        Me.btnSortBySize = New DevComponents.DotNetBar.ButtonItem("btnSortBySize", "By size")
        Me.btnSortBytime = New DevComponents.DotNetBar.ButtonItem("btnSortBytime", "By modified")
        Me.SortDateButton = New DevComponents.DotNetBar.ButtonItem("SortDateButton", "By created")
        Me.SortAscendingButton = New DevComponents.DotNetBar.ButtonItem("SortAscendingButton", "Ascending")
        Me.btnFileorderDescending = New DevComponents.DotNetBar.ButtonItem("btnFileorderDescending", "Descending")
        Me.btnSort = New DevComponents.DotNetBar.ButtonItem("btnSort", "Sort")
        Me.txtSearch = New DevComponents.DotNetBar.TextBoxItem()
        Me.btnFindNext = New DevComponents.DotNetBar.ButtonItem("btnFindNext", "Find next")
        Me.btnFilter = New DevComponents.DotNetBar.ButtonItem("btnFilter", "Find previous")
        Me.slct = New DevComponents.DotNetBar.GalleryContainer()
        Me.MoveUpButton = New DevComponents.DotNetBar.ButtonItem("FourteenthButton", "Move up")
        Me.MoveDownButton = New DevComponents.DotNetBar.ButtonItem("TenthButton", "Move down")
        Me.DeleteActionButton = New DevComponents.DotNetBar.ButtonItem("ThirteenthButton", "Delete")
        Me.DuplicateActionButton = New DevComponents.DotNetBar.ButtonItem("ConfigureButton", "Duplicate")
        Me.ClearAllButton = New DevComponents.DotNetBar.ButtonItem("ClearAllButton", "Clear")
        Me.SaveSequenceButton = New DevComponents.DotNetBar.ButtonItem("SaveSequenceButton", "Save sequence")
        Me._gpFltGallery = New DevComponents.DotNetBar.GalleryContainer()
        Me.RunButton = New DevComponents.DotNetBar.ButtonItem("RunButton", "Templates")
        Me.ToolsButton = New DevComponents.DotNetBar.ButtonItem("ToolsButton", "Action")
        Me.MoveUpMenuButton = New DevComponents.DotNetBar.ButtonItem("InsertButton", "Move up")
        Me.MoveDownMenuButton = New DevComponents.DotNetBar.ButtonItem("FormatButton", "Move down")
        Me.DeleteActionMenuButton = New DevComponents.DotNetBar.ButtonItem("TableButton", "Delete")
        Me.DuplicateActionMenuButton = New DevComponents.DotNetBar.ButtonItem("ViewButton", "Duplicate")
        Me.ToolsButton.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.MoveUpMenuButton, Me.MoveDownMenuButton, Me.DeleteActionMenuButton, Me.DuplicateActionMenuButton})
        Me._pmOther = New DevComponents.DotNetBar.ButtonItem("_pmOther", "Saved sequence")
        Me._btnLoadSequence = New DevComponents.DotNetBar.ButtonItem("_btnLoadSequence", "Load")
        Me._btnPreviewSequence = New DevComponents.DotNetBar.ButtonItem("_btnPreviewSequence", "Append")
        Me._btnDeleteSequence = New DevComponents.DotNetBar.ButtonItem("_btnDeleteSequence", "Delete")
        Me._pmOther.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me._btnLoadSequence, Me._btnPreviewSequence, Me._btnDeleteSequence})
        Me.DefaultImageButton = New DevComponents.DotNetBar.ButtonItem("DefaultImageButton", "Default image")
        Me.previewImageRandomButton = New DevComponents.DotNetBar.ButtonItem("previewImageRandomButton", "Random image")
        Me.PreviousButton = New DevComponents.DotNetBar.ButtonItem("PreviousButton", "Previous")
        Me.NextButton = New DevComponents.DotNetBar.ButtonItem("NextButton", "Next")
        Me.ApplyCurrentButton = New DevComponents.DotNetBar.ButtonItem("ApplyCurrentButton", "Apply current")
        Me.ApplyAllButton = New DevComponents.DotNetBar.ButtonItem("ApplyAllButton", "Apply all")
        Me.LivePreviewButton = New DevComponents.DotNetBar.ButtonItem("LivePreviewButton", "Live preview")
        Me.previewRefreshButton = New DevComponents.DotNetBar.ButtonItem("previewRefreshButton", "Refresh")
        Me.SingleViewButton = New DevComponents.DotNetBar.ButtonItem("SingleViewButton", "Single view")
        Me.SplitViewButton = New DevComponents.DotNetBar.ButtonItem("SplitViewButton", "Split view")
        Me.SyncViewButton = New DevComponents.DotNetBar.ButtonItem("SyncViewButton", "Sync views")
        Me._btnSaveSnapshot = New DevComponents.DotNetBar.ButtonItem("_btnSaveSnapshot", "Save snapshot")
        Me.DeleteSnapshotButton = New DevComponents.DotNetBar.ButtonItem("ThirdButton", "Delete snapshot")
        Me.copyImageToolStripMenuItem = New DevComponents.DotNetBar.ButtonItem("copyImageToolStripMenuItem", "Copy image")
        Me.saveImageButton = New DevComponents.DotNetBar.ButtonItem("saveImageButton", "Save image")
        Me.SuperTabItem4 = New DevComponents.DotNetBar.ButtonItem("SuperTabItem4", "Start")
        Me.ButtonItem7 = New DevComponents.DotNetBar.ButtonItem("ButtonItem7", "Run unused actions")
        Me.btnContinueWithErrors = New DevComponents.DotNetBar.ButtonItem("btnContinueWithErrors", "Continue on error")
        Me.btnLinkImages = New DevComponents.DotNetBar.ButtonItem("btnLinkImages", "Image tips")
        Me.btnToggleBackgroundColor = New DevComponents.DotNetBar.ColorPickerDropDown() With {.Name = "btnToggleBackgroundColor", .Text = "Background"}
        Me.btnProcessThreadsNList = New DevComponents.DotNetBar.ButtonItem("btnProcessThreadsNList", "1 thread")
        Me.btnProcessThreads2 = New DevComponents.DotNetBar.ButtonItem("btnProcessThreads2", "2 threads")
        Me.btnProcessThreads4 = New DevComponents.DotNetBar.ButtonItem("btnProcessThreads4", "4 threads")
        Me.btnProcessThreadsNMax = New DevComponents.DotNetBar.ButtonItem("btnProcessThreadsNMax", "All cores")
        Me.sp1 = New DevComponents.DotNetBar.ButtonItem("sp1", "Create gallery")
        Me.btnAbout = New DevComponents.DotNetBar.ButtonItem("btnAbout", "About")
        Me.helpPdfToolStripMenuItem = New DevComponents.DotNetBar.ButtonItem("helpPdfToolStripMenuItem", "Help")
        Me.bhUG = New DevComponents.DotNetBar.ButtonItem("bhUG", "User guide")
        Me.bhWebsite = New DevComponents.DotNetBar.ButtonItem("bhWebsite", "Website")
        Me.bhAbout = New DevComponents.DotNetBar.ButtonItem("bhAbout", "Version info")
        Me.bContact = New DevComponents.DotNetBar.ButtonItem("bContact", "Contact")
        Me._buyButton = New DevComponents.DotNetBar.ButtonItem("_buyButton", "Buy")
        Me.bMoreActions = New DevComponents.DotNetBar.ButtonItem("bMoreActions", "More actions")
        Me.bMoreTemplates = New DevComponents.DotNetBar.ButtonItem("bMoreTemplates", "More templates")
        Me.bRequest = New DevComponents.DotNetBar.ButtonItem("bRequest", "Updates")
        Me.ExitButton = New DevComponents.DotNetBar.ButtonItem("ExitButton", "Exit")
        Me.ItemsButton2 = New DevComponents.DotNetBar.ButtonItem()
        Me.ItemsButton3 = New DevComponents.DotNetBar.ButtonItem()
        Me.ItemsButton4 = New DevComponents.DotNetBar.ButtonItem()
        Me.ItemsButton5 = New DevComponents.DotNetBar.ButtonItem()
        Me.ItemsButton6 = New DevComponents.DotNetBar.ButtonItem()
        Me.TwelfthButton = New DevComponents.DotNetBar.ButtonItem()
        Me.buttonItem2 = New DevComponents.DotNetBar.ButtonItem()
        Me.buttonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.buttonItem4 = New DevComponents.DotNetBar.ButtonItem()
        Me.bSelect = New DevComponents.DotNetBar.ButtonItem()
        Me.difview = New DevComponents.DotNetBar.LabelItem()
        Me.ApplyButton = New DevComponents.DotNetBar.ButtonX()

        Me.FirstRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.SecondRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.ThirdRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.ribbonBar3 = New DevComponents.DotNetBar.RibbonBar()
        Me.ribbonBar4 = New DevComponents.DotNetBar.RibbonBar()
        Me.ActionsRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.ribbonBar5 = New DevComponents.DotNetBar.RibbonBar()
        Me._ribApd_Collection = New DevComponents.DotNetBar.RibbonBar()
        Me.RibbonBar7 = New DevComponents.DotNetBar.RibbonBar()
        Me.RibbonBar8 = New DevComponents.DotNetBar.RibbonBar()
        Me.ribbonBar9 = New DevComponents.DotNetBar.RibbonBar()
        Me.StartRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.OptionsRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.ThreadsRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.GalleryRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        Me.HelpRibbonBar = New DevComponents.DotNetBar.RibbonBar()
        For Each bar As DevComponents.DotNetBar.RibbonBar In New DevComponents.DotNetBar.RibbonBar() {Me.FirstRibbonBar, Me.SecondRibbonBar, Me.ThirdRibbonBar, Me.ribbonBar3, Me.ribbonBar4,
                Me.ActionsRibbonBar, Me.ribbonBar5, Me._ribApd_Collection, Me.RibbonBar7, Me.RibbonBar8, Me.ribbonBar9, Me.StartRibbonBar, Me.OptionsRibbonBar, Me.ThreadsRibbonBar, Me.GalleryRibbonBar, Me.HelpRibbonBar}
            bar.Dock = DockStyle.Left
            bar.AutoSize = True
            bar.FlowDirection = FlowDirection.TopDown
            bar.WrapContents = True
        Next
        Me.FirstRibbonBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me._flAddButton, Me.flOpenButton, Me.btnExport, Me.ClearListButton, Me.ItemsButton})
        Me.SecondRibbonBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.OpenSelectedButton, Me.OpenFolderButton, Me.PropertiesButton, Me.PreviewSelectedButton, Me.CopyToFolderButton, Me.CopyToClipboardButton, Me.SelectionButton})
        Me.ThirdRibbonBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ThumbnailsViewButton, Me.DetailsViewButton, Me.miSlideshow, Me.btnGroupNone, Me.btnGroupByDate, Me.btnGroupByType})
        Me.ribbonBar3.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SortNoneButton, Me.SortNameButton, Me.btnSortBySize, Me.btnSortBytime, Me.SortDateButton, Me.SortAscendingButton, Me.btnFileorderDescending, Me.btnSort})
        Me.ribbonBar4.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.txtSearch, Me.btnFindNext, Me.btnFilter})
        Me.ActionsRibbonBar.Items.Add(Me.slct)
        Me.ribbonBar5.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.MoveUpButton, Me.MoveDownButton, Me.DeleteActionButton, Me.DuplicateActionButton, Me.ClearAllButton, Me.SaveSequenceButton})
        Me._ribApd_Collection.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me._gpFltGallery, Me.RunButton})
        Me.RibbonBar7.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.DefaultImageButton, Me.previewImageRandomButton, Me.PreviousButton, Me.NextButton, Me.ApplyCurrentButton, Me.ApplyAllButton, Me.LivePreviewButton, Me.previewRefreshButton})
        Me.RibbonBar8.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SingleViewButton, Me.SplitViewButton, Me.SyncViewButton})
        Me.ribbonBar9.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me._btnSaveSnapshot, Me.DeleteSnapshotButton, Me.copyImageToolStripMenuItem, Me.saveImageButton})
        Me.StartRibbonBar.Items.Add(Me.SuperTabItem4)
        Me.OptionsRibbonBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem7, Me.btnContinueWithErrors, Me.btnLinkImages, Me.btnToggleBackgroundColor})
        Me.ThreadsRibbonBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnProcessThreadsNList, Me.btnProcessThreads2, Me.btnProcessThreads4, Me.btnProcessThreadsNMax})
        Me.GalleryRibbonBar.Items.Add(Me.sp1)
        Me.HelpRibbonBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnAbout, Me.helpPdfToolStripMenuItem, Me.bhUG, Me.bhWebsite, Me.bhAbout,
            Me.bContact, Me._buyButton, Me.bMoreActions, Me.bMoreTemplates, Me.bRequest, Me.ExitButton})

        Me.ribbonPanel1 = New DevComponents.DotNetBar.RibbonPanel With {.Dock = DockStyle.Fill}
        Me.ribbonPanel2 = New DevComponents.DotNetBar.RibbonPanel With {.Dock = DockStyle.Fill}
        Me.ribbonPanel3 = New DevComponents.DotNetBar.RibbonPanel With {.Dock = DockStyle.Fill}
        Me.RibbonPanel4 = New DevComponents.DotNetBar.RibbonPanel With {.Dock = DockStyle.Fill}
        Me.ribbonPanel1.Controls.AddRange(New Control() {Me.ribbonBar4, Me.ribbonBar3, Me.ThirdRibbonBar, Me.SecondRibbonBar, Me.FirstRibbonBar})
        Me.ribbonPanel2.Controls.AddRange(New Control() {Me._ribApd_Collection, Me.ribbonBar5, Me.ActionsRibbonBar})
        Me.ribbonPanel3.Controls.AddRange(New Control() {Me.ribbonBar9, Me.RibbonBar8, Me.RibbonBar7})
        Me.RibbonPanel4.Controls.AddRange(New Control() {Me.HelpRibbonBar, Me.GalleryRibbonBar, Me.ThreadsRibbonBar, Me.OptionsRibbonBar, Me.StartRibbonBar})
        Me.rtiFile = New DevComponents.DotNetBar.RibbonTabItem With {.Name = "rtiFile", .Text = "Files", .Panel = Me.ribbonPanel1}
        Me.rtiHome = New DevComponents.DotNetBar.RibbonTabItem With {.Name = "rtiHome", .Text = "Actions", .Panel = Me.ribbonPanel2}
        Me.rtiView = New DevComponents.DotNetBar.RibbonTabItem With {.Name = "rtiView", .Text = "Preview", .Panel = Me.ribbonPanel3}
        Me.RibbonTab = New DevComponents.DotNetBar.RibbonTabItem With {.Name = "RibbonTab", .Text = "Output", .Panel = Me.RibbonPanel4}
        Me.RibbonBar2 = New DevComponents.DotNetBar.RibbonControl With {.Dock = DockStyle.Top, .Height = 130}
        Me.RibbonBar2.Controls.AddRange(New Control() {Me.ribbonPanel1, Me.ribbonPanel2, Me.ribbonPanel3, Me.RibbonPanel4})
        Me.RibbonBar2.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.rtiFile, Me.rtiHome, Me.rtiView, Me.RibbonTab})

        Me.ItemSelector = New FolderSelector With {.Location = New Point(4, 2), .Width = 310}
        Me.FileNameComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 52), .Width = 194}
        Me.FileNameRegexButton = New DevComponents.DotNetBar.ButtonX With {.Text = "...", .Location = New Point(288, 52), .Size = New Size(26, 22)}
        Me.FileTypeComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 78), .Width = 224, .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.FolderGroupPanel = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Folder", .Dock = DockStyle.Top, .Height = 124}
        Me.FolderGroupPanel.Controls.AddRange(New Control() {Me.ItemSelector, New Label With {.Text = "Name", .Location = New Point(4, 55), .AutoSize = True}, Me.FileNameComboBox, Me.FileNameRegexButton,
            New Label With {.Text = "Type", .Location = New Point(4, 81), .AutoSize = True}, Me.FileTypeComboBox})
        Me.SizeCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Size", .Location = New Point(4, 2), .Width = 86}
        Me.SizeComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 2), .Width = 50}
        Me.QuantityInput = New DevComponents.Editors.IntegerInput With {.Location = New Point(144, 2), .Width = 80, .MinValue = 0, .Enabled = False}
        Me.SizeUnitComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(228, 2), .Width = 60, .DropDownStyle = ComboBoxStyle.DropDownList, .Enabled = False}
        Me.SizeUnitComboBox.Items.AddRange(New Object() {"KB", "MB"})
        Me.SizeUnitComboBox.SelectedIndex = 0
        Me.WidthCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Width", .Location = New Point(4, 28), .Width = 86}
        Me.WidthComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 28), .Width = 50}
        Me.widthInput = New DevComponents.Editors.IntegerInput With {.Location = New Point(144, 28), .Width = 80, .MinValue = 0, .Enabled = False}
        Me.HeightCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Height", .Location = New Point(4, 54), .Width = 86}
        Me.HeightComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 54), .Width = 50}
        Me.heightInput = New DevComponents.Editors.IntegerInput With {.Location = New Point(144, 54), .Width = 80, .MinValue = 0, .Enabled = False}
        Me.ResolutionCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Resolution", .Location = New Point(4, 80), .Width = 86}
        Me.ResolutionComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 80), .Width = 50}
        Me.resolutionInput = New DevComponents.Editors.IntegerInput With {.Location = New Point(144, 80), .Width = 80, .MinValue = 0, .Enabled = False}
        Me.SizeGroupPanel = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Size", .Dock = DockStyle.Top, .Height = 128}
        Me.SizeGroupPanel.Controls.AddRange(New Control() {Me.SizeCheckBox, Me.SizeComparerComboBox, Me.QuantityInput, Me.SizeUnitComboBox, Me.WidthCheckBox, Me.WidthComparerComboBox, Me.widthInput,
            Me.HeightCheckBox, Me.HeightComparerComboBox, Me.heightInput, Me.ResolutionCheckBox, Me.ResolutionComparerComboBox, Me.resolutionInput})
        Me.CreatedDateCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Created", .Location = New Point(4, 2), .Width = 86}
        Me.CreatedDateComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 2), .Width = 50}
        Me.CreatedDateInput = New DevComponents.Editors.DateTimeAdv.DateTimeInput With {.Location = New Point(144, 2), .Width = 140, .Format = DateTimePickerFormat.Short, .Enabled = False}
        Me.ModifiedDateCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Modified", .Location = New Point(4, 28), .Width = 86}
        Me.ModifiedDateComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 28), .Width = 50}
        Me.ModifiedDateInput = New DevComponents.Editors.DateTimeAdv.DateTimeInput With {.Location = New Point(144, 28), .Width = 140, .Format = DateTimePickerFormat.Short, .Enabled = False}
        Me.AccessedDateCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Accessed", .Location = New Point(4, 54), .Width = 86}
        Me.AccessedDateComparerComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(90, 54), .Width = 50}
        Me.AccessedDateInput = New DevComponents.Editors.DateTimeAdv.DateTimeInput With {.Location = New Point(144, 54), .Width = 140, .Format = DateTimePickerFormat.Short, .Enabled = False}
        Me.DatesGroupPanel = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Dates", .Dock = DockStyle.Top, .Height = 102}
        Me.DatesGroupPanel.Controls.AddRange(New Control() {Me.CreatedDateCheckBox, Me.CreatedDateComparerComboBox, Me.CreatedDateInput, Me.ModifiedDateCheckBox, Me.ModifiedDateComparerComboBox, Me.ModifiedDateInput,
            Me.AccessedDateCheckBox, Me.AccessedDateComparerComboBox, Me.AccessedDateInput})
        For Each c As ComboBox In New ComboBox() {Me.SizeComparerComboBox, Me.WidthComparerComboBox, Me.HeightComparerComboBox, Me.ResolutionComparerComboBox, Me.CreatedDateComparerComboBox, Me.ModifiedDateComparerComboBox, Me.AccessedDateComparerComboBox}
            c.DropDownStyle = ComboBoxStyle.DropDownList
            c.Items.AddRange(New Object() {">", ">=", "=", "<=", "<"})
            c.SelectedIndex = 0
            c.Enabled = False
        Next
        Me.ReadOnlyCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Read-only", .Location = New Point(4, 2), .Width = 100}
        Me.SystemCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "System", .Location = New Point(110, 2), .Width = 100}
        Me.HiddenCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Hidden", .Location = New Point(4, 26), .Width = 100}
        Me.ArchivedCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Archive", .Location = New Point(110, 26), .Width = 100}
        For Each c As CheckBox In New CheckBox() {Me.ReadOnlyCheckBox, Me.SystemCheckBox, Me.HiddenCheckBox, Me.ArchivedCheckBox}
            c.ThreeState = True
            c.CheckState = CheckState.Indeterminate
        Next
        Me.AttributesGroupPanel = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Attributes", .Dock = DockStyle.Top, .Height = 72}
        Me.AttributesGroupPanel.Controls.AddRange(New Control() {Me.ReadOnlyCheckBox, Me.SystemCheckBox, Me.HiddenCheckBox, Me.ArchivedCheckBox})
        Me.btnScan = New DevComponents.DotNetBar.ButtonX With {.Text = "Scan", .Location = New Point(4, 2), .Size = New Size(100, 26)}
        Me.ScanGroupPanel = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Scan", .Dock = DockStyle.Top, .Height = 52}
        Me.ScanGroupPanel.Controls.Add(Me.btnScan)
        Me.SearchPanel = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Search", .Dock = DockStyle.Left, .Width = 330, .AutoScroll = True}
        Me.SearchPanel.Controls.AddRange(New Control() {Me.ScanGroupPanel, Me.AttributesGroupPanel, Me.DatesGroupPanel, Me.SizeGroupPanel, Me.FolderGroupPanel})
        Me.SearchSplitter = New DevComponents.DotNetBar.ExpandableSplitter With {.Dock = DockStyle.Left, .ExpandableControl = Me.SearchPanel}
        Me.dummyColumnHeader = New ColumnHeader With {.Width = 0}
        Me.fileColumnHeader = New ColumnHeader With {.Text = "File", .Width = 480}
        Me.sizeColumnHeader = New ColumnHeader With {.Text = "Size", .Width = 90, .TextAlign = HorizontalAlignment.Right}
        Me.fileListView = New CustomControls.FileListView With {.Dock = DockStyle.Fill, .View = View.Tile, .OwnerDraw = True, .LabelEdit = True, .HideSelection = False, .FullRowSelect = True}
        Me.fileListView.Columns.AddRange(New ColumnHeader() {Me.dummyColumnHeader, Me.fileColumnHeader, Me.sizeColumnHeader})
        Me.HeaderPanel = New DevComponents.DotNetBar.PanelEx With {.Dock = DockStyle.Fill}
        Me.HeaderPanel.Controls.Add(Me.fileListView)
        Me.ImageBox = New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Me.SuperTabControlPanel3 = New Panel With {.Dock = DockStyle.Fill}
        Me.SuperTabControlPanel3.Controls.Add(Me.ImageBox)
        Me.InfoPanel = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Selected file", .Dock = DockStyle.Right, .Width = 220}
        Me.InfoPanel.Controls.Add(Me.SuperTabControlPanel3)
        Me.FilesExpandablePanel = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Files", .Dock = DockStyle.Fill}
        Me.FilesExpandablePanel.Controls.AddRange(New Control() {Me.HeaderPanel, Me.InfoPanel, Me.SearchSplitter, Me.SearchPanel})
        Me.FirstTabPanel = New DevComponents.DotNetBar.TabControlPanel With {.Dock = DockStyle.Fill}
        Me.FirstTabPanel.Controls.Add(Me.FilesExpandablePanel)

        Me.useColumn = New DataGridViewCheckBoxColumn With {.Width = 30}
        Me.iconColumn = New DataGridViewImageColumn With {.Width = 24, .ReadOnly = True}
        Me.nameColumn = New DataGridViewTextBoxColumn With {.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .ReadOnly = True}
        Me.ItemsDataGrid = New DevComponents.DotNetBar.Controls.DataGridViewX With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .ColumnHeadersVisible = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .BackgroundColor = SystemColors.Window}
        Me.ItemsDataGrid.Columns.AddRange(New DataGridViewColumn() {Me.useColumn, Me.iconColumn, Me.nameColumn})
        Me.ContentPanel = New Panel With {.Dock = DockStyle.Fill}
        Me.SidePanel = New DevComponents.DotNetBar.ExpandablePanel With {.Dock = DockStyle.Right, .Width = 360}
        Me.SidePanel.Controls.Add(Me.ContentPanel)
        Me.ThirdTabPanel = New DevComponents.DotNetBar.TabControlPanel With {.Dock = DockStyle.Fill}
        Me.ThirdTabPanel.Controls.AddRange(New Control() {Me.ItemsDataGrid, Me.SidePanel})

        Me.LeftImageView = New GUIControls.ImageView.ImageView With {.Dock = DockStyle.Fill}
        Me.RightImageView = New GUIControls.ImageView.ImageView With {.Dock = DockStyle.Fill}
        Me.ImageExpandablePanel = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Result", .Dock = DockStyle.Fill}
        Me.ImageExpandablePanel.Controls.Add(Me.LeftImageView)
        Me.LeftViewPanel = New Panel With {.Dock = DockStyle.Fill}
        Me.LeftViewPanel.Controls.Add(Me.ImageExpandablePanel)
        Me._panImage = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Original", .Dock = DockStyle.Fill}
        Me._panImage.Controls.Add(Me.RightImageView)
        Me.SplitExpandablePanel = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Compare", .Dock = DockStyle.Right, .Width = 440, .Expanded = False}
        Me.SplitExpandablePanel.Controls.Add(Me._panImage)
        Me.CompareSplitter = New DevComponents.DotNetBar.ExpandableSplitter With {.Dock = DockStyle.Right, .ExpandableControl = Me.SplitExpandablePanel}
        Me.PreviewExpandablePanel = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Preview", .Dock = DockStyle.Fill}
        Me.PreviewExpandablePanel.Controls.AddRange(New Control() {Me.LeftViewPanel, Me.CompareSplitter, Me.SplitExpandablePanel})
        Me.TextBoxX3 = New DevComponents.DotNetBar.Controls.TextBoxX With {.Dock = DockStyle.Bottom, .Multiline = True, .ReadOnly = True, .Height = 40, .Visible = False}
        Me.PreviewAreaPanel = New Panel With {.Dock = DockStyle.Fill}
        Me.PreviewAreaPanel.Controls.AddRange(New Control() {Me.PreviewExpandablePanel, Me.TextBoxX3})
        Me.SnapshotPanel = New DevComponents.DotNetBar.ItemPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Me._ilDescrExpanded = New DevComponents.DotNetBar.ExpandablePanel With {.TitleText = "Snapshots", .Dock = DockStyle.Bottom, .Height = 150}
        Me._ilDescrExpanded.Controls.Add(Me.SnapshotPanel)
        Me.SecondTabPanel = New DevComponents.DotNetBar.TabControlPanel With {.Dock = DockStyle.Fill}
        Me.SecondTabPanel.Controls.AddRange(New Control() {Me.PreviewAreaPanel, Me._ilDescrExpanded})

        Me.OutputEncoderComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(80, 2), .Width = 250, .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx With {.Location = New Point(4, 30), .Size = New Size(326, 130)}
        Me.PreviewView = New FolderSelector With {.Location = New Point(80, 166), .Width = 250}
        Me.keepNameCheck = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Original names", .Location = New Point(4, 218), .Width = 200, .CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton, .Checked = True}
        Me.nameNewCheck = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "New names", .Location = New Point(4, 244), .Width = 100, .CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton}
        Me.uteNameNew = New DevComponents.DotNetBar.Controls.MaskedTextBoxAdv With {.Location = New Point(110, 244), .Width = 220}
        Me.CheckBox1 = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Show tips bar", .Location = New Point(4, 274), .Width = 200}
        Me.groupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Output", .Dock = DockStyle.Left, .Width = 340}
        Me.groupPanel1.Controls.AddRange(New Control() {New Label With {.Text = "Format", .Location = New Point(4, 5), .AutoSize = True}, Me.OutputEncoderComboBox, Me.PanelEx3,
            New Label With {.Text = "Folder", .Location = New Point(4, 169), .AutoSize = True}, Me.PreviewView, Me.keepNameCheck, Me.nameNewCheck, Me.uteNameNew, Me.CheckBox1})
        Me.tgTitle = New DevComponents.DotNetBar.Controls.TextBoxX With {.Location = New Point(110, 2), .Width = 220}
        Me.cbgStyle = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(110, 28), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.cbgStyle.Items.AddRange(New Object() {"Plain", "Style 1", "Style 2"})
        Me.cbgStyle.SelectedIndex = 0
        Me.gRows = New DevComponents.Editors.IntegerInput With {.Location = New Point(110, 54), .Width = 60, .MinValue = 1, .MaxValue = 50, .Value = 4}
        Me.gCols = New DevComponents.Editors.IntegerInput With {.Location = New Point(240, 54), .Width = 60, .MinValue = 1, .MaxValue = 50, .Value = 4}
        Me.tbWidth = New DevComponents.Editors.IntegerInput With {.Location = New Point(110, 80), .Width = 60, .MinValue = 16, .MaxValue = 1000, .Value = 150}
        Me.tbHeight = New DevComponents.Editors.IntegerInput With {.Location = New Point(240, 80), .Width = 60, .MinValue = 16, .MaxValue = 1000, .Value = 150}
        Me.cbgtbType = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(110, 106), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.cbgtbType.Items.AddRange(New Object() {"Same as image", "JPEG", "PNG"})
        Me.cbgtbType.SelectedIndex = 0
        Me.SaveFormatComboBox = New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Location = New Point(110, 132), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.fbGallery = New FolderSelector With {.Location = New Point(110, 158), .Width = 220}
        Me.cbtbTitles = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Show titles", .Location = New Point(4, 208), .Width = 160}
        Me.cbgPageForImage = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "A page per image", .Location = New Point(170, 208), .Width = 160}
        Me.cbtbOpenLinks = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Text = "Open links in a new window", .Location = New Point(4, 232), .Width = 320}
        Me.TitleTextBox = New TextBox With {.Location = New Point(4, 258), .Size = New Size(326, 90), .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Me.groupPanel2 = New DevComponents.DotNetBar.Controls.GroupPanel With {.Text = "Gallery", .Dock = DockStyle.Right, .Width = 340}
        Me.groupPanel2.Controls.AddRange(New Control() {New Label With {.Text = "Title", .Location = New Point(4, 5), .AutoSize = True}, Me.tgTitle,
            New Label With {.Text = "Style", .Location = New Point(4, 31), .AutoSize = True}, Me.cbgStyle,
            New Label With {.Text = "Rows, columns", .Location = New Point(4, 57), .AutoSize = True}, Me.gRows, Me.gCols,
            New Label With {.Text = "Thumb size", .Location = New Point(4, 83), .AutoSize = True}, Me.tbWidth, Me.tbHeight,
            New Label With {.Text = "Thumbnails", .Location = New Point(4, 109), .AutoSize = True}, Me.cbgtbType,
            New Label With {.Text = "Images", .Location = New Point(4, 135), .AutoSize = True}, Me.SaveFormatComboBox,
            New Label With {.Text = "Folder", .Location = New Point(4, 161), .AutoSize = True}, Me.fbGallery, Me.cbtbTitles, Me.cbgPageForImage, Me.cbtbOpenLinks, Me.TitleTextBox})
        Me.textColumn1 = New XPTable.Models.TextColumn With {.Text = "#", .Width = 40}
        Me.textColumn2 = New XPTable.Models.TextColumn With {.Text = "File", .Width = 200}
        Me.progressBarColumn = New XPTable.Models.ProgressBarColumn With {.Text = "Progress", .Width = 80}
        Me.textColumn4 = New XPTable.Models.TextColumn With {.Text = "Result", .Width = 80}
        Me.textColumn5 = New XPTable.Models.TextColumn With {.Text = "Output", .Width = 200}
        Me.logColumnModel = New XPTable.Models.ColumnModel()
        Me.logColumnModel.Columns.AddRange(New XPTable.Models.Column() {Me.textColumn1, Me.textColumn2, Me.progressBarColumn, Me.textColumn4, Me.textColumn5})
        Me.logTableModel = New XPTable.Models.TableModel()
        Me.logTable = New XPTable.Models.Table With {.Dock = DockStyle.Fill, .ColumnModel = Me.logColumnModel, .TableModel = Me.logTableModel}
        Me.TextBoxX4 = New DevComponents.DotNetBar.Controls.TextBoxX With {.Dock = DockStyle.Bottom, .Height = 90, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Me.logPanel = New Panel With {.Dock = DockStyle.Top, .Height = 280}
        Me.logPanel.Controls.AddRange(New Control() {Me.logTable, Me.TextBoxX4})
        Me.PreviewBrowser = New WebBrowser With {.Dock = DockStyle.Fill}
        Me.TabPanel = New DevComponents.DotNetBar.TabControlPanel With {.Dock = DockStyle.Fill}
        Me.TabPanel.Controls.AddRange(New Control() {Me.PreviewBrowser, Me.logPanel, Me.groupPanel2, Me.groupPanel1})

        Me.FilesTab = New DevComponents.DotNetBar.TabItem With {.Text = "Files", .AttachedControl = Me.FirstTabPanel}
        Me.ActionsTab = New DevComponents.DotNetBar.TabItem With {.Text = "Actions", .AttachedControl = Me.ThirdTabPanel}
        Me.PreviewTab = New DevComponents.DotNetBar.TabItem With {.Text = "Preview", .AttachedControl = Me.SecondTabPanel}
        Me.TabItem = New DevComponents.DotNetBar.TabItem With {.Text = "Output", .AttachedControl = Me.TabPanel}
        Me.FirstTabPanel.TabItem = Me.FilesTab
        Me.ThirdTabPanel.TabItem = Me.ActionsTab
        Me.SecondTabPanel.TabItem = Me.PreviewTab
        Me.TabPanel.TabItem = Me.TabItem
        Me.MainTabControl = New DevComponents.DotNetBar.TabControl With {.Dock = DockStyle.Fill}
        Me.MainTabControl.Controls.AddRange(New Control() {Me.FirstTabPanel, Me.ThirdTabPanel, Me.SecondTabPanel, Me.TabPanel})
        Me.MainTabControl.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.FilesTab, Me.ActionsTab, Me.PreviewTab, Me.TabItem})

        Me.statusLabel = New DevComponents.DotNetBar.LabelItem With {.Width = 360}
        Me.filesCountLabel = New DevComponents.DotNetBar.LabelItem With {.Width = 90}
        Me.actionsCountLabel = New DevComponents.DotNetBar.LabelItem With {.Width = 90}
        Me.lblSelected = New DevComponents.DotNetBar.LabelItem With {.Width = 110}
        Me.StatusProgressBar = New DevComponents.DotNetBar.ProgressBarItem()
        Me.ZoomSlider = New DevComponents.DotNetBar.SliderItem()
        Me.statusBar = New DevComponents.DotNetBar.Bar With {.Dock = DockStyle.Bottom, .Height = 26}
        Me.statusBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.statusLabel, Me.filesCountLabel, Me.actionsCountLabel, Me.lblSelected, Me.StatusProgressBar, Me.ZoomSlider})
        Me.TipBar = New Flash.Tips With {.Dock = DockStyle.Fill}
        Me.PanelEx7 = New DevComponents.DotNetBar.PanelEx With {.Dock = DockStyle.Bottom, .Height = 26}
        Me.PanelEx7.Controls.Add(Me.TipBar)

        Me.Size = New Size(1100, 760)
        Me.Controls.AddRange(New Control() {Me.MainTabControl, Me.PanelEx7, Me.statusBar, Me.RibbonBar2})

        AddHandler Me.fileListView.DrawItem, AddressOf DrawFileItem
        AddHandler Me.fileListView.BeforeLabelEdit, AddressOf BeginLabelEdit
        AddHandler Me.fileListView.ItemMouseHover, AddressOf OnItemHover
        AddHandler Me.fileListView.ItemSelectionChanged, AddressOf OnItemSelectionChanged
        AddHandler Me.fileListView.SelectedIndexChanged, AddressOf OnListSelectionChanged
        AddHandler Me.fileListView.SelectedIndexChanged, AddressOf OnSelectionChanged
        AddHandler Me.fileListView.MouseDown, AddressOf OnListMouseDown
        AddHandler Me.fileListView.MouseMove, AddressOf OnListMouseMove
        AddHandler Me.fileListView.MouseDoubleClick, AddressOf OnListDoubleClick
        AddHandler Me.fileListView.MouseEnter, AddressOf OnListEnter
        AddHandler Me.fileListView.MouseLeave, AddressOf OnListMouseLeave
        AddHandler Me.fileListView.KeyDown, AddressOf OnListKeyDown
        AddHandler Me.flOpenButton.Click, AddressOf OnLoadListClick
        AddHandler Me._flAddButton.Click, AddressOf AddFiles
        AddHandler Me.ItemsButton.Click, AddressOf OnInvertSelectionClick
        AddHandler Me.OpenSelectedButton.Click, AddressOf OnOpenFileClick
        AddHandler Me.OpenFolderButton.Click, AddressOf OnOpenContainingFolderClick
        AddHandler Me.PropertiesButton.Click, AddressOf OnOpenSelectedFileClick
        AddHandler Me.btnSortBySize.Click, AddressOf OnSortSizeClick
        AddHandler Me.btnSortBytime.Click, AddressOf OnSortTypeClick
        AddHandler Me.btnFileorderDescending.Click, AddressOf OnSortDescendingClick
        AddHandler Me.ResolutionComparerComboBox.SelectedIndexChanged, AddressOf OnResolutionComparerChanged
        AddHandler Me.WidthComparerComboBox.SelectedIndexChanged, AddressOf OnWidthComparerChanged
        AddHandler Me.HeightComparerComboBox.SelectedIndexChanged, AddressOf OnHeightComparerChanged
        AddHandler Me.AccessedDateCheckBox.CheckedChanged, AddressOf OnAccessedDateCheckChanged
        AddHandler Me.MoveDownButton.Click, AddressOf MoveSelectedDown
        AddHandler Me.MoveDownMenuButton.Click, AddressOf MoveSelectedDown
        AddHandler Me.MoveUpMenuButton.Click, AddressOf MoveSelectedUp
        AddHandler Me.ClearAllButton.Click, AddressOf ConfirmAndClear
        AddHandler Me.HoverTimer.Tick, AddressOf HandleHoverTimerTick
        AddHandler Me.ItemsDataGrid.SelectionChanged, AddressOf HandleSelectionChanged
        AddHandler Me.RunButton.Click, AddressOf OnRunClick
        AddHandler Me.previewImageRandomButton.Click, AddressOf LoadRandomImage
        AddHandler Me.LivePreviewButton.Click, AddressOf ToggleLivePreview
        AddHandler Me.previewRefreshButton.Click, AddressOf RefreshPreviewClick
        AddHandler Me.saveImageButton.Click, AddressOf SaveImageAs
        AddHandler Me.DeleteSnapshotButton.Click, Sub() RemoveSnapshot(selectedSnapshotIndex)
        AddHandler Me.PreviewExpandablePanel.Resize, AddressOf ResizeSplitPanes
        AddHandler Me.bhUG.Click, AddressOf StartupModule.OpenSupportPage
        AddHandler Me.bhWebsite.Click, AddressOf StartupModule.OpenForumPage
        AddHandler Me.bContact.Click, AddressOf StartupModule.OpenContactPage
        AddHandler Me._buyButton.Click, AddressOf StartupModule.OpenPurchasePage
        AddHandler Me.bMoreActions.Click, Sub() StartupModule.OpenItemPage(1)
        AddHandler Me.bMoreTemplates.Click, Sub() StartupModule.OpenItemPage(2)
        AddHandler Me.ExitButton.Click, AddressOf StartupModule.ExitApplication
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
