' Declares the main form's controls and the private state that the form's other partial files
' share. The WithEvents fields are what the Handles clauses elsewhere attach to, such as the
' thread buttons and the Start and gallery handlers. The plain fields after the controls carry a
' batch run or gallery export between the UI thread and its worker threads. A run depends on
' order: OnProcessClick or OnGalleryClick resets the counters and flags first, and only then does
' StartWorkers create the threads that read them.
Namespace MideBex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm

    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' A Handles clause needs a WithEvents field. Assigning a new control to one of these fields
    ''' moves every handler from the old control to the new one, and setting the field to Nothing
    ''' detaches them.
    ''' </summary>
    Friend WithEvents rbTemplates As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents rbActions As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents RibbonBar7 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents RibbonBar8 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents Tabs As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ti1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ti3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents _panel1 As System.Windows.Forms.Panel
    Friend WithEvents _panel2 As System.Windows.Forms.Panel
    Friend WithEvents _actionsPanel As System.Windows.Forms.Panel
    Friend WithEvents _actionsExpandPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents _previewExpandPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents _actionsSequencePanel As System.Windows.Forms.Panel
    Friend WithEvents _fileListExpandPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents _previewSaButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _previewAaButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _previewPanel As System.Windows.Forms.Panel
    Friend WithEvents _asDownButton As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' ActionRow.Show reaches the form through Row.DataGridView.FindForm() and casts the result to
    ''' MainForm, so this grid has to stay on this form for the row tooltips to work.
    ''' </summary>
    Friend WithEvents _actionSequenceGrid As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents _previewImageDefaultButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents previewImageRandomButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents asDeleteButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents asUpButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents folderBrowser As FolderSelector
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents accessedTimeInput As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents modifiedTimeInput As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents createdTimeInput As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents readOnlyCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents systemCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents hiddenCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents createdCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents _superTooltip As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents Image As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Action As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GCTemplates As DevComponents.DotNetBar.GalleryContainer
    ''' <summary>
    ''' A BackgroundWorker runs DoWork on a thread-pool thread. ProgressChanged and
    ''' RunWorkerCompleted are raised through the synchronization context of the thread that started
    ''' it, which lets the scan report to controls when it is started from the UI thread.
    ''' </summary>
    Friend WithEvents FileScanner As System.ComponentModel.BackgroundWorker
    Friend WithEvents lStretch As DevComponents.DotNetBar.LabelItem
    Friend WithEvents bmHelp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bRequest As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuTemplate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bGroupBy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bFLFileOpen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bFLRemoveDuplicates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bFLSearchNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tFLSearch As DevComponents.DotNetBar.TextBoxItem
    Friend WithEvents bFLSearchPrev As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bFilesSortByCreatedDate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents peSnapshots As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents bPreviewSnapSaveAsSnap As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents IPSnapshots As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents bPreviewImagePrev As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bPreviewImageNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bFLSlideShow As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents epPreviewBig As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents IVPreviewBig As GUIControls.ImageView.ImageView
    Friend WithEvents Splitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents rbNameOriginal As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents pFormatOptions As System.Windows.Forms.Panel
    ''' <summary>
    ''' ProcessBatchFile builds each file's row on a worker thread and adds it to logTableModel
    ''' through Invoke. Its third cell's Data goes from 0 to 100 when the file is written, the
    ''' fourth cell holds "Done" or the exception message, and the fifth holds the target path.
    ''' </summary>
    Friend WithEvents LogList As XPTable.Models.Table
    Friend WithEvents CMLogList As XPTable.Models.ColumnModel
    Friend WithEvents _scannerPanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents _groupPanel3 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents _groupPanel5 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents _listViewPanel As DevComponents.DotNetBar.PanelEx
    Friend WithEvents _labelItem3 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents _labelItem4 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents _itemContainer26 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents _flAddScanButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _flAddFolderButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _flAddButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _flScanAndAddButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents _label8 As System.Windows.Forms.Label
    Friend WithEvents _label7 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents itemContainer8 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer22 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer29 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents listDetailsButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents listThumbsButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents itemContainer30 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer12 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer23 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer31 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer17 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ribbonBar1 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents itemContainer19 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer20 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer21 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer25 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents itemContainer27 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ribbonBar10 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents ribbonBar9 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents itemContainer6 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer13 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer28 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer32 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents _itemContainer33 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents _destinationFolder As FolderSelector
    Friend WithEvents _previewSnapDeleteButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sizeInput As DevComponents.Editors.IntegerInput
    Friend WithEvents sizeTypeCombo As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents kbItem As DevComponents.Editors.ComboItem
    Friend WithEvents mbItem As DevComponents.Editors.ComboItem
    ''' <summary>
    ''' FileOptions keeps the chosen index of each comparer combo rather than its text, so changing
    ''' the order of these items changes what a stored comparer index means.
    ''' </summary>
    Friend WithEvents resolutionCombo As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents comboItem26 As DevComponents.Editors.ComboItem
    Friend WithEvents comboItem27 As DevComponents.Editors.ComboItem
    Friend WithEvents comboItem28 As DevComponents.Editors.ComboItem
    Friend WithEvents comboItem29 As DevComponents.Editors.ComboItem
    Friend WithEvents comboItem30 As DevComponents.Editors.ComboItem
    Friend WithEvents widthCombo As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents _comboItem21 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem22 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem23 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem24 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem25 As DevComponents.Editors.ComboItem
    Friend WithEvents ucbHeight As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem16 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem17 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem18 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem19 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem20 As DevComponents.Editors.ComboItem
    Friend WithEvents ucbAccessed As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem11 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem12 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem13 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem14 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem15 As DevComponents.Editors.ComboItem
    Friend WithEvents ucbModified As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem6 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem7 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem8 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem9 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem10 As DevComponents.Editors.ComboItem
    Friend WithEvents ucbCreated As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem4 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem5 As DevComponents.Editors.ComboItem
    Friend WithEvents _sizeCombo As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cbiB As DevComponents.Editors.ComboItem
    Friend WithEvents cbiBE As DevComponents.Editors.ComboItem
    Friend WithEvents cbiE As DevComponents.Editors.ComboItem
    Friend WithEvents cbiSE As DevComponents.Editors.ComboItem
    Friend WithEvents cbiS As DevComponents.Editors.ComboItem
    Friend WithEvents RXFileName As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents _comboItem31 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem32 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem33 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem34 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem35 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem36 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem37 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem38 As DevComponents.Editors.ComboItem
    Friend WithEvents _comboItem39 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem40 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem41 As DevComponents.Editors.ComboItem
    Friend WithEvents FileTypes As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents SaveTypes As DevComponents.DotNetBar.Controls.ComboBoxEx
    ''' <summary>
    ''' When nameNewCheck is checked, this text becomes the batch name mask. FileRenamer.NewName
    ''' replaces each run of "#" with the file's 1-based position, zero-padded to the run's length.
    ''' For example, "img_###" for the file at index 11 becomes "img_012", and the encoder's
    ''' DefaultExtension is then appended.
    ''' </summary>
    Friend WithEvents uteNameNew As DevComponents.DotNetBar.Controls.MaskedTextBoxAdv
    Friend WithEvents cboNameOptions As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem42 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem43 As DevComponents.Editors.ComboItem
    Friend WithEvents bPreviewSave As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonPanel4 As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents LabelItem5 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents r4 As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents TabControlPanel4 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ti4 As DevComponents.DotNetBar.TabItem
    Friend WithEvents RibbonBar12 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents RibbonBar11 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents RibbonBar13 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents GalleryPreview As System.Windows.Forms.WebBrowser
    Friend WithEvents ExpandableSplitter4 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents GalleryLog As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The gallery inputs are read once, by ReadGallerySettings when the gallery button is clicked.
    ''' Editing them while an export runs does not affect that export.
    ''' </summary>
    Friend WithEvents tgTitle As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbgStyle As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' gRows.Value goes to the setting moi_cot_bang_bao_nhieu_dong and gCols.Value to
    ''' moi_trang_bang_bao_nhieu_cot. Rename a control and its setting together, or this mapping
    ''' breaks.
    ''' </summary>
    Friend WithEvents gRows As DevComponents.Editors.IntegerInput
    Friend WithEvents gCols As DevComponents.Editors.IntegerInput
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbtbOpenLinks As DevComponents.DotNetBar.Controls.CheckBoxX
    ''' <summary>
    ''' ReadGallerySettings copies tbWidth.Value into Quality and tbHeight.Value into Opacity. The
    ''' settings take their meaning from that mapping, not from the control names.
    ''' </summary>
    Friend WithEvents tbHeight As DevComponents.Editors.IntegerInput
    Friend WithEvents tbWidth As DevComponents.Editors.IntegerInput
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents RibbonBar14 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents ItemContainer7 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents bGGo As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Its FolderPath becomes the gallery's ExportFolder. The gallery button does not check that
    ''' this folder exists, unlike the Start button, which checks its output folder.
    ''' </summary>
    Friend WithEvents fbGallery As FolderSelector
    Friend WithEvents cbgSaveAs As DevComponents.DotNetBar.Controls.ComboBoxEx
    ''' <summary>
    ''' SelectedIndex is cast straight to AppState.LayoutKind, so the item order has to match the
    ''' enum's values. With nothing selected, the index is -1, and the cast gives -1 rather than a
    ''' named member.
    ''' </summary>
    Friend WithEvents cbgtbType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cbgJpeg As DevComponents.Editors.ComboItem
    Friend WithEvents cbgPng As DevComponents.Editors.ComboItem
    Friend WithEvents cbgGif As DevComponents.Editors.ComboItem
    Friend WithEvents cbtbTitles As DevComponents.DotNetBar.Controls.CheckBoxX
    ''' <summary>
    ''' Its Checked state becomes SeparateItemFiles, cbtbTitles becomes ShowLabels and cbtbOpenLinks
    ''' becomes IncludeExtraAttribute.
    ''' </summary>
    Friend WithEvents cbgPageForImage As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents bASAddLayer As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bPreviewCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bASDuplicateAction As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PreviewMessage As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boTips As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boApply As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boContinue As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bhUG As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bhWebsite As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bhAbout As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bMoreTemplates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bMoreActions As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents cpoBG As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents ButtonItem22 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boThreads1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boThreads2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boThreads3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents boThreads4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ImageColumn1 As XPTable.Models.ImageColumn
    Friend WithEvents bShowTips As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TipBar As Flash.Tips
    Friend WithEvents bContact As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bTemplateApply As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bTemplateAppend As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bTemplateDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents _asItemMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bASIDuplicate As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bASIUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bASIDown As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bASIDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pAOptionsC As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents pAOptions As System.Windows.Forms.Panel
    Friend WithEvents slTSize As DevComponents.DotNetBar.SliderItem
    Friend WithEvents LabelItem6 As DevComponents.DotNetBar.LabelItem

    ''' <summary>
    ''' Fields without an initializer start as False, 0 or Nothing. isInitialized stays False until
    ''' code sets it, and every index field below starts at 0, which is also the index of a first
    ''' item.
    ''' </summary>
    ''' <summary>
    ''' Image wraps a GDI+ object. Assigning a new value to one of these fields does not release the
    ''' old image, and an image must not be disposed while a control still displays it.
    ''' </summary>
    Private placeholderImage As System.Drawing.Image
    Private errorImage As System.Drawing.Image
    Private fileNameRegex As System.Text.RegularExpressions.Regex
    Private fileIndex As Integer
    Private fileInfos As System.Collections.Generic.List(Of System.IO.FileInfo)
    Private fileNames As System.Collections.Generic.List(Of String)
    Private isScanning As Boolean
    ''' <summary>
    ''' Each entry pairs a thumbnail with the size of the image it was made from. The dictionary
    ''' uses the default string comparer, which is case-sensitive, so two paths that differ only in
    ''' letter case become two entries.
    ''' </summary>
    Private entryCache As System.Collections.Generic.Dictionary(Of String, CachedEntry)
    ''' <summary>
    ''' Pens wrap GDI+ objects like images do. Replacing one of these does not release the pen it
    ''' held.
    ''' </summary>
    Private gridPen As System.Drawing.Pen
    Private borderPen As System.Drawing.Pen
    Private selectionPen As System.Drawing.Pen
    Private focusPen As System.Drawing.Pen
    Private hoverIndex As Integer
    Private lastFolder As String
    Private dragStart As System.Drawing.Point
    ''' <summary>
    ''' A Thread created directly is a foreground thread unless IsBackground is set, and a running
    ''' foreground thread keeps the process alive after this form closes. Code on it must reach
    ''' controls through Invoke or BeginInvoke, since Windows Forms controls may only be used from
    ''' the thread that created them. The same holds for every element of workerThreads and
    ''' scanThreads.
    ''' </summary>
    ''' <summary>
    ''' Queue(Of T) has no internal locking. If jobs are added on one thread and taken on another,
    ''' every access has to go through one shared lock.
    ''' </summary>
    Private currentImage As System.Drawing.Image
    Private progressInfo As PreviewForm
    Private processor As ImageTransitionControl
    ''' <summary>
    ''' StartWorkers replaces this array on every run with activeThreads new threads named "0", "1"
    ''' and so on. It marks each one IsBackground before starting it, so an unfinished run does not
    ''' keep the process alive after the form closes.
    ''' </summary>
    Private workerThreads As System.Threading.Thread()
    Private workerPool As AppState.FileFilter
    ''' <summary>
    ''' Each batch worker checks this flag before taking another file, and again before reporting
    ''' the end. OnProcessClick sets it to False before any worker starts, so a run that was stopped
    ''' earlier cannot end the next one at once.
    ''' </summary>
    Private isStopping As Boolean
    ''' <summary>
    ''' OnProcessClick sets this to the time the run started. It sets it before the workers begin,
    ''' so progress updates from the first file already have a start time to measure from.
    ''' </summary>
    Private lastRefresh As System.DateTime
    Private maxThreads As Integer
    ''' <summary>
    ''' During a batch run this counts files written successfully. OnProcessClick resets it to 0,
    ''' and each worker raises it with Interlocked.Increment after a successful encode, so
    ''' concurrent workers do not lose counts.
    ''' </summary>
    Private minThreads As Integer
    ''' <summary>
    ''' This is True while a batch run is under way. A Start click in that state calls
    ''' ToggleThreadAffinity and returns, instead of starting a second run over the same shared
    ''' counters.
    ''' </summary>
    Private isDirty As Boolean
    ''' <summary>
    ''' This is the file list's count, taken when Start is clicked. Workers stop at this index, so
    ''' files added to the list during a run are not processed by that run.
    ''' </summary>
    Private totalFiles As Integer
    Private fileSizes As Integer()
    ''' <summary>
    ''' OnGalleryClick sets this to the time the export started, before the export workers are
    ''' created.
    ''' </summary>
    Private lastScan As System.DateTime
    Private scanCount As Integer
    Private addedCount As Integer
    Private skippedCount As Integer
    ''' <summary>
    ''' This starts at -1, so each worker's first Interlocked.Increment yields a unique index
    ''' beginning at 0. For example, with 5 files and 2 threads the workers share indices 0 to 4
    ''' between them, the increments that return 5 and 6 fail the loop test, and both workers leave.
    ''' The one whose Decrement of activeThreads reaches 0 reports the end.
    ''' </summary>
    Private nextIndex As Integer
    Private viewSettings As AppState.ViewSettings
    Private scanThreads As System.Threading.Thread()
    Private threadProgress As Integer()
    Private sortIndex As Integer
    Private isSortDescending As Boolean
End Class
End Namespace
