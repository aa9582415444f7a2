Imports Actions

Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

#Region "File"

    ''' <summary>
    ''' Lets the user pick files through _fileSorter and, on OK, registers each one and passes the
    ''' newly registered ones to AddFilesToList. The progress bar covers 0 to 50 here as processed *
    ''' 50 / total, so with 600 files it reads 25 at file 300 and 50 at file 600. AddFilesToList
    ''' then reads that value to place its own part of the bar.
    ''' </summary>
    Private Sub AddFiles()
        Dim newFiles As Generic.Dictionary(Of Int32, IO.FileInfo), _id As Int32
        Dim dlgResult As Windows.Forms.DialogResult

        With _fileSorter
            dlgResult = .ShowDialog()
        End With

        If dlgResult = Windows.Forms.DialogResult.OK Then
            Call SetBusyState(True)
            Call ShowStatus(Helpers.StringLookup.UnpackString("", 710055728))

            Dim processed As Int32 = 0
            Dim doEventsCount As Int32 = 0
            Dim progressCount As Int32 = 0
            ' UBound of an empty array is -1, so total is 0 and the loop body, the only place that
            ' divides by total, never runs.
            Dim total As Int32 = UBound(_fileSorter.Files) + 1
            _id = 0
            newFiles = New Generic.Dictionary(Of Integer, IO.FileInfo)()

            For Each fileName As String In _fileSorter.Files
                processed += 1
                doEventsCount += 1

                ' Application.DoEvents every 300 files lets the window repaint and handle input
                ' during a long add; the counter resets, so it fires on files 300, 600 and so on.
                If doEventsCount = 300 Then
                    doEventsCount = 0
                    Application.DoEvents()
                End If

                progressCount += 1

                If progressCount = 60 Then
                    progressCount = 0
                    ' Written only every 60 files. With fewer than 60 files the bar is not written
                    ' here, and AddFilesToList treats a value of 0 as the whole bar being free.
                    StatusProgressBar.Value = CInt((processed * 50) / total)
                End If

                Dim file As New IO.FileInfo(fileName)

                ' RegisterFile returns -1 for a path already known, so repeated paths never reach
                ' the list; the returned id becomes the dictionary key and later the list item's
                ' Tag.
                _id = RegisterFile(file, "")
                If _id > -1 Then
                    newFiles.Add(_id, file)
                End If

            Next

            Call AddFilesToList(newFiles)

            StatusProgressBar.Value = 0
            Call ShowStatus(Helpers.StringLookup.UnpackString("", 1608678793))
            Call SetBusyState(False)
        End If
    End Sub

    ''' <summary>
    ''' Builds one ListViewItem per registered file, creating list groups on demand by directory or
    ''' decoder name, then adds all items with one AddRange and updates the counts and the buttons
    ''' that need files. groupKeys and fileListView.Groups grow together, so a position in groupKeys
    ''' is the same position in Groups. groupCount starts at the last existing index, so a new group
    ''' gets the next one.
    ''' </summary>
    Private Sub AddFilesToList(ByVal newFiles As Generic.Dictionary(Of Int32, IO.FileInfo))
        Dim itemIndex As Int32, total As Int32
        isFileListDirty = True

        Dim groupCount As Int32 = groupKeys.Count - 1
        Dim foundIndex As Int32 = -1
        Dim groupIndex As Int32 = -1
        itemIndex = -1
        Dim doEventsCount As Int32 = 0
        Dim items(newFiles.Count - 1) As ListViewItem
        ' The bar's current value is taken as the part the caller already used. After AddFiles
        ' leaves it at 50, progressSpan is 50 and progressBase is 50, so this loop moves it from
        ' 50 to 100; at 0 the span is the full 0 to 100.
        Dim progressSpan As Int32 = StatusProgressBar.Value

        If progressSpan = 0 Then
            progressSpan = 100
        End If

        Dim progressBase As Int32 = 100 - progressSpan
        Dim processed As Int32 = 0
        total = newFiles.Count
        Dim progressCount As Int32 = 0

        Call ShowStatus("Ordering Files...")

        For Each pair As Generic.KeyValuePair(Of Int32, IO.FileInfo) In newFiles
            processed += 1
            itemIndex += 1

            Dim file As IO.FileInfo = pair.Value

            doEventsCount += 1
            If doEventsCount = 150 Then
                doEventsCount = 0
                Application.DoEvents()
            End If

            ' When GroupBy is None neither case runs, groupIndex stays -1, and the item is left
            ' ungrouped below.
            Select Case AppState.FileListSettings.GroupBy

                Case FileGroupMode.Directory
                    ' IndexOf compares the directory path as a string, so items from a directory
                    ' already seen reuse its group.
                    foundIndex = groupKeys.IndexOf(file.DirectoryName)
                    If foundIndex < 0 Then
                        groupKeys.Add(file.DirectoryName)
                        groupCount += 1
                        groupIndex = groupCount

                        ' The group's name is its index as text, and its header, copied into Tag,
                        ' is the directory path.
                        Dim group As New ListViewGroup(groupIndex.ToString(), file.DirectoryName)
                        group.Tag = group.Header
                        fileListView.Groups.Add(group)
                    Else
                        groupIndex = foundIndex
                    End If

                Case FileGroupMode.Format
                    ' Files are grouped by the name of the decoder chosen for their extension, so
                    ' different extensions handled by one decoder share a group whose header also
                    ' lists that decoder's extensions.
                    Dim decoder As Formats.DecoderInfo = CodecRegistry.GetDecoder(file.Extension)
                    foundIndex = groupKeys.IndexOf(decoder.Name)
                    If foundIndex >= 0 Then
                        groupIndex = foundIndex
                    Else
                        groupKeys.Add(decoder.Name)
                        groupCount += 1
                        groupIndex = groupCount

                        Dim group As New ListViewGroup(groupIndex.ToString(), decoder.Name & Helpers.StringLookup.UnpackString("", 166979339) & Replace(decoder.Extensions, Helpers.StringLookup.UnpackString("", 1745818878), Helpers.StringLookup.UnpackString("", 897075298)) & Helpers.StringLookup.UnpackString("", 510339137))
                        group.Tag = group.Header
                        fileListView.Groups.Add(group)
                    End If

            End Select

            Dim item As New ListViewItem()

            With item
                ' Tag holds the file id, the key into AppState.Files and NamesById; Name is built
                ' from the same id.
                .Tag = pair.Key
                .Name = Helpers.StringLookup.UnpackString("", 863167922) & CStr(pair.Key)
                .Text = ""
                .SubItems.Add(file.FullName)
                ' Length / 1024 is a floating division and CInt rounds halves to even: 1536 bytes
                ' gives 1.5 and shows as 2, and 2560 bytes gives 2.5 and also shows as 2.
                .SubItems.Add(Format(CInt(file.Length / 1024), Helpers.StringLookup.UnpackString("", 1818763373)) & Helpers.StringLookup.UnpackString("", 1364269063))

                If AppState.FileListSettings.GroupBy <> FileGroupMode.None Then
                    ' groupIndex was set in this same iteration by whichever grouping case ran.
                    .Group = fileListView.Groups(groupIndex)
                End If
            End With

            items(itemIndex) = item

            progressCount += 1
            If progressCount = 80 Then
                progressCount = 0
                ' Example: with base 50, span 50 and 160 items, the update at item 80 sets the bar
                ' to 50 + 80 * 50 / 160 = 75.
                StatusProgressBar.Value = CInt(progressBase + (processed * progressSpan) / total)
            End If

        Next

        ' items is full at this point because itemIndex advanced once per entry of newFiles; an
        ' empty newFiles gives a zero-length array.
        fileListView.Items.AddRange(items)
        StatusProgressBar.Value = 0

        Call UpdateFileCount(AppState.Files.Count)
        Call ShowStatus(Helpers.StringLookup.UnpackString("", 492447813))

        ' These depend on the total in AppState.Files, not on how many files this call added, so a
        ' call that added only repeated paths still leaves them enabled when earlier files exist.
        TwelfthButton.Enabled = AppState.Files.Count > 0
        btnExport.Enabled = TwelfthButton.Enabled
        ClearListButton.Enabled = TwelfthButton.Enabled

        Call UpdateMenuStates()

    End Sub

#End Region

#Region "Queuer"

    ''' <summary>
    ''' Registers the files in addedFiles the same way AddFiles does, moving the bar over 0 to 50 in
    ''' steps of 100 files, then hands the new ones to AddFilesToList. ApplyButton stays disabled
    ''' for the whole run, including the DoEvents calls every 250 files.
    ''' </summary>
    Private Sub AddPendingFiles()

        ApplyButton.Enabled = False

        Dim newFiles As New Generic.Dictionary(Of Int32, IO.FileInfo)

        Dim doEventsCount As Int32 = 0
        Dim progressCount As Int32 = 0, processed As Int32 = 0
        Dim total As Int32 = addedFiles.Count

        Call ShowStatus(Helpers.StringLookup.UnpackString("", 1108457823))

        For Each file As IO.FileInfo In addedFiles
            processed += 1

            Dim _id As Int32 = RegisterFile(file, "")

            If _id > -1 Then
                newFiles.Add(_id, file)
            End If

            doEventsCount += 1
            If doEventsCount = 250 Then
                doEventsCount = 0

                Application.DoEvents()
            End If

            progressCount += 1
            If progressCount = 100 Then
                progressCount = 0
                StatusProgressBar.Value = CInt((processed * 50) / total)
            End If

        Next

        Call AddFilesToList(newFiles)

        ApplyButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Gives a file a new id only when its full path is not in AppState.KnownPaths, and otherwise
    ''' returns -1. _lastFileId is incremented first, so ids are consecutive: with _lastFileId at 7,
    ''' the next two new files get 8 and 9. Files, NamesById, FileIds and KnownPaths are all updated
    ''' under that id, which keeps them in step.
    ''' </summary>
    Private Function RegisterFile(ByVal file As IO.FileInfo, _
                        Optional displayName As String = "") As Int32

        Dim _id As Int32

        If Not AppState.KnownPaths.Contains(file.FullName) Then
            _lastFileId += 1

            AppState.Files.Add(_lastFileId, file)
            AppState.NamesById.Add(_lastFileId, displayName)

            AppState.FileIds.Add(_lastFileId)
            AppState.KnownPaths.Add(file.FullName)

            _id = _lastFileId
        Else
            _id = -1
        End If

        Return _id

    End Function

