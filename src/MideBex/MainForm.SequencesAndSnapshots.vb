Imports System.Xml.Serialization
Imports System.IO
Imports Actions
Imports System.Reflection
Imports GUIControls.ImageView
Imports DevComponents.DotNetBar

Namespace MideBex
Partial Public Class MainForm
    Inherits Office2007RibbonForm

#Region "Fields"

    Friend WithEvents _ribApd_Collection As RibbonBar
    Friend WithEvents _panImage As ExpandablePanel
    Friend WithEvents _colImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents _gpFltGallery As GalleryContainer
    Friend WithEvents _pmOther As ButtonItem
    Friend WithEvents _ilDescrExpanded As ExpandablePanel
#End Region

#Region "Галерея эффектов"
    ''' <summary>
    ''' Adds a gallery button for a saved sequence and creates its group on first use. groupNames
    ''' and GalleryGroups are appended together, so a name's position in groupNames is also its
    ''' group's position. The button's Tag holds index, which later calls use to look up
    ''' pageSettings and to find the button again.
    ''' </summary>
    Private Sub AddSavedSequenceItem(ByVal item As SavedSequence, ByVal index As Integer)
        Dim irIndex As Integer
        If Not groupNames.Contains(item.GroupName) Then
            groupNames.Add(item.GroupName)
            irIndex = groupNames.Count - 1
            Dim irGroup As New GalleryGroup
            irGroup.Text = item.GroupName
            irGroup.Name = String.Intern(Helpers.StringLookup.UnpackString("", 474830505)) + CStr(irIndex)
            _gpFltGallery.GalleryGroups.Add(irGroup)
        Else
            irIndex = groupNames.IndexOf(item.GroupName)
        End If

        Dim irBtn As New ButtonItem
        With irBtn
            .Name = String.Intern(Helpers.StringLookup.UnpackString("", 1009125554)) + CStr(index)
        End With
        Dim irText As String = item.Title
        ' Titles over 15 characters are cut to 12 plus a suffix; a 20-character title shows its
        ' first 12. The tooltip still shows the full title.
        If item.Title.Length > 15 Then
            irText = Strings.Left(item.Title, 12) + String.Intern(Helpers.StringLookup.UnpackString("", 697965029))
        End If
        With irBtn
            .Text = irText
            .Image = item.Thumbnail
            .ImagePosition = eImagePosition.Top
        End With
        With irBtn
            .ButtonStyle = eButtonStyle.ImageAndText
            .Tag = index
            .Size = New Size(75, 68)
            .FixedSize = New Size(75, 68)
        End With
        HelpTooltip.SetSuperTooltip(irBtn, New SuperTooltipInfo(item.Title, _
                                                                String.Intern(Helpers.StringLookup.UnpackString("", 1438053274)), String.Intern(Helpers.StringLookup.UnpackString("", 2036186894)) + item.ActionNames, _
                                                                item.Thumbnail, _
                                                                My.Resources.info_off32, _
                                                                eTooltipColor.System))

        ' Removed again in DeleteSavedSequence when the button is taken out.
        AddHandler irBtn.MouseDown, AddressOf OnGalleryItemMouseDown
        _gpFltGallery.SubItems.Add(irBtn)
        _gpFltGallery.SetGalleryGroup(irBtn, _gpFltGallery.GalleryGroups(irIndex))
    End Sub

    ''' <summary>
    ''' Optionally deletes the sequence's three files, then removes its button and its pageSettings
    ''' entry. File.Delete does not treat a missing file as an error. The group stays in the gallery
    ''' even when its last button is removed.
    ''' </summary>
    Private Sub DeleteSavedSequence(ByVal index As Integer, Optional ByVal deleteFiles As Boolean = True)
        Dim iItem As SavedSequence = pageSettings(index)
        If deleteFiles Then
            File.Delete(iItem.FilePath)
            File.Delete(iItem.ImagePath)
            File.Delete(iItem.ThumbnailPath)
        End If
        For Each irItem As BaseItem In _gpFltGallery.SubItems
            If TypeOf irItem Is ButtonItem Then
                ' Exit For is needed because SubItems is changed during the For Each; only the
                ' first matching button is removed.
                If CType(irItem, ButtonItem).Tag = index Then
                    RemoveHandler CType(irItem, ButtonItem).MouseDown, AddressOf OnGalleryItemMouseDown
                    _gpFltGallery.SetGalleryGroup(irItem, Nothing)
                    _gpFltGallery.SubItems.Remove(irItem)
                    Exit For
                End If
            End If
        Next
        _gpFltGallery.Refresh()
        pageSettings.Remove(index)
    End Sub
#End Region

#Region "Сериализация"
    ''' <summary>
    ''' Joins every action name with a separator after each one, then drops the last 4 characters.
    ''' For an empty list the length becomes -4 and Strings.Left throws an ArgumentException.
    ''' </summary>
    Private Function BuildActionNames(ByVal items As List(Of SerializableActionSequenceItem)) As String
        Dim irResult As String = ""
        For Each iAction As SerializableActionSequenceItem In items
            irResult &= iAction.ActionName + String.Intern(Helpers.StringLookup.UnpackString("", 585175378))
        Next
        Return Strings.Left(irResult, irResult.Length - 4)
    End Function
#End Region

#Region "Панель"
    ''' <summary>
    ''' Left click loads the sequence, and holding Ctrl appends it to the current actions instead of
    ''' replacing them. Right click stores the item in contextItemId and opens the context menu at
    ''' the click point, converted to screen coordinates. Other buttons are ignored.
    ''' </summary>
    Private Sub OnGalleryItemMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim irIndex As Integer = CInt(CType(sender, ButtonItem).Tag)
            LoadSavedSequence(irIndex, Not My.Computer.Keyboard.CtrlKeyDown)
            Exit Sub
        End If
        If e.Button <> MouseButtons.Right Then Exit Sub

        Dim irItem As ButtonItem = CType(sender, ButtonItem)
        contextItemId = CInt(irItem.Tag)
        _pmOther.Popup(_ribApd_Collection.PointToScreen(e.Location))
    End Sub

    Private Sub OnDeleteSequenceClick(ByVal sender As Object, ByVal e As EventArgs) Handles _btnDeleteSequence.Click
        ' A contextItemId of -1 means no gallery item has been right-clicked.
        If contextItemId > -1 Then
            DeleteSavedSequence(contextItemId)
        End If
    End Sub

    Private Sub OnLoadClick(ByVal sender As Object, ByVal e As EventArgs) Handles _btnLoadSequence.Click
        If contextItemId > -1 Then
            LoadSavedSequence(contextItemId)
        End If
    End Sub

    Private Sub OnPreviewClick(ByVal sender As Object, ByVal e As EventArgs) Handles _btnPreviewSequence.Click
        If contextItemId > -1 Then
            LoadSavedSequence(contextItemId, False)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the action list from a saved sequence's XML data. Live preview is off and isLoading
    ''' is set while actions are added; both are restored on success and in the Catch. With
    ''' clearFirst False the loaded actions are appended. On any failure the user is shown the error
    ''' and asked Yes/No, and Yes deletes the sequence and its files.
    ''' </summary>
    Private Sub LoadSavedSequence(ByVal index As Integer, Optional ByVal clearFirst As Boolean = True)
        Dim livePreview As Boolean = AppState.PreviewSettings.LivePreview
        Dim irMemStream As MemoryStream
        Try
            AppState.PreviewSettings.LivePreview = False

            Dim irSeq As List(Of ActionSequenceItem)
            Dim irList As List(Of SerializableActionSequenceItem)

            isLoading = True

            Dim irSer As New XmlSerializer(GetType(List(Of SerializableActionSequenceItem)), String.Intern(Helpers.StringLookup.UnpackString("", 2059519991)))

            irMemStream = New MemoryStream(pageSettings(index).SequenceData)
            irList = CType(irSer.Deserialize(irMemStream), List(Of SerializableActionSequenceItem))
            irMemStream.Close()

            irSeq = CreateActionItems(irList)
            editIndex = -1
            If clearFirst Then
                ClearActions()
            End If
            For irCounter As Integer = 0 To irSeq.Count - 1
                AddAction(irSeq(irCounter).Action, irSeq(irCounter).InUse)
            Next
            isLoading = False

            UpdateToolbarState()
            Dim irFilter As IAction = GetSelectedAction()
            ShowOptionsPage(irFilter.OptionsPage, irFilter.Name)

            RefreshPreview(False)
            AppState.PreviewSettings.LivePreview = livePreview

        Catch irEx As Exception
            Dim sMessage As String = irEx.Message
            Dim innerMessage As String = ""
            If irEx.InnerException IsNot Nothing Then
                innerMessage = String.Intern(Helpers.StringLookup.UnpackString("", 2111727378)) + irEx.InnerException.Message
            End If
            ' The stream is still Nothing if the failure came before it was created.
            If irMemStream IsNot Nothing Then irMemStream.Close()
            isLoading = False
            AppState.PreviewSettings.LivePreview = livePreview

            Dim irItem As SavedSequence = pageSettings(index)
            Dim irMsgArray(7) As String
            irMsgArray(0) = String.Intern(Helpers.StringLookup.UnpackString("", 1491073567))
            irMsgArray(1) = irItem.Title
            irMsgArray(2) = String.Intern(Helpers.StringLookup.UnpackString("", 1156563704))
            irMsgArray(3) = sMessage
            irMsgArray(4) = innerMessage
            irMsgArray(5) = String.Intern(Helpers.StringLookup.UnpackString("", 836534625))
            irMsgArray(6) = irItem.Title
            irMsgArray(7) = String.Intern(Helpers.StringLookup.UnpackString("", 1055576722))

            If MessageBox.Show(String.Concat(irMsgArray), String.Intern(Helpers.StringLookup.UnpackString("", 325854478)), MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                DeleteSavedSequence(index)
            End If
        End Try
    End Sub

    Private Function CreateActionItems(ByVal items As List(Of SerializableActionSequenceItem)) As List(Of ActionSequenceItem)
        Dim irResult As New List(Of ActionSequenceItem)
        Dim irCounter As Integer = 0
        For irCounter = 0 To items.Count - 1
            Dim irFilter As IAction
            ' Assembly.GetType returns Nothing for an unknown type name, so a stored type that no
            ' longer resolves fails on the next line. Inside LoadSavedSequence that failure lands
            ' in its Catch.
            Dim irFilterType As Type = ImageHelpers.FindAssembly(items(irCounter).ActionAssembly).GetType(items(irCounter).ActionType)
            irFilter = irFilterType.InvokeMember(String.Intern(Helpers.StringLookup.UnpackString("", 1579343167)), BindingFlags.CreateInstance, Nothing, irFilter, Nothing)
            irFilter.Options = items(irCounter).ActionOptions
            irResult.Add(New ActionSequenceItem(irFilter, items(irCounter).InUse))
        Next
        Return irResult
    End Function

    ''' <summary>
    ''' Same rebuild as CreateActionItems but adds straight into the editor after always clearing
    ''' it. Exceptions are not caught here and go to the caller.
    ''' </summary>
    Private Sub RestoreActionSequence(ByVal items As List(Of SerializableActionSequenceItem))
        Dim irFilter As IAction
        ClearActions()
        Dim irCounter As Integer = 0
        While irCounter <= items.Count - 1
            Dim irFilterType As Type = ImageHelpers.FindAssembly(items(irCounter).ActionAssembly).GetType(items(irCounter).ActionType)
            irFilter = irFilterType.InvokeMember(String.Intern(Helpers.StringLookup.UnpackString("", 1765728002)), BindingFlags.CreateInstance, Nothing, irFilter, Nothing)
            irFilter.Options = items(irCounter).ActionOptions
            AddAction(irFilter, items(irCounter).InUse)
            irCounter += 1
        End While
    End Sub

    ''' <summary>
    ''' Inverse of CreateActionItems. It stores the type and assembly full names so the action can
    ''' be recreated by reflection, along with its name, in-use flag and options.
    ''' </summary>
    Private Function ToSerializableItems(ByVal items As List(Of ActionSequenceItem)) As List(Of SerializableActionSequenceItem)
        Dim irResult As New List(Of SerializableActionSequenceItem)
        Dim irCounter As Integer = 0
        While irCounter <= items.Count - 1
            Dim irTmpAction As ActionSequenceItem = items(irCounter)

            Dim irTmpSerAction As New SerializableActionSequenceItem
            With irTmpSerAction
                .InUse = irTmpAction.InUse
                Dim irActionType As Type = irTmpAction.Action.GetType
                .ActionType = irActionType.FullName
                .ActionName = irTmpAction.Action.Name
                .ActionAssembly = irActionType.Assembly.FullName
                .ActionOptions = irTmpAction.Action.Options
            End With
            irResult.Add(irTmpSerAction)
            irCounter += 1
        End While
        Return irResult
    End Function
#End Region

#Region "Панель слоёв"
    Private Sub OnSaveClick(ByVal sender As Object, ByVal e As EventArgs) Handles _btnSaveSnapshot.Click
        CreateSnapshot()
    End Sub

    ''' <summary>
    ''' Checks only the button whose Tag equals index. SyncOrigin is set only when the snapshot and
    ''' the left image are the same size. With SyncView on, zoom is always copied, but the origin
    ''' only for same-size images.
    ''' </summary>
    Private Sub ShowSnapshot(ByVal index As Integer)
        selectedSnapshotIndex = index
        For Each irItem As BaseItem In SnapshotPanel.Items
            With CType(irItem, ButtonItem)
                If CInt(.Tag) = index Then
                    .Checked = True
                Else
                    .Checked = False
                End If
            End With
        Next

        Dim irImg As Image = itemStates(index).Image
        If irImg.Size = LeftImageView.Image.Size Then
            AppState.PreviewSettings.SyncOrigin = True
        Else
            AppState.PreviewSettings.SyncOrigin = False
        End If
        RightImageView.Image = irImg

        If AppState.PreviewSettings.SyncView Then
            If AppState.PreviewSettings.SyncOrigin Then
                RightImageView.Origin = LeftImageView.Origin
            End If
            RightImageView.ZoomFactor = LeftImageView.ZoomFactor
        End If

        _panImage.TitleText = String.Intern(Helpers.StringLookup.UnpackString("", 1134943863)) + itemStates(index).Title + String.Intern(Helpers.StringLookup.UnpackString("", 572139336))
    End Sub

    ''' <summary>
    ''' Key 1 is reserved for the original image. Resetting columnIndex to 1 makes the next
    ''' CreateSnapshot use key 2, and an existing key 1 entry is replaced.
    ''' </summary>
    Private Sub AddOriginalSnapshot()
        selectedSnapshotIndex = 1 : columnIndex = 1
        Dim irImg As Image = CType(currentImage.Clone, Image)
        Dim irTmp As New SnapshotEntry(irImg, String.Intern(Helpers.StringLookup.UnpackString("", 1197549859)), CreateThumbnail(irImg), _
                                       String.Intern(Helpers.StringLookup.UnpackString("", 201110392)))
        If itemStates.ContainsKey(1) Then
            itemStates.Remove(1)
        End If
        itemStates.Add(1, irTmp)

        AddThumbnailButtons(1, True)
        _panImage.TitleText = String.Intern(Helpers.StringLookup.UnpackString("", 1214019777))
        UpdateSnapshotButtons()
    End Sub

    ''' <summary>
    ''' Rebuilds the action list from the snapshot's stored sequence with the same preview and
    ''' isLoading suppression as LoadSavedSequence, but without its error handling.
    ''' </summary>
    Private Sub RevertToSnapshot(ByVal index As Integer)
        Dim livePreview As Boolean = AppState.PreviewSettings.LivePreview
        AppState.PreviewSettings.LivePreview = False
        isLoading = True
        editIndex = -1
        ClearActions()

        Dim irSeq As List(Of ActionSequenceItem) = itemStates(index).Sequence
        Dim irCounter As Integer = 0
        For irCounter = 0 To irSeq.Count - 1
            AddAction(irSeq(irCounter).Action, irSeq(irCounter).InUse)
        Next

        isLoading = False
        UpdateToolbarState()

        Dim irFilter As IAction = GetSelectedAction()
        ShowOptionsPage(irFilter.OptionsPage, irFilter.Name)

        RefreshPreview(False)
        AppState.PreviewSettings.LivePreview = livePreview
    End Sub

    ''' <summary>
    ''' Captures a clone of the left view under the next key. The visible number is columnIndex - 1,
    ''' so the first snapshot after the original has key 2 and label 1.
    ''' </summary>
    Private Sub CreateSnapshot()
        Dim irImg As Image = CType(LeftImageView.Image.Clone, Image)
        columnIndex += 1
        Dim irTmp As New SnapshotEntry(irImg, String.Intern(Helpers.StringLookup.UnpackString("", 1669716085)), CreateThumbnail(irImg), String.Intern(Helpers.StringLookup.UnpackString("", 1881435086)) + CStr(columnIndex - 1))
        If itemStates.ContainsKey(columnIndex) Then
            itemStates.Remove(columnIndex)
        End If
        itemStates.Add(columnIndex, irTmp)

        AddThumbnailButtons(columnIndex, False)
        UpdateSnapshotButtons()
        _ilDescrExpanded.Expanded = True
    End Sub

    Private Sub UpdateSnapshotButtons()
        ' Delete stays disabled while only the original exists or while the original (key 1 or
        ' less) is selected.
        DeleteSnapshotButton.Enabled = If(itemStates.Count <= 1 OrElse selectedSnapshotIndex <= 1, False, True)
    End Sub

    ''' <summary>
    ''' With removeEntry False only the button is removed and the caller must remove the dictionary
    ''' entry, which ClearSnapshots needs while enumerating. If the shown snapshot is removed and it
    ''' is not the original, the view falls back to key 1.
    ''' </summary>
    Private Sub RemoveSnapshot(ByVal index As Integer, Optional ByVal removeEntry As Boolean = True, Optional ByVal updateView As Boolean = True)
        If itemStates.ContainsKey(index) Then
            RemoveThumbnailButton(index)
            If removeEntry Then
                itemStates.Remove(index)
            End If
            If updateView Then
                If index = selectedSnapshotIndex AndAlso index <> 1 Then
                    ShowSnapshot(1)
                End If
            End If
        End If
        UpdateSnapshotButtons()
    End Sub

    Private Function CreateThumbnail(ByVal image As Image) As Image
        Return ImageHelpers.ResizeImage(image, 85, 85, False)
    End Function

    Private Sub OnSnapshotItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ShowSnapshot(CInt(CType(sender, ButtonItem).Tag))
        UpdateSnapshotButtons()
    End Sub

    ''' <summary>
    ''' Keys are collected during the loop and removed afterwards, because removing from a
    ''' Dictionary inside For Each throws an InvalidOperationException. The original (key 1) is kept
    ''' unless includeOriginal is True.
    ''' </summary>
    Private Sub ClearSnapshots(Optional ByVal includeOriginal As Boolean = False)
        Dim irKeys As New List(Of Integer)
        For Each irPair As KeyValuePair(Of Integer, SnapshotEntry) In itemStates
            If irPair.Key > 1 OrElse (irPair.Key = 1 AndAlso includeOriginal) Then
                RemoveSnapshot(irPair.Key, False, False)
                irKeys.Add(irPair.Key)
            End If
        Next
        For irCounter As Integer = 0 To irKeys.Count - 1
            itemStates.Remove(irKeys(irCounter))
        Next
    End Sub
#End Region

End Class
End Namespace
