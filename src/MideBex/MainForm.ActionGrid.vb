Option Strict Off

Imports DevComponents.DotNetBar
Imports System.IO
Imports System.Xml.Serialization
Imports Helpers

Namespace MideBex
    Partial Public Class MainForm
        Inherits Office2007RibbonForm

        ''' <summary>
        ''' Rewrites one row's summary text in column 2 and its hover tooltip, and for a Layer row
        ''' also refreshes the rows around it. A Layer at index L owns the next ActionsCount rows,
        ''' ending early at the next Layer. A layerIndex of -2 means "look up the enclosing layer";
        ''' any other value is used as the parent index directly, so -1 means no parent.
        ''' </summary>
        Private Sub RefreshRowDisplay(ByVal rowIndex As Integer, Optional ByVal layerIndex As Integer = -2, Optional ByVal refreshText As Boolean = True)
            Try
                Dim action As Actions.IAction = actionSequence(rowIndex).Action
                Dim prefix As String
                Dim parentInUse As Boolean = False

                If TypeOf action Is Actions.Layers.Layer Then
                    ' Refreshes each row the layer covers, passing this layer as parent so no
                    ' search is needed. Example: a layer at 3 with ActionsCount 2 in a 10-row
                    ' sequence refreshes rows 4 and 5 with layerIndex 3. Math.Min keeps a count
                    ' that runs past the end from indexing beyond the last row.
                    For i As Integer = rowIndex + 1 To Math.Min(actionSequence.Count - 1, rowIndex + DirectCast(DirectCast(action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount)
                        ' A nested Layer ends the covered block early.
                        If TypeOf actionSequence(i).Action Is Actions.Layers.Layer Then Exit For
                        RefreshRowDisplay(i, rowIndex, True)
                    Next
                    ' Rows after the block, up to the next Layer, get -2 so each looks up its own
                    ' parent; after the layer shrinks or moves, their prefix is recomputed. In the
                    ' example above these are rows 6 to 9.
                    For j As Integer = rowIndex + DirectCast(DirectCast(action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount + 1 To actionSequence.Count - 1
                        If TypeOf actionSequence(j).Action Is Actions.Layers.Layer Then Exit For
                        RefreshRowDisplay(j, -2, True)
                    Next
                    ' The row just above the layer is refreshed the same way, unless it is itself
                    ' a Layer.
                    If rowIndex > 0 AndAlso Not TypeOf actionSequence(rowIndex - 1).Action Is Actions.Layers.Layer Then
                        RefreshRowDisplay(rowIndex - 1, -2, True)
                    End If
                Else
                    Dim parentIndex As Integer
                    ' -2 is the sentinel for "search for the parent"; callers that already know
                    ' the parent pass it in.
                    If layerIndex = -2 Then
                        parentIndex = FindEnclosingLayerIndex(rowIndex)
                    Else
                        parentIndex = layerIndex
                    End If
                    ' Only an enclosing layer that is switched on (InUse) marks this row; -1 means
                    ' the row is not inside any layer.
                    If parentIndex > -1 Then
                        If actionSequence(parentIndex).InUse Then
                            parentInUse = True
                        End If
                    End If
                End If

                ' The prefix stays empty unless the enclosing layer is in use.
                prefix = ""
                If parentInUse Then
                    prefix = String.Intern(StringLookup.UnpackString("", 1082090018))
                End If

                ' With refreshText False only the cell style is set. HandleInUseChanged uses this
                ' on a layer row, while the rows that layer covers are still refreshed with text.
                If refreshText Then
                    ' Actions with options show their options summary in both the cell and the
                    ' tooltip body; others show their name in the cell and their description in
                    ' the tooltip. templateList is indexed in step with the grid rows.
                    If action.HasOptions = True Then
                        ItemsDataGrid.Rows(rowIndex).Cells(2).Value = prefix & action.Options.OptionsSummary
                        HelpTooltip.SetSuperTooltip(templateList(rowIndex), New SuperTooltipInfo(action.Name, "", action.Options.OptionsSummary, action.DisplayIcon, Nothing, CType(18, eTooltipColor)))
                    Else
                        ItemsDataGrid.Rows(rowIndex).Cells(2).Value = prefix & action.Name
                        HelpTooltip.SetSuperTooltip(templateList(rowIndex), New SuperTooltipInfo(action.Name, "", action.Description, action.DisplayIcon, Nothing, CType(18, eTooltipColor)))
                    End If
                End If

                If parentInUse Then
                    ItemsDataGrid.Rows(rowIndex).Cells(2).Style.Padding = New Padding(0, 0, 0, 0)
                    ItemsDataGrid.Rows(rowIndex).Cells(2).Style.ForeColor = Color.FromArgb(0, 0, 0)
                Else
                    ItemsDataGrid.Rows(rowIndex).Cells(2).Style.Padding = New Padding(0, 0, 0, 0)
                    ItemsDataGrid.Rows(rowIndex).Cells(2).Style.ForeColor = Color.FromArgb(0, 0, 0)
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Walks upward to the nearest Layer and returns its index only if rowIndex falls inside
        ''' that layer's span (i + ActionsCount &gt;= rowIndex); otherwise it returns -1. Example: a
        ''' layer at 2 with ActionsCount 3 covers rows 3 to 5, so row 5 gives 2 and row 6 gives -1.
        ''' Only the nearest layer above is checked. Row 0, or a row with no layer above it, gives
        ''' -1.
        ''' </summary>
        Private Function FindEnclosingLayerIndex(ByVal rowIndex As Integer) As Integer
            Dim skipped As Integer = 0
            Dim layerSize As Integer
            For i As Integer = rowIndex - 1 To 0 Step -1
                If TypeOf actionSequence(i).Action Is Actions.Layers.Layer Then
                    layerSize = DirectCast(DirectCast(actionSequence(i).Action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount
                    If i + layerSize < rowIndex Then
                        Return -1
                    Else
                        Return i
                    End If
                End If
                skipped += 1
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Replaces the side panel's content with an action's options page, or with a placeholder
        ''' when there is none. Only Labels are disposed, because they are placeholders created
        ''' here; option pages come from the action and are just detached by Clear.
        ''' </summary>
        Private Sub ShowOptionsPage(ByVal page As UserControl, ByVal title As String)
            ' Layout is suspended so the clear, retitle and add cause one layout pass at
            ' ResumeLayout.
            SidePanel.SuspendLayout()
            For Each lbl As Label In ContentPanel.Controls.OfType(Of Label)().ToList()
                lbl.Dispose()
            Next
            ContentPanel.Controls.Clear()
            ' An empty title gets a fixed default heading; otherwise the action name is followed
            ' by a fixed suffix.
            If title = "" Then
                SidePanel.TitleText = String.Intern(StringLookup.UnpackString("", 1071002996))
            Else
                SidePanel.TitleText = title & String.Intern(StringLookup.UnpackString("", 979712748))
            End If
            ' When there is no page, a centred label filling the panel stands in for it.
            If page Is Nothing Then
                Dim lbl As New Label
                lbl.Text = "[Insert options page]"
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleCenter
                lbl.AutoSize = False
                ContentPanel.Controls.Add(lbl)
            Else
                ContentPanel.Controls.Add(page)
                ' Clear emptied the collection, so index 0 is the page just added.
                ContentPanel.Controls(0).Dock = DockStyle.Fill
            End If
            SidePanel.ResumeLayout()
        End Sub

        ''' <summary>
        ''' The clicked button's Tag holds an index into AppState.ActionTypes.
        ''' BindingFlags.CreateInstance makes InvokeMember run that type's constructor with no
        ''' arguments, and the new action is then added through AddAction.
        ''' </summary>
        Private Sub InvokeActionItem(ByVal sender As Object, ByVal e As EventArgs)
            Dim newAction As Actions.IAction
            newAction = DirectCast(AppState.ActionTypes(CInt(DirectCast(sender, ButtonItem).Tag)).InvokeMember("CreateInstance", Reflection.BindingFlags.CreateInstance, Nothing, newAction, Nothing), Actions.IAction)
            AddAction(newAction, True)
        End Sub

        ''' <summary>
        ''' Moves the item at index by offset in actionSequence and rebuilds its grid row. It then
        ''' refreshes the neighbours, recomputes editIndex and, when LivePreview is on, refreshes
        ''' the preview. A target outside the list leaves the lists untouched, but editIndex is
        ''' still recomputed.
        ''' </summary>
        Private Sub MoveActionItem(ByVal index As Integer, ByVal offset As Integer)
            Dim target As Integer = index + offset
            If target >= 0 And target < actionSequence.Count Then
                Dim item As Actions.ActionSequenceItem = actionSequence(index)
                ' Removing first and then inserting at target swaps the item with its neighbour.
                ' Example: index 4 with offset -1 puts the item at 3, and the old item 3 moves to
                ' 4.
                actionSequence.RemoveAt(index)
                actionSequence.Insert(index + offset, item)
                ' The tooltip entry and grid row for the old position are dropped; AddActionRow
                ' builds the row again at target with the item's saved InUse flag.
                templateList.RemoveAt(index)
                ItemsDataGrid.Rows.RemoveAt(index)
                AddActionRow(item.Action, target, item.InUse)
                ' Moving a row into or out of a layer's span can change its neighbours' prefix, so
                ' both are refreshed; the bounds checks skip the ends of the list.
                If target - 1 >= 0 AndAlso target - 1 < actionSequence.Count Then
                    RefreshRowDisplay(target - 1, -2, True)
                End If
                If target + 1 >= 0 AndAlso target + 1 < actionSequence.Count Then
                    RefreshRowDisplay(target + 1, -2, True)
                End If
                ' Selecting the moved row lets repeated moves keep following it.
                ItemsDataGrid.Rows(target).Selected = True
            End If

            ' firstIndex is the lower of the old and new positions, which is the first row whose
            ' result changed. Example: moving 5 to 3 gives 3, and moving 3 to 4 gives 3.
            Dim firstIndex As Integer
            If target < index Then
                firstIndex = Math.Max(target, 0)
            Else
                firstIndex = index
            End If

            ' editIndex is set to the row just before where the sequence must be re-evaluated. For
            ' a Layer, that is the row before it. For a row inside a layer's span, it is the row
            ' before the layer, so the whole layer runs again.
            If TypeOf actionSequence(firstIndex).Action Is Actions.Layers.Layer Then
                editIndex = firstIndex - 1
            Else
                Dim skipped As Integer = 0
                Dim layerSize As Integer = 0
                Dim layerIndex As Integer = -1
                For i As Integer = firstIndex - 1 To 0 Step -1
                    If TypeOf actionSequence(i).Action Is Actions.Layers.Layer Then
                        layerIndex = i
                        layerSize = DirectCast(DirectCast(actionSequence(i).Action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount
                        Exit For
                    End If
                    skipped += 1
                Next
                ' Example: a layer at 2 with ActionsCount 3 and firstIndex 4 gives 4 > 5 false, so
                ' editIndex is 1; firstIndex 7 gives 6. With no layer above, layerIndex -1 and
                ' size 0 make the test true, so editIndex is firstIndex - 1.
                If firstIndex > layerIndex + layerSize Then
                    editIndex = firstIndex - 1
                Else
                    editIndex = layerIndex - 1
                End If
            End If

            If AppState.PreviewSettings.LivePreview Then
                RefreshPreview(False)
            End If
        End Sub

        ''' <summary>
        ''' Enables buttons from the first selected row: Up unless it is the top row, Down unless it
        ''' is the last row. Clear and Save need at least one row. Each menu item mirrors its
        ''' toolbar button.
        ''' </summary>
        Private Sub UpdateToolbarState()
            MoveUpButton.Enabled = ItemsDataGrid.SelectedRows.Count > 0 AndAlso ItemsDataGrid.SelectedRows(0).Index > 0
            MoveUpMenuButton.Enabled = MoveUpButton.Enabled
            MoveDownButton.Enabled = ItemsDataGrid.SelectedRows.Count > 0 AndAlso ItemsDataGrid.SelectedRows(0).Index < ItemsDataGrid.Rows.Count - 1
            MoveDownMenuButton.Enabled = MoveDownButton.Enabled
            ClearAllButton.Enabled = ItemsDataGrid.Rows.Count > 0
            DeleteActionButton.Enabled = ItemsDataGrid.SelectedRows.Count > 0
            DeleteActionMenuButton.Enabled = DeleteActionButton.Enabled
            SaveSequenceButton.Enabled = ItemsDataGrid.Rows.Count > 0
            DuplicateActionButton.Enabled = ItemsDataGrid.SelectedRows.Count > 0
            DuplicateActionMenuButton.Enabled = DuplicateActionButton.Enabled
        End Sub

        ''' <summary>
        ''' Records the clicked row in actionIndex. A click on the check box column starts editing
        ''' at once, without selecting all, so a single click can toggle it.
        ''' </summary>
        Private Sub HandleCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles ItemsDataGrid.CellClick
            If e.RowIndex >= 0 Then
                actionIndex = e.RowIndex
                Select Case e.ColumnIndex
                    Case 0
                        ItemsDataGrid.BeginEdit(False)
                End Select
            End If
        End Sub

        Private Sub DeleteSelectedAction(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteActionButton.Click, DeleteActionMenuButton.Click
            If ItemsDataGrid.SelectedRows.Count > 0 Then
                RemoveAction(ItemsDataGrid.SelectedRows(0).Index, True)
            End If
        End Sub

        ''' <summary>
        ''' On a right click, selects the clicked cell and records its row. A row-header click has
        ''' column -1, which is clamped to 0. The tools menu then opens at the mouse point converted
        ''' to screen coordinates.
        ''' </summary>
        Private Sub ShowRowContextMenu(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles ItemsDataGrid.CellMouseDown
            If e.RowIndex > -1 AndAlso e.Button = MouseButtons.Right Then
                ItemsDataGrid.Rows(e.RowIndex).Cells(Math.Max(e.ColumnIndex, 0)).Selected = True
                actionIndex = e.RowIndex
                ToolsButton.Popup(ItemsDataGrid.PointToScreen(e.Location))
            End If
        End Sub

        ''' <summary>
        ''' Remembers the hovered row and starts HoverTimer; HandleHoverTimerTick shows that row's
        ''' tooltip after enough ticks.
        ''' </summary>
        Private Sub HandleCellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles ItemsDataGrid.CellMouseEnter
            If e.RowIndex > -1 Then
                templateIndex = e.RowIndex
                HoverTimer.Enabled = True
            End If
        End Sub

        ''' <summary>
        ''' Leaving a cell stops the hover countdown and hides any tooltip already shown.
        ''' </summary>
        Private Sub HandleCellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles ItemsDataGrid.CellMouseLeave
            HoverTimer.Enabled = False
            HelpTooltip.HideTooltip()
        End Sub

        ''' <summary>
        ''' Copies the check box in column 0 into the item's InUse flag. It then sets editIndex
        ''' using the same layer rule as MoveActionItem and, if needed, refreshes the preview.
        ''' </summary>
        Private Sub HandleInUseChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles ItemsDataGrid.CellValueChanged
            If e.ColumnIndex = 0 Then
                Try
                    actionSequence(e.RowIndex).InUse = CBool(ItemsDataGrid.Rows(e.RowIndex).Cells(0).Value)
                    If TypeOf actionSequence(e.RowIndex).Action Is Actions.Layers.Layer Then
                        editIndex = e.RowIndex - 1
                        ' For a layer, passing -1 and refreshText False restyles the layer row
                        ' itself and re-prefixes every row it covers.
                        RefreshRowDisplay(e.RowIndex, -1, False)
                    Else
                        Dim skipped As Integer = 0
                        Dim layerSize As Integer = 0
                        Dim layerIndex As Integer = -1
                        For i As Integer = e.RowIndex - 1 To 0 Step -1
                            If TypeOf actionSequence(i).Action Is Actions.Layers.Layer Then
                                layerIndex = i
                                layerSize = DirectCast(DirectCast(actionSequence(i).Action, Actions.Layers.Layer).Options, Actions.Layers.LayerOptions).ActionsCount
                                Exit For
                            End If
                            skipped += 1
                        Next
                        If e.RowIndex > layerIndex + layerSize Then
                            editIndex = e.RowIndex - 1
                        Else
                            editIndex = layerIndex - 1
                        End If
                    End If
                    ' Toggling refreshes the preview only when ApplyForAll and LivePreview are
                    ' both on; HandleSelectionChanged handles the case where ApplyForAll is off.
                    If AppState.PreviewSettings.ApplyForAll Then
                        If AppState.PreviewSettings.LivePreview Then
                            RefreshPreview(False)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Keeps actionIndex, the toolbar and the options page in step with the selected row.
        ''' </summary>
        Private Sub HandleSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ItemsDataGrid.CurrentCellChanged
            If ItemsDataGrid.SelectedRows.Count >= 1 Then
                actionIndex = ItemsDataGrid.SelectedRows(0).Index
                ' actionIndex is clamped to the last sequence index in case the grid has more rows
                ' than actionSequence. With an empty sequence it becomes -1, and the placeholder
                ' page is shown.
                If actionIndex > actionSequence.Count - 1 Then
                    actionIndex = actionSequence.Count - 1
                End If
                UpdateToolbarState()
                If actionIndex > -1 Then
                    ShowOptionsPage(actionSequence(actionIndex).Action.OptionsPage, actionSequence(actionIndex).Action.Name)
                    ' Selection refreshes the preview only when ApplyForAll is off.
                    If Not AppState.PreviewSettings.ApplyForAll Then
                        If AppState.PreviewSettings.LivePreview Then
                            RefreshPreview(False)
                        End If
                    End If
                Else
                    ShowOptionsPage(Nothing, "")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Committing the check box edit at once makes CellValueChanged fire on the click, instead
        ''' of when the cell loses focus, so HandleInUseChanged runs immediately.
        ''' </summary>
        Private Sub HandleCurrentCellDirtyState(ByVal sender As Object, ByVal e As EventArgs) Handles ItemsDataGrid.CurrentCellDirtyStateChanged
            If ItemsDataGrid.CurrentCell.ColumnIndex = 0 Then
                ItemsDataGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        ''' <summary>
        ''' Delete removes the first selected action. The context-menu key opens the tools menu at
        ''' the location of the summary cell's content bounds.
        ''' </summary>
        Private Sub HandleKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ItemsDataGrid.KeyDown
            If e.KeyCode = Keys.Delete AndAlso ItemsDataGrid.SelectedRows.Count > 0 Then
                RemoveAction(ItemsDataGrid.SelectedRows(0).Index, True)
            ElseIf e.KeyCode = Keys.Apps Then
                If ItemsDataGrid.SelectedRows.Count > 0 Then
                    ToolsButton.Popup(ItemsDataGrid.PointToScreen(ItemsDataGrid.SelectedRows(0).Cells(2).ContentBounds.Location))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Counts ticks in groupIndex before showing the hovered row's tooltip. Starting from 0,
        ''' nine ticks raise it to 9, and the tenth tick shows the tooltip, resets the counter and
        ''' stops the timer. Any error, such as a stale templateIndex, is swallowed.
        ''' </summary>
        Private Sub HandleHoverTimerTick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                If groupIndex < 9 Then
                    groupIndex += 1
                Else
                    groupIndex = 0
                    templateList(templateIndex).Show()
                    HoverTimer.Enabled = False
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Clears all actions only if the user answers Yes.
        ''' </summary>
        Private Sub ConfirmAndClear(ByVal sender As Object, ByVal e As EventArgs)
            Dim result As DialogResult = MessageBox.Show(String.Intern(StringLookup.UnpackString("", 1309340636)), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If result = DialogResult.Yes Then
                ClearActions()
            End If
        End Sub

        Private Sub MoveSelectedDown(ByVal sender As Object, ByVal e As EventArgs)
            If ItemsDataGrid.SelectedRows.Count > 0 Then
                MoveActionItem(ItemsDataGrid.SelectedRows(0).Index, 1)
            End If
        End Sub

        Private Sub MoveSelectedUp(ByVal sender As Object, ByVal e As EventArgs) Handles MoveUpButton.Click
            If ItemsDataGrid.SelectedRows.Count > 0 Then
                MoveActionItem(ItemsDataGrid.SelectedRows(0).Index, -1)
            End If
        End Sub

        Private Sub HandleSaveClick(ByVal sender As Object, ByVal e As EventArgs) Handles SaveSequenceButton.Click
            SaveSequence(actionSequence)
        End Sub

        ''' <summary>
        ''' Prompts for a name; an empty answer, which is also what cancel returns, aborts the save.
        ''' It renders a preview by running actionSequence from row 0 on the default image and wraps
        ''' the encoded preview and action names in a SavedSequence. It stores the XML-serialized
        ''' items as bytes, writes the file and adds it to the gallery.
        ''' </summary>
        Private Sub SaveSequence(ByVal items As List(Of Actions.ActionSequenceItem))
            Dim filePath As String
            Dim sequenceName As String = InputBox(String.Intern(StringLookup.UnpackString("", 1100654740)), "", "", -1, -1)
            If sequenceName <> "" Then
                Dim previewImage As Image
                Dim suffix As String
                Dim serializableItems As List(Of Actions.SerializableActionSequenceItem) = ToSerializableItems(items)
                previewImage = RunActionSequence(actionSequence, 0, My.Resources.defaultimage, AppState.ConfirmDelete, New ImageLoadCallback(AddressOf IgnoreStepProgress))
                Dim sequence As New SavedSequence(sequenceName, String.Intern(StringLookup.UnpackString("", 176822733)), CodecHelper.EncodeImage(previewImage))
                sequence.ActionNames = BuildActionNames(serializableItems)
                Dim serializer As New XmlSerializer(GetType(List(Of Actions.SerializableActionSequenceItem)), String.Intern(StringLookup.UnpackString("", 1802228145)))
                suffix = ""
                ' If a file with that name already exists, the current tick count is appended to
                ' the name so the earlier file is not overwritten.
                If My.Computer.FileSystem.FileExists(Application.StartupPath & String.Intern(StringLookup.UnpackString("", 846422228)) & sequenceName & String.Intern(StringLookup.UnpackString("", 682931795))) Then
                    suffix = CStr(Now.Ticks)
                End If
                filePath = Application.StartupPath & String.Intern(StringLookup.UnpackString("", 777821310)) & sequenceName & suffix & String.Intern(StringLookup.UnpackString("", 2035712553))
                ' The items are serialized into memory, and ToArray copies the bytes out before
                ' the stream is closed.
                Dim stream As New MemoryStream()
                serializer.Serialize(stream, serializableItems)
                sequence.SequenceData = stream.ToArray()
                stream.Close()
                sequence.SaveToFile(filePath)
                RegisterSequenceFile(filePath)
                ' The collection is widened to the gallery width plus 5 and laid out again to fit
                ' the new item.
                With _ribApd_Collection
                    .Width = _gpFltGallery.Size.Width + 5
                    .PerformLayout()
                End With
                StatusProgressBar.Value = 0
            End If
        End Sub

        ''' <summary>
        ''' Loads the file as a SavedSequence, stores it in pageSettings under the current
        ''' previewIndex and adds a gallery item with that key. It then advances previewIndex so
        ''' each sequence added gets its own key. If loading or adding fails, the exception is
        ''' swallowed and previewIndex is not advanced.
        ''' </summary>
        Private Sub RegisterSequenceFile(ByVal filePath As String)
            Dim itemIndex As Integer
            Try
                Dim sequence As New SavedSequence(filePath)
                If sequence IsNot Nothing Then
                    pageSettings.Add(previewIndex, sequence)
                    itemIndex = previewIndex
                    AddSavedSequenceItem(sequence, itemIndex)
                    previewIndex += 1
                End If
            Catch ex As Exception
            End Try
        End Sub

    End Class
End Namespace