#End Region

#Region "Control"

    Private Sub RefreshControls()
    End Sub

#End Region

#Region "Actions Control"

    ''' <summary>
    ''' Appends an action to actionSequence, the grid and templateList, which are kept index for
    ''' index. It also hooks the action's OptionsChanged event so edits to its options reach
    ''' Action_OptionsChanged. The add2Queue flag goes both into the sequence item and into the
    ''' row's first cell.
    ''' </summary>
    Private Sub AddAction(ByVal action As Actions.IAction, _
                   Optional ByVal add2Queue As Boolean = True)

        Dim layerIndex As Int32
        Dim item As New ActionSequenceItem(action, add2Queue)

        AddHandler item.Action.OptionsChanged, AddressOf Action_OptionsChanged
        actionSequence.Add(item)

        Call AddActionRow(action, -1, add2Queue)

        Call UpdateActionCount(actionSequence.Count)

        ' If the new last action falls inside a layer and editIndex is above the step before that
        ' layer, editIndex is lowered to that step.
        layerIndex = FindEnclosingLayerIndex(actionSequence.Count - 1)
        If layerIndex > -1 AndAlso editIndex > layerIndex - 1 Then
            editIndex = layerIndex - 1
        End If

        ' While isLoading is set, the options page and the preview are left alone, so loading many
        ' actions does not show options or refresh the preview after each one.
        If Not isLoading Then
            Call ShowOptionsPage(action.OptionsPage, action.Name)
            If AppState.PreviewSettings.LivePreview Then
                Call RefreshPreview(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the grid row, its ActionRow wrapper and its tooltip for an action, either appended
    ''' (position -1) or inserted at position. It then selects that row and makes it current through
    ''' actionIndex.
    ''' </summary>
    Private Sub AddActionRow(ByVal action As Actions.IAction, _
                   Optional ByVal position As Integer = -1, _
                   Optional ByVal add2Queue As Boolean = True)

        Dim rowIndex As Int32
        Dim icon As Image
        Dim doc As ActionRow

        If action.DisplayIcon Is Nothing Then
            ' A blank 16 by 16 bitmap fills the icon cell when the action has no icon; a given
            ' icon is scaled to the same size.
            icon = New Bitmap(16, 16)
        Else
            icon = New Bitmap(action.DisplayIcon, New Drawing.Size(16, 16))
        End If

        rowIndex = 0

        If position = -1 Then
            If Not action.HasOptions Then
                ' Cells follow the column order: queued flag, icon, then the action's name or, for
                ' actions with options, their summary.
                ItemsDataGrid.Rows.Add(add2Queue, icon, action.Name)
            Else
                ItemsDataGrid.Rows.Add(add2Queue, icon, action.Options.OptionsSummary)
            End If

            rowIndex = ItemsDataGrid.Rows.Count - 1
        Else
            If Not action.HasOptions Then
                ItemsDataGrid.Rows.Insert(position, add2Queue, icon, action.Name)
            Else
                ItemsDataGrid.Rows.Insert(position, add2Queue, icon, action.Options.OptionsSummary)
            End If

            rowIndex = position
        End If

        ItemsDataGrid.Rows(rowIndex).Selected = True
        actionIndex = rowIndex
        doc = New ActionRow(ItemsDataGrid.Rows(rowIndex))

        If action.HasOptions Then
            HelpTooltip.SetSuperTooltip(doc, New DevComponents.DotNetBar.SuperTooltipInfo(action.Name, "", action.Description & Helpers.StringLookup.UnpackString("", 471472516) & action.Options.OptionsSummary, action.DisplayIcon, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        Else
            HelpTooltip.SetSuperTooltip(doc, New DevComponents.DotNetBar.SuperTooltipInfo(action.Name, "", action.Description, action.DisplayIcon, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
        End If

        ' templateList gets the same index as the grid row, so templateList(i) wraps grid row i;
        ' appending gives Rows.Count - 1, which equals templateList.Count while the two are in
        ' step.
        templateList.Insert(rowIndex, doc)

        Call RefreshRowDisplay(rowIndex, -2, True)

        If Not isLoading Then
            Call UpdateToolbarState()
        End If

    End Sub

    ''' <summary>
    ''' Removes the action at index from actionSequence, templateList and, unless removeRow is
    ''' False, the grid, and sets editIndex by where the action sat relative to layers. The handler
    ''' comes off before the item, so the removed action no longer calls Action_OptionsChanged.
    ''' </summary>
    Private Sub RemoveAction(ByVal index As Int32, _
        Optional ByVal removeRow As Boolean = True)

        Dim skipped As Int32, childCount As Int32, layerIndex As Int32, i As Int32, rowIdx As Int32
        Dim layerSize As Int32 = 0

        ' When the removed action is a layer, its child count is kept for the row redraw below,
        ' and editIndex goes to the step before it.
        If TypeOf actionSequence(index).Action Is Actions.Layers.Layer Then
            layerSize = CType(CType(actionSequence(index).Action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount
            editIndex = index - 1
            _layerCount -= 1
        Else
            skipped = 0
            childCount = 0
            layerIndex = -1

            ' The loop walks back to the nearest preceding layer, and the action is one of its
            ' children when index is at most layerIndex + childCount. Example: a layer at 2 with 3
            ' children covers 3 to 5, so removing 4 sets editIndex to 1 and removing 6 sets it to
            ' 5. With no layer before it, layerIndex is -1 and editIndex is index - 1.
            For i = index - 1 To 0 Step -1
                If TypeOf actionSequence(i).Action Is Actions.Layers.Layer Then
                    layerIndex = i
                    childCount = CType(CType(actionSequence(i).Action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount
                    Exit For
                End If

                skipped += 1
            Next

            If index <= layerIndex + childCount Then
                editIndex = layerIndex - 1
            Else
                editIndex = index - 1
            End If
        End If

        RemoveHandler actionSequence(index).Action.OptionsChanged, AddressOf Action_OptionsChanged
        actionSequence.Remove(actionSequence(index))
        templateList.Remove(templateList(index))

        If removeRow Then
            ItemsDataGrid.Rows.Remove(ItemsDataGrid.Rows(index))
        End If

        If layerSize > 0 Then
            ' Rows from index to index + layerSize, clamped to the last row, are redrawn because
            ' the rows after the removed layer now sit one place higher.
            For rowIdx = Math.Min(Math.Max(index, 0), actionSequence.Count - 1) To Math.Min(index + layerSize, actionSequence.Count - 1)
                Call RefreshRowDisplay(rowIdx, -2, True)
            Next
        ElseIf index >= 0 AndAlso index < actionSequence.Count Then
            Call RefreshRowDisplay(index, -2, True)
        End If

        Call UpdateActionCount(actionSequence.Count)

        ' GetSelectedAction returns Nothing for an empty sequence; reading OptionsPage on Nothing
        ' throws, and the Catch then shows an empty options page.
        Try
            Dim current As Actions.IAction = GetSelectedAction()
            Call ShowOptionsPage(current.OptionsPage, current.Name)
        Catch
            Call ShowOptionsPage(Nothing, "")
        End Try

        If actionIndex > -1 AndAlso actionIndex < ItemsDataGrid.Rows.Count Then
            ItemsDataGrid.Rows(actionIndex).Selected = True
        End If

        Call UpdateToolbarState()

        If AppState.PreviewSettings.LivePreview Then
            Call RefreshPreview(False)
        End If

    End Sub

    ''' <summary>
    ''' Clears the sequence, templateList and grid together and resets editIndex to -1 and the layer
    ''' count to 0. The handlers come off first, while the items can still be reached through
    ''' actionSequence.
    ''' </summary>
    Private Sub ClearActions()
        editIndex = -1
        _layerCount = 0

        For Each item As ActionSequenceItem In actionSequence
            RemoveHandler item.Action.OptionsChanged, AddressOf Action_OptionsChanged
        Next

        actionSequence.Clear()
        templateList.Clear()
        ItemsDataGrid.Rows.Clear()

        Call UpdateActionCount(actionSequence.Count)
        Call ShowOptionsPage(Nothing, "")

        If Not isLoading Then
            Call UpdateToolbarState()
            If AppState.PreviewSettings.LivePreview Then
                Call RefreshPreview(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the action at actionIndex, or Nothing when the sequence is empty. An actionIndex
    ''' past the end is pulled back to the last action, which also changes actionIndex: with 3
    ''' actions and actionIndex 5, it becomes 2.
    ''' </summary>
    Private Function GetSelectedAction() As Actions.IAction
        If actionSequence.Count = 0 Then
            Return Nothing
        ElseIf actionSequence.Count - 1 >= actionIndex Then
            Return actionSequence(actionIndex).Action
        ElseIf actionSequence.Count > 0 Then
            actionIndex = actionSequence.Count - 1
            Return actionSequence(actionSequence.Count - 1).Action
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Runs when the options of any hooked action change, but treats actionIndex as the changed
    ''' action, so it relies on the edited action being the selected one. editIndex follows the same
    ''' layer rule as RemoveAction: a layer's own change gives actionIndex - 1, and a child's change
    ''' gives the step before its layer. The row is then redrawn so the options summary shown in the
    ''' grid is current.
    ''' </summary>
    Private Sub Action_OptionsChanged()
        Dim skipped As Int32, childCount As Int32, layerIndex As Int32, i As Int32

        If TypeOf actionSequence(actionIndex).Action Is Actions.Layers.Layer Then
            editIndex = actionIndex - 1
        Else
            skipped = 0
            childCount = 0
            layerIndex = -1

            For i = actionIndex - 1 To 0 Step -1
                If TypeOf actionSequence(i).Action Is Actions.Layers.Layer Then
                    layerIndex = i
                    childCount = CType(CType(actionSequence(i).Action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount
                    Exit For
                End If

                skipped += 1
            Next

            If actionIndex > layerIndex + childCount Then
                editIndex = actionIndex - 1
            Else
                editIndex = layerIndex - 1
            End If
        End If

        If AppState.PreviewSettings.LivePreview Then
            Call RefreshPreview(True)
        End If

        If actionIndex > -1 Then
            Call RefreshRowDisplay(actionIndex, -2, True)
        End If
    End Sub

#End Region

End Class
End Namespace
