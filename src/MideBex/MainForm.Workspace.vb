Imports DevComponents.DotNetBar
Imports System.Threading
Imports Formats
Imports Helpers

Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    ''' <summary>
    ''' Holds the main form's shared state and runs its start-up. The fields keep the list,
    ''' slideshow, batch and sorting state that the other parts of the form read and write. The
    ''' constructor builds the designer controls, and LoadWorkspace then runs the loading steps in a
    ''' fixed order. LoadFileList fills the file list from a list file named on the command line.
    ''' PopulateFormatLists builds the open and save filters and the format combo boxes from the
    ''' codecs loaded earlier, keeping pendingFiles and selectedIndexes parallel to the combo items.
    ''' </summary>
    Public IsInitialized As Boolean = True
    Private settings As New AppSettings
    Private defaultImage As Bitmap = My.Resources.noimage
    Public waitingForm As Bitmap = My.Resources.loadingimage3
    Private _fileSorter As New Dialogs.OpenDialog
    Private _imageSorter As New Dialogs.OpenDialog
    Private _primaryItems As New Dialogs.SaveDialog
    Private _secondaryItems As New Dialogs.SaveDialog
    Private _listModel As New Dialogs.ListModel
    Private _renamer As New FileRenamer
    Private _tracker As New Hooks.MouseHook
    Private FileExplorerHoverItemIndex As Integer = -1
    Private addedFiles As New List(Of IO.FileInfo)
    Private lastGroupMode As FileGroupMode = FileGroupMode.None
    Private recentFiles As New List(Of String)
    Private isFileListDirty As Boolean = False
    Private fileCache As New Dictionary(Of String, CachedEntry)
    Private ReadOnly MouseOverPen As Pen = New Pen(Color.FromArgb(153, 222, 253), 1)
    Private ReadOnly MouseDownPen As Pen = New Pen(Color.FromArgb(216, 240, 250), 1)
    Private ReadOnly MouseUpPen As Pen = New Pen(Color.FromArgb(182, 230, 251), 1)
    Private ReadOnly StandardPen As Pen = New Pen(Color.FromArgb(217, 217, 217), 1)
    Private hoverStep As Integer = 0
    Private FileExplorerHoverFile As String = ""
    Private hoveredIndex As Integer = 0
    Private tooltipInfos As New Dictionary(Of String, SuperTooltipInfo)
    Private actionsByKey As New Dictionary(Of String, ActionInfo)
    Private isDragging As Boolean = False
    Private matchIndex As Integer = 0
    Private isCancelled As Boolean = False
    Private processedCount As Integer = 0
    Private isPaused As Boolean = False
    ''' <summary>
    ''' Created with ProcessJobs as its entry point but not started here.
    ''' </summary>
    Private workerThread As New Thread(AddressOf ProcessJobs)
    Private pendingJobs As New Queue(Of FileEntry)
    ''' <summary>
    ''' Holds one extension list per FileTypeComboBox item, in the same order as the items.
    ''' </summary>
    Private pendingFiles As New List(Of String)
    ''' <summary>
    ''' Maps each OutputEncoderComboBox index to a key of AppState.Encoders; entry 0 is -1 for the
    ''' placeholder item.
    ''' </summary>
    Private selectedIndexes As New List(Of Integer)
    Private selectedIndex As Integer = 100
    Private thumbnailCache As New Dictionary(Of Integer, Image)
    Private itemStates As New Dictionary(Of Integer, SnapshotEntry)
    Private columnIndex As Integer = 1
    Private selectedSnapshotIndex As Integer = 1
    Private pageNumber As Integer = -1
    Private actionSequence As New List(Of Actions.ActionSequenceItem)
    Private actionIndex As Integer = 0
    Private templateList As New List(Of ActionRow)
    Private templateIndex As Integer = 0
    Private groupIndex As Integer = 0
    Private editIndex As Integer = -1
    Private groupNames As New List(Of String)
    Private pageSettings As New Dictionary(Of Integer, SavedSequence)
    Private isLoading As Boolean = False
    Private previewIndex As Integer = 0
    Private contextItemId As Integer = -1
    Private isSyncScroll As Boolean = True
    Private isLiveRefresh As Boolean = False
    Private isSplitPreview As Boolean = False
    ''' <summary>
    ''' False until InitializeSlideshow has run once.
    ''' </summary>
    Private isSingleView As Boolean = False
    ''' <summary>
    ''' The slideshow timer, configured by InitializeSlideshow.
    ''' </summary>
    Private refreshTimer As New System.Windows.Forms.Timer()
    Private refreshInterval As Integer = 0
    Private slideIndex As Integer = 0
    ''' <summary>
    ''' Starts True so the first ShowImageAt call is not refused.
    ''' </summary>
    Private isSlideReady As Boolean = True
    ''' <summary>
    ''' Re-entrancy guard used while OnRibbonTabChanged changes the selected tab itself.
    ''' </summary>
    Private isBackground As Boolean = False
    Private threadCount As Integer = -1
    Private hasChanges As Boolean = False
    Private isChanged As Boolean = False
    Private sortKeys As New List(Of AppState.SortKey)
    Private sortColumn As Integer = 0
    Private sortDescending As Boolean = False

    Public Sub New()
        StartupModule.ShowStatusMessage("Lade Zuletzt-Benutzt-Liste...")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Text = "BabelImagePro"

        ImageHelpers.ApplySplitterTheme(CompareSplitter)
        ImageHelpers.ApplySplitterTheme(SearchSplitter)

        ' Painting everything during WM_PAINT through an off-screen buffer reduces flicker when
        ' the form redraws.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' The order matters: LoadCodecs fills AppState.Decoders and AppState.Encoders before
    ''' PopulateFormatLists reads them. Each status message is shown before its step, so the splash
    ''' text names the step in progress.
    ''' </summary>
    Public Sub LoadWorkspace()
        StartupModule.ShowStatusMessage(StringLookup.UnpackString("", 448900903))
        BuildActionGallery()
        ImageHelpers.LoadAssemblies()
        StartupModule.ShowStatusMessage(StringLookup.UnpackString("", 1086362833))
        LoadCodecs()
        PopulateFormatLists()
        StartupModule.ShowStatusMessage(StringLookup.UnpackString("", 1780262027))
        ProcessStartupFiles()
        StartupModule.ShowStatusMessage(StringLookup.UnpackString("", 1171756013))
        StartupModule.LoadSections()
        LoadSettingsToMenu()
        StartupModule.ShowStatusMessage(StringLookup.UnpackString("", 528671881))
        LoadListViewIcons()
        CreateToolTips()
        InitializeActionControls()
        StartupModule.ShowStatusMessage(StringLookup.UnpackString("", 1977464570))
        LoadFileList()
        UpdateFileCount(AppState.Files.Count)
        StartupModule.ShowMessage(StringLookup.UnpackString("", 1752726243) + Application.ProductName + StringLookup.UnpackString("", 753788451), StringLookup.UnpackString("", 750139152), StringLookup.UnpackString("", 1518676586))
    End Sub

    ''' <summary>
    ''' Reads a list of paths from a file named on the command line after a marker from
    ''' StringLookup; without the marker nothing happens. The path starts three characters after the
    ''' marker's start (index - 1 + 4), with another StringLookup text removed from it.
    ''' </summary>
    Private Sub LoadFileList()
        Dim stringCommandLine As String = Environment.CommandLine
        Dim index As Integer = stringCommandLine.IndexOf(StringLookup.UnpackString("", 1104006790))
        If index <> -1 Then
            index -= 1
            Dim iniFilePath As String = stringCommandLine.Substring(index + 4).Replace(StringLookup.UnpackString("", 39246974), "")
            Dim fileStream As New IO.FileStream(iniFilePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim streamReader As New IO.StreamReader(fileStream, System.Text.Encoding.UTF32)
            Dim listOfFile As New List(Of String)
            Dim line As String
            Do While Not streamReader.EndOfStream
                ' Keeps only trimmed, non-empty lines that name an existing file, each one once.
                ' The list file is read as UTF-32 and deleted after reading, so a single start
                ' consumes it.
                line = streamReader.ReadLine().Trim()
                If IO.File.Exists(line) Then
                    If line <> "" Then
                        If listOfFile.IndexOf(line) = -1 Then
                            listOfFile.Add(line)
                        End If
                    End If
                End If
            Loop
            streamReader.Close()
            fileStream.Close()
            IO.File.Delete(iniFilePath)

            Dim stepCounter As Integer = 0
            Dim progressValue As Integer = 0
            If listOfFile.Count > 0 Then
                ' The current contents are cleared and the files registered only when the list has
                ' at least one entry.
                SetBusyState(True)
                ClearAll()
                ShowStatus(StringLookup.UnpackString("", 927733946))
                For i As Integer = 0 To listOfFile.Count - 1
                    stepCounter += 1
                    ' Every 300 files the UI message queue is processed and the bar advances by
                    ' one, stopping at 49; 1500 files move it to 5.
                    If stepCounter = 300 Then
                        stepCounter = 0
                        progressValue += 1
                        Application.DoEvents()
                        If progressValue < 50 Then
                            StatusProgressBar.Value = progressValue
                        End If
                    End If
                    ' Existence is checked again because a file can disappear between reading the
                    ' list and registering it.
                    If IO.File.Exists(listOfFile(i)) Then
                        RegisterFile(New IO.FileInfo(listOfFile(i)), "")
                    End If
                Next
                ' The registered files are added to the view in one pass after the loop.
                AddFilesToList(AppState.Files)
                SetBusyState(False)
                UpdateMenuStates()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the decoder loop, index equals the decoder count minus one. The combo gets one item
    ''' per decoder, then three fixed items, the second of which lists all codec names, and
    ''' pendingFiles receives one matching entry for each item.
    ''' </summary>
    Private Sub PopulateFormatLists()
        Dim openFilter As String = ""
        Dim index As Integer = -1
        Dim counter As Integer

        FileTypeComboBox.Items.Clear()
        pendingFiles.Clear()
        For Each decoder As DecoderInfo In AppState.Decoders.Values
            FileTypeComboBox.Items.Add(decoder.Name + StringLookup.UnpackString("", 1745393913) + Replace(decoder.Extensions, StringLookup.UnpackString("", 547057342), StringLookup.UnpackString("", 640683773)) + StringLookup.UnpackString("", 894098553))
            pendingFiles.Add(decoder.Extensions)
            openFilter = openFilter + decoder.Name + StringLookup.UnpackString("", 384207596) + Replace(decoder.Extensions, StringLookup.UnpackString("", 25877701), StringLookup.UnpackString("", 4325344)) + StringLookup.UnpackString("", 1319109855) + decoder.Extensions + StringLookup.UnpackString("", 549432202)
            index += 1
        Next
        FileTypeComboBox.Items.Add(StringLookup.UnpackString("", 822438962))
        pendingFiles.Add(StringLookup.UnpackString("", 579428757))

        openFilter += StringLookup.UnpackString("", 1359262918)
        Dim codecNames As String = CodecRegistry.ListNames()
        FileTypeComboBox.Items.Add(StringLookup.UnpackString("", 1213082257) + codecNames + StringLookup.UnpackString("", 1706968197))
        pendingFiles.Add(codecNames)
        openFilter = openFilter + StringLookup.UnpackString("", 1114629289) + Replace(codecNames, StringLookup.UnpackString("", 211524136), StringLookup.UnpackString("", 141452740)) + StringLookup.UnpackString("", 1773490146) + codecNames + StringLookup.UnpackString("", 2035232886)
        FileTypeComboBox.Items.Add(StringLookup.UnpackString("", 1590120807))
        pendingFiles.Add(StringLookup.UnpackString("", 293973225))
        openFilter += StringLookup.UnpackString("", 24392496)

        With _fileSorter
            .Filter = openFilter
            ' With 3 decoders, index is 2, so the open dialog's 1-based FilterIndex is 4 and the
            ' combo selects item 3, the first item after the decoder entries.
            .FilterIndex = index + 2
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
            .Multiselect = True
            .Title = StringLookup.UnpackString("", 2002718278)
        End With
        FileTypeComboBox.SelectedItem = FileTypeComboBox.Items(index + 1)

        counter = -1
        OutputEncoderComboBox.Items.Clear()
        SaveFormatComboBox.Items.Clear()
        selectedIndexes.Clear()
        ' Both encoder combos start with a placeholder at index 0, matched by -1 in
        ' selectedIndexes, so each encoder's item sits at its loop position + 1.
        OutputEncoderComboBox.Items.Add(StringLookup.UnpackString("", 94807875))
        SaveFormatComboBox.Items.Add(StringLookup.UnpackString("", 1992480676))
        selectedIndexes.Add(-1)

        Dim saveFilter As String = ""
        For Each encoder As KeyValuePair(Of Integer, EncoderInfo) In AppState.Encoders
            saveFilter = saveFilter + encoder.Value.Name + StringLookup.UnpackString("", 1155460079) + encoder.Value.DefaultExtension + StringLookup.UnpackString("", 1822904568) + encoder.Value.DefaultExtension + StringLookup.UnpackString("", 852879347)
            OutputEncoderComboBox.Items.Add(encoder.Value.Name + StringLookup.UnpackString("", 2063345433) + Replace(encoder.Value.Extensions, StringLookup.UnpackString("", 178987388), StringLookup.UnpackString("", 777483069)) + StringLookup.UnpackString("", 1551481542))
            SaveFormatComboBox.Items.Add(encoder.Value.Name + StringLookup.UnpackString("", 392365450) + Replace(encoder.Value.Extensions, StringLookup.UnpackString("", 1122004179), StringLookup.UnpackString("", 1578078278)) + StringLookup.UnpackString("", 2084820710))
            selectedIndexes.Add(encoder.Key)
            counter += 1
        Next
        ' Cuts the last character off the joined filter. This needs at least one encoder, because
        ' an empty filter would give Substring a length of -1 and throw.
        saveFilter = saveFilter.Substring(0, saveFilter.Length - 1)

        _secondaryItems.Title = StringLookup.UnpackString("", 1837392966)
        _secondaryItems.FileName = StringLookup.UnpackString("", 1964755094)
        _secondaryItems.AddExtension = True
        _secondaryItems.Filter = saveFilter
        _secondaryItems.OverwritePrompt = True
        _secondaryItems.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
        _secondaryItems.FilterIndex = 0

        ' Selecting item 0 raises SelectedIndexChanged, which shows the encoder placeholder unless
        ' settings are loading.
        OutputEncoderComboBox.SelectedItem = OutputEncoderComboBox.Items(0)
        SaveFormatComboBox.SelectedItem = SaveFormatComboBox.Items(0)
    End Sub

End Class
End Namespace
