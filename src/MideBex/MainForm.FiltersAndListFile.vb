Imports System.IO
Imports System.Runtime.InteropServices

Namespace MideBex

	Partial Public Class MainForm
		Inherits DevComponents.DotNetBar.Office2007RibbonForm

		''' <summary>
		''' Handles changing of height comparer dropdown value
		''' </summary>
		Private Sub OnHeightComparerChanged(sender As Object, e As EventArgs)
			' While saved settings are being put back into the controls, this handler leaves the
			' search options alone. That way the values being restored are not written straight
			' back halfway through the load.
			If _loadingSettings Then Exit Sub
			' The dropdown's position is stored directly as the comparer. The item order in the
			' combo must therefore line up with the numbering CompareBy switches on; reordering
			' the items changes what every saved comparer means.
			AppState.SearchOptions.HeightComparer = CType(HeightComparerComboBox.SelectedIndex, ImageKind)
		End Sub

		''' <summary>
		''' Handles changing of width comparer dropdown value
		''' </summary>
		Private Sub OnWidthComparerChanged(sender As Object, e As EventArgs)
			If _loadingSettings Then Exit Sub
			' The index-as-comparer rule from the height dropdown applies here too.
			AppState.SearchOptions.WidthComparer = CType(WidthComparerComboBox.SelectedIndex, ImageKind)
		End Sub

		''' <summary>
		''' Handles changing of resolution comparer dropdown value
		''' </summary>
		Private Sub OnResolutionComparerChanged(sender As Object, e As EventArgs)
			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.ResolutionComparer = CType(ResolutionComparerComboBox.SelectedIndex, ImageKind)
		End Sub

		''' <summary>
		''' Handles changing height value
		''' </summary>
		Private Sub OnHeightValueChanged(sender As Object, e As EventArgs) Handles HeightInput.ValueChanged
			If _loadingSettings Then Exit Sub
			' The number is copied as is. MatchesSearch compares it with the decoded image's
			' height only while the height checkbox flag is on.
			AppState.SearchOptions.HeightValue = HeightInput.Value
		End Sub

		''' <summary>
		''' Handles changing width value
		''' </summary>
		Private Sub OnWidthValueChanged(sender As Object, e As EventArgs) Handles WidthInput.ValueChanged
			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.WidthValue = WidthInput.Value
		End Sub

		''' <summary>
		''' Handles changing of resolution value
		''' </summary>
		Private Sub OnResolutionValueChanged(sender As Object, e As EventArgs) Handles ResolutionInput.ValueChanged
			If _loadingSettings Then Exit Sub
			' MatchesSearch compares this value with the image's horizontal resolution only.
			AppState.SearchOptions.ResolutionValue = ResolutionInput.Value
		End Sub

		''' <summary>
		''' Handles changing of created date checkbox
		''' </summary>
		Private Sub OnCreatedDateCheckChanged(sender As Object, e As EventArgs) Handles CreatedDateCheckBox.CheckedChanged
			' The inputs are enabled or disabled before the loading guard. Restoring settings
			' through SetCreatedDateChecked therefore still greys out or enables the matching
			' comparer and date picker.
			CreatedDateComparerComboBox.Enabled = CreatedDateCheckBox.Checked
			CreatedDateInput.Enabled = CreatedDateCheckBox.Checked

			If _loadingSettings Then Exit Sub
			' When this flag is False, MatchesSearch skips the created-date test entirely,
			' whatever date and comparer are set.
			AppState.SearchOptions.CreatedDate = CreatedDateCheckBox.Checked
		End Sub

		''' <summary>
		''' Handles changing of modified date checkbox
		''' </summary>
		Private Sub OnModifiedDateCheckChanged(sender As Object, e As EventArgs) Handles ModifiedDateCheckBox.CheckedChanged
			ModifiedDateComparerComboBox.Enabled = ModifiedDateCheckBox.Checked
			ModifiedDateInput.Enabled = ModifiedDateCheckBox.Checked

			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.ModifiedDate = ModifiedDateCheckBox.Checked
		End Sub

		''' <summary>
		''' Handles changing of accessed date checkbox
		''' </summary>
		Private Sub OnAccessedDateCheckChanged(sender As Object, e As EventArgs)
			AccessedDateComparerComboBox.Enabled = AccessedDateCheckBox.Checked
			AccessedDateInput.Enabled = AccessedDateCheckBox.Checked

			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.AccessedDate = AccessedDateCheckBox.Checked
		End Sub

		''' <summary>
		''' Handles changing of size checkbox
		''' </summary>
		Private Sub OnSizeCheckChanged(sender As Object, e As EventArgs) Handles SizeCheckBox.CheckedChanged
			' The size filter has three dependent inputs (comparer, quantity and unit), and they
			' are toggled together.
			SizeComparerComboBox.Enabled = SizeCheckBox.Checked
			QuantityInput.Enabled = SizeCheckBox.Checked
			SizeUnitComboBox.Enabled = SizeCheckBox.Checked

			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.Size = SizeCheckBox.Checked
		End Sub

		''' <summary>
		''' Handles changing of height checkbox
		''' </summary>
		Private Sub OnHeightCheckChanged(sender As Object, e As EventArgs) Handles HeightCheckBox.CheckedChanged
			HeightComparerComboBox.Enabled = HeightCheckBox.Checked
			HeightInput.Enabled = HeightCheckBox.Checked

			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.Height = HeightCheckBox.Checked
		End Sub

		''' <summary>
		''' Handles changing of width checkbox
		''' </summary>
		Private Sub OnWidthCheckChanged(sender As Object, e As EventArgs) Handles WidthCheckBox.CheckedChanged
			WidthComparerComboBox.Enabled = WidthCheckBox.Checked
			WidthInput.Enabled = WidthCheckBox.Checked

			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.Width = WidthCheckBox.Checked
		End Sub

		''' <summary>
		''' Handles changing of resolution checkbox
		''' </summary>
		Private Sub OnResolutionCheckChanged(sender As Object, e As EventArgs) Handles ResolutionCheckBox.CheckedChanged
			ResolutionComparerComboBox.Enabled = ResolutionCheckBox.Checked
			ResolutionInput.Enabled = ResolutionCheckBox.Checked

			If _loadingSettings Then Exit Sub
			AppState.SearchOptions.Resolution = ResolutionCheckBox.Checked
		End Sub

		''' <summary>
		''' Update ycreated
		''' </summary>
		Private Sub SetCreatedDateChecked(ycreated As Boolean)
			' Assigning Checked raises CheckedChanged when the value actually changes.
			' OnCreatedDateCheckChanged then runs and keeps the dependent inputs in step.
			CreatedDateCheckBox.Checked = ycreated
		End Sub

		''' <summary>
		''' Update ymodified
		''' </summary>
		Private Sub SetModifiedDateChecked(ymodified As Boolean)
			ModifiedDateCheckBox.Checked = ymodified
		End Sub

		''' <summary>
		''' Update yaccessed
		''' </summary>
		Private Sub SetAccessedDateChecked(yaccessed As Boolean)
			AccessedDateCheckBox.Checked = yaccessed
		End Sub

		''' <summary>
		''' Update ysize
		''' </summary>
		Private Sub SetSizeChecked(ysize As Boolean)
			SizeCheckBox.Checked = ysize
		End Sub

		''' <summary>
		''' Update yheight
		''' </summary>
		Private Sub SetHeightChecked(yheight As Boolean)
			HeightCheckBox.Checked = yheight
		End Sub

		''' <summary>
		''' Update ywidth
		''' </summary>
		Private Sub SetWidthChecked(ywidth As Boolean)
			WidthCheckBox.Checked = ywidth
		End Sub

		''' <summary>
		''' Update yresolution
		''' </summary>
		Private Sub SetResolutionChecked(yresolution As Boolean)
			ResolutionCheckBox.Checked = yresolution
		End Sub

		''' <summary>
		''' Update ycreated
		''' </summary>
		Private Sub SetCreatedDate(ycreatedIndex As Integer, ycreatedValue As Date)
			' The index picks an item by position from the combo's list. An index outside the list
			' throws, so callers must pass a position that exists.
			CreatedDateComparerComboBox.SelectedItem = CreatedDateComparerComboBox.Items(ycreatedIndex)
			CreatedDateInput.Value = ycreatedValue
		End Sub

		''' <summary>
		''' Update ymodified
		''' </summary>
		Private Sub SetModifiedDate(ymodifiedIndex As Integer, ymodifiedValue As Date)
			ModifiedDateComparerComboBox.SelectedItem = ModifiedDateComparerComboBox.Items(ymodifiedIndex)
			ModifiedDateInput.Value = ymodifiedValue
		End Sub

		''' <summary>
		''' Update yaccessed
		''' </summary>
		Private Sub SetAccessedDate(yaccessedIndex As Integer, yaccessedValue As Date)
			AccessedDateComparerComboBox.SelectedItem = AccessedDateComparerComboBox.Items(yaccessedIndex)
			AccessedDateInput.Value = yaccessedValue
		End Sub

		''' <summary>
		''' Update ysize
		''' </summary>
		Private Sub SetSize(ysizeIndex As Integer, ysizeValue As Integer, ysizeindex1 As Integer)
			' Each index picks by position: ysizeIndex picks the comparer and ysizeindex1 picks
			' the unit, while ysizeValue goes into the quantity box.
			SizeComparerComboBox.SelectedItem = SizeComparerComboBox.Items(ysizeIndex)
			QuantityInput.Value = ysizeValue
			SizeUnitComboBox.SelectedItem = SizeUnitComboBox.Items(ysizeindex1)
		End Sub

		''' <summary>
		''' Update yheight
		''' </summary>
		Private Sub SetHeight(yheightIndex As Integer, yheightValue As Integer)
			HeightComparerComboBox.SelectedItem = HeightComparerComboBox.Items(yheightIndex)
			HeightInput.Value = yheightValue
		End Sub

		''' <summary>
		''' Update ywidth
		''' </summary>
		Private Sub SetWidth(ywidthIndex As Integer, ywidthValue As Integer)
			WidthComparerComboBox.SelectedItem = WidthComparerComboBox.Items(ywidthIndex)
			WidthInput.Value = ywidthValue
		End Sub

		''' <summary>
		''' Update yresolution
		''' </summary>
		Private Sub SetResolution(yresolutionIndex As Integer, yresolutionValue As Integer)
			ResolutionComparerComboBox.SelectedItem = ResolutionComparerComboBox.Items(yresolutionIndex)
			ResolutionInput.Value = yresolutionValue
		End Sub

		''' <summary>
		''' Inverts the selection of the files in the list
		''' </summary>
		Private Sub ToggleSelection()
			' The selection handler is detached while every item is flipped, so it does not run
			' once per item. It is reattached afterwards.
			RemoveHandler FileListView.ItemSelectionChanged, AddressOf OnItemSelectionChanged
			For Each lvitem As ListViewItem In FileListView.Items
				lvitem.Selected = Not lvitem.Selected
			Next lvitem
			AddHandler FileListView.ItemSelectionChanged, AddressOf OnItemSelectionChanged
		End Sub

		''' <summary>
		''' Opens the selected images in the default application
		''' </summary>
		Private Sub OpenSelectedFile()
			' Only the first selected item is opened, even when several are selected. Its Tag is
			' the key into AppState.Files.
			If FileListView.SelectedItems.Count > 0 Then
				Dim execInfo As New AppState.ShellExecuteInfo

				With execInfo
					' The native structure must carry its own marshalled size before it is handed
					' to ShellExecuteEx.
					.StructSize = Marshal.SizeOf(execInfo)
					.Verb = X("1EF07E4F")
					.File = AppState.Files(CInt(FileListView.SelectedItems(0).Tag)).FullName
					.Show = 5
					.Mask = 12
				End With

				' Any exception from the call is shown in a message box instead of propagating.
				Try
					Call AppState.ShellExecuteEx(execInfo)
				Catch ex As Exception
					MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				End Try
			End If
		End Sub

		''' <summary>
		''' Copies the selected images to the specified location
		''' </summary>
		Private Sub CopySelectedFiles()
			If FileListView.SelectedItems.Count > 0 Then
				Dim copyresult As DialogResult = _listModel.ShowDialog

				' The body runs at most once because of Exit Do, so the loop only acts as a check
				' that the folder dialog was confirmed.
				Do While copyresult = System.Windows.Forms.DialogResult.OK
					Dim targetlocation As String = _listModel.SelectedPath

					For Each lvitem As ListViewItem In FileListView.SelectedItems
						Dim image As FileInfo = AppState.Files(CInt(lvitem.Tag))
						' Each file keeps its own name in the chosen folder. AllDialogs shows the
						' shell's progress and conflict dialogs, and DoNothing means a user cancel
						' is ignored rather than thrown.
						My.Computer.FileSystem.CopyFile(image.FullName, targetlocation & X("9FAEA845") & image.Name, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
					Next lvitem
					Exit Do
				Loop
			End If
		End Sub

		''' <summary>
		''' Copies the selected images to the clipboard
		''' </summary>
		Private Sub CopySelectedFilesToClipboard()
			Dim copied As New System.Collections.Specialized.StringCollection
			For Each lvitem As ListViewItem In FileListView.SelectedItems
				Dim image As FileInfo = AppState.Files(CInt(lvitem.Tag))
				copied.Add(image.FullName)
			Next lvitem

			' With nothing selected, the clipboard is left as it was.
			If copied.Count > 0 Then
				System.Windows.Forms.Clipboard.SetFileDropList(copied)
			End If
		End Sub

		''' <summary>
		''' Opens a windows explorer window at the location of the selected image
		''' </summary>
		Private Sub OpenContainingFolder()
			If FileListView.SelectedItems.Count > 0 Then
				Dim image As FileInfo = AppState.Files(CInt(FileListView.SelectedItems(0).Tag))
				' Only the first selected file is used. Its directory path is handed to
				' Process.Start, and the shell opens that folder.
				Process.Start(Path.GetDirectoryName(image.FullName))
			End If
		End Sub

		''' <summary>
		''' Selects the given indexes
		''' </summary>
		Private Sub SelectItems(indexes As ListView.SelectedIndexCollection)
			' Each entry is an item position in FileListView. Items are added to the current
			' selection, and nothing is deselected.
			For x As Integer = 0 To indexes.Count - 1
				FileListView.Items(indexes.Item(x)).Selected = True
			Next
		End Sub

		''' <summary>
		''' Shows dialog for loading data file
		''' </summary>
		Private Sub LoadFromChosenFile()
			Dim loadresult As DialogResult = _imageSorter.ShowDialog
			If loadresult = System.Windows.Forms.DialogResult.OK Then
				' The ribbon bar stays disabled for the whole load, so its commands cannot start
				' while LoadFromFile pumps messages with DoEvents.
				RibbonBar2.Enabled = False
				LoadFromFile(_imageSorter.FileName)
				RibbonBar2.Enabled = True
			End If
		End Sub

		''' <summary>
		''' Loads the files list from the given file
		''' </summary>
		Private Sub LoadFromFile(filePath As String)
			' The busy state and the disabled Apply button bracket the load. Both are restored
			' after the Try block, whether reading finished or stopped on an error.
			SetBusyState(True)
			ApplyButton.Enabled = False

			' Loading replaces the list rather than merging with it: all collections and the list
			' view are emptied first.
			Call ClearAll()

			Dim sr As System.IO.StreamReader
			Dim linecount As Integer
			Dim currentline As String
			Dim loadedstring(), imagePath, imageName As String

			Call ShowStatus(X("18F2D23C"))

			' The file is read as UTF-32, the same encoding SaveListToFile writes.
			sr = New System.IO.StreamReader(filePath, System.Text.Encoding.UTF32)

			linecount = 0
			Dim dramount As Integer = 0
			Try
				Do While sr.EndOfStream = False
					linecount += 1
					' Every 300 lines the UI processes pending messages and the progress bar steps
					' by one; for example, after 4,500 lines dramount is 15. From dramount 50
					' onward the bar is no longer updated, so its last value is 49.
					If linecount = 300 Then
						linecount = 0
						dramount += 1
						Application.DoEvents()
						If dramount < 50 Then StatusProgressBar.Value = dramount
					End If
					currentline = sr.ReadLine
					loadedstring = Split(currentline, X("FB6F1F15"))
					' Lines that do not split into at least a path and a name are skipped.
					If loadedstring.Length < 2 Then Continue Do
					imagePath = loadedstring(0)
					imageName = loadedstring(1)
					' Entries whose file no longer exists on disk are dropped without notice.
					If IO.File.Exists(imagePath) Then
						RegisterFile(New IO.FileInfo(imagePath), imageName)
					End If
				Loop
				' Files are first registered one by one, then handed to the list view in a single
				' call once the whole file has been read.
				Call AddFilesToList(AppState.Files)
			Catch
			Finally
				' Any exception while reading ends the loop without a message. The reader is
				' closed here in every case.
				If sr IsNot Nothing Then sr.Close()
			End Try
			ApplyButton.Enabled = True
			SetBusyState(False)
			Call UpdateMenuStates()
		End Sub

		''' <summary>
		''' Saves the files list to a list file
		''' </summary>
		Private Sub SaveListToFile(filePath As String)
			Dim sw As New System.Text.StringBuilder
			' Rows are written in the list view's current order, one path and name per line.
			' Because append is False, WriteAllText replaces an existing file.
			For Each lvitem As ListViewItem In FileListView.Items
				Dim currentindex As Integer = CInt(lvitem.Tag)
				sw.AppendLine(AppState.Files(currentindex).FullName & X("26897777") & AppState.NamesById(currentindex))
			Next lvitem
			My.Computer.FileSystem.WriteAllText(filePath, sw.ToString, False, System.Text.Encoding.UTF32)
		End Sub

		''' <summary>
		''' Select file & save the list
		''' </summary>
		Private Sub ExportListWithDialog()
			Dim saveresult As DialogResult = _primaryItems.ShowDialog

			' As in CopySelectedFiles, Exit Do makes this a single pass taken only when the save
			' dialog was confirmed.
			Do While saveresult = System.Windows.Forms.DialogResult.OK
				Call SaveListToFile(_primaryItems.FileName)
				Exit Do
			Loop
		End Sub

		''' <summary>
		''' Removes image from imagesinfo and views
		''' </summary>
		Private Sub RemoveSelectedItems()
			If FileListView.SelectedItems.Count > 0 Then
				SetBusyState(True)

				For Each lvitem As ListViewItem In FileListView.SelectedItems
					FileListView.Items.Remove(lvitem)
					' The path is read from Files, so this must run before the Files entry for the
					' same Tag is removed below.
					AppState.KnownPaths.Remove(AppState.Files(CInt(lvitem.Tag)).FullName) 'Remove from hashtable

					' Tag is the id shared by Files, NamesById, FileIds and Thumbnails. All four
					' drop it, so no id-keyed entry outlives its list item.
					AppState.Files.Remove(CInt(lvitem.Tag))

					AppState.NamesById.Remove(CInt(lvitem.Tag))
					AppState.FileIds.Remove(CInt(lvitem.Tag))
					AppState.Thumbnails.Remove(CInt(lvitem.Tag))
				Next lvitem

				' The buttons that act on the list stay enabled only while files remain.
				TwelfthButton.Enabled = AppState.Files.Count > 0
				btnExport.Enabled = TwelfthButton.Enabled
				ClearListButton.Enabled = TwelfthButton.Enabled

				SetBusyState(False)
				Call UpdateFileCount(AppState.Files.Count)
				Call UpdateMenuStates()
			End If
		End Sub

		''' <summary>
		''' Clears all loaded files and views
		''' </summary>
		Private Sub ClearAll()
			SetBusyState(True)

			Call ShowStatus(X("CFBA3209"))

			' Every id-keyed collection and the path set are emptied together, so ids from the old
			' list cannot match entries in a new one.
			AppState.Files.Clear()
			AppState.NamesById.Clear()
			AppState.FileIds.Clear()
			AppState.Thumbnails.Clear()
			AppState.KnownPaths.Clear()

			FileListView.Items.Clear()
			FileListView.Groups.Clear()
			' groupKeys and fileCache are view-side caches. Clearing them stops old groups and
			' cached thumbnails from reappearing for a later list.
			groupKeys.Clear()
			fileCache.Clear()

			TwelfthButton.Enabled = False
			btnExport.Enabled = False
			ClearListButton.Enabled = False

			Call UpdateFileCount(0)

			Call ShowStatus(X("CDC07AA9"))

			SetBusyState(False)
		End Sub

		''' <summary>
		''' Shows an edit box for the name of the item
		''' </summary>
		Private Sub BeginLabelEdit(sender As Object, e As LabelEditEventArgs)
			Dim subitem As ListViewItem
			Dim editbox As TextBox

			' The list's own label editor is cancelled. A TextBox laid over the tile is used
			' instead, and it is filled from NamesById rather than from the displayed label.
			e.CancelEdit = True

			editbox = New System.Windows.Forms.TextBox
			' processedCount keeps the index of the item being edited; OnEditorLostFocus reads it
			' to store the new name and redraw that tile.
			processedCount = e.Item
			subitem = FileListView.Items(e.Item)

			Dim thumbnailList_Width As Integer

			With editbox
				.Width = FileListView.TileSize.Width - 5
				thumbnailList_Width = SearchPanel.Width
				' The box sits along the bottom of the tile. X is shifted by SearchPanel's width
				' because the box lives in FilesExpandablePanel, not in the list. For example, a
				' tile at (40, 200) with TileSize height 140, a 20-pixel box, list top 30 and
				' panel width 250 places the box at (291, 345).
				.Location = New Point(subitem.Bounds.Location.X + 1 + thumbnailList_Width, FileListView.Top + subitem.Bounds.Location.Y + FileListView.TileSize.Height - editbox.Height - 5)
				.Visible = True
				.Text = AppState.NamesById(CInt(FileListView.Items(processedCount).Tag))
				.Name = X("20704D19")
			End With
			AddHandler editbox.KeyDown, AddressOf OnEditorKeyDown

			AddHandler editbox.LostFocus, AddressOf OnEditorLostFocus

			FileListView.Dock = DockStyle.Fill
			FilesExpandablePanel.Controls.Add(editbox)
			With editbox
				.BringToFront()
				.Focus()
				.SelectAll()
			End With

			' Leaving isPaused True means that clicking elsewhere also commits the name, just as
			' Enter does.
			isCancelled = True
			isPaused = True
		End Sub

		Private Sub OnEditorKeyDown(sender As Object, e As KeyEventArgs)
			' Enter commits and Escape discards; both end the edit through OnEditorLostFocus.
			' Other keys go to the box as typed text.
			Select Case e.KeyCode
				Case Keys.Enter
					isPaused = True
					OnEditorLostFocus(sender, New EventArgs)
				Case Keys.Escape
					isPaused = False
					OnEditorLostFocus(sender, New EventArgs)
			End Select
		End Sub

		''' <summary>
		''' Handles lost focus of label edit box
		''' </summary>
		Private Sub OnEditorLostFocus(sender As Object, e As EventArgs)
			Dim tbox As TextBox

			isCancelled = False

			tbox = CType(sender, TextBox)

			' Only a commit writes the text back. The item is redrawn so its tile shows the new
			' name.
			If isPaused Then
				' Resetting the flag first means a later LostFocus from the same box does not
				' store the name a second time.
				isPaused = False
				AppState.NamesById(CInt(FileListView.Items(processedCount).Tag)) = tbox.Text
				FileListView.RedrawItems(processedCount, processedCount, False)
			End If

			' The handlers are detached and the box is removed and disposed, so each edit creates
			' and cleans up its own box.
			With tbox
				.Hide()
				RemoveHandler .KeyDown, AddressOf OnEditorKeyDown
				RemoveHandler .LostFocus, AddressOf OnEditorLostFocus
			End With
			FilesExpandablePanel.Controls.Remove(tbox)
			tbox.Dispose()
			tbox = Nothing
			FileListView.Focus()
		End Sub
	End Class
End Namespace
