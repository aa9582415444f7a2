Imports DevComponents.DotNetBar

Namespace MideBex
    Partial Public Class MainForm
        Inherits DevComponents.DotNetBar.Office2007RibbonForm

#Region "Methods"

        ''' <summary>
        ''' Discovers plugins in the program folder and turns them into the form's codecs, action
        ''' gallery, saved sequences and menu states. LoadCodecs and BuildActionGallery each scan
        ''' the top-level DLLs, create an instance of every type that implements the wanted
        ''' interface by reflection, show a warning box for any type that fails, and register the
        ''' rest in AppState under running integer keys. ProcessStartupFiles registers the saved
        ''' .act sequences. LoadSettingsToMenu copies saved settings into AppState and the ribbon
        ''' buttons, and ApplyFileListOptions reads the list buttons back into
        ''' AppState.FileListSettings.
        ''' </summary>
        Private Sub LoadCodecs()
            Dim error_ As Boolean
            Dim codec As Object = Nothing

            Dim DecoderTypeKey As Integer = -1

            Try

                'set decoder and encoder list
                For Each DLLFile As String In My.Computer.FileSystem.GetFiles(Application.StartupPath, FileIO.SearchOption.SearchTopLevelOnly, "*.dll")

                    ' DLLs whose path contains the StringLookup text are skipped. Files that are
                    ' not loadable assemblies raise BadImageFormatException and are skipped too.
                    If DLLFile.Contains(Helpers.StringLookup.UnpackString("", 633217758)) Then Continue For

                    Dim DecoderAssembly As System.Reflection.Assembly
                    Try
                        DecoderAssembly = System.Reflection.Assembly.LoadFrom(DLLFile)
                    Catch ex As BadImageFormatException
                        Continue For
                    End Try

                    For Each DecoderType As Type In DecoderAssembly.GetTypes

                        If DecoderType.GetInterface("Formats.IFormat", True) Is GetType(Formats.IFormat) Then
                            ' The key advances for every IFormat type before construction, so a
                            ' type that fails still uses up a key: if the first type fails and the
                            ' second loads, the second gets key 1. A type that implements both
                            ' interfaces is stored under the same key in Encoders and Decoders,
                            ' and its aliases point to that key.
                            DecoderTypeKey += 1

                            error_ = False
                            Try
                                ' Creates the instance by reflection with CreateInstance binding
                                ' and no arguments.
                                codec = DecoderType.InvokeMember(Helpers.StringLookup.UnpackString("", 1198613594), Reflection.BindingFlags.CreateInstance, Nothing, codec, Nothing)

                            Catch ex As Exception
                                error_ = True
                                Dim msgStr As String = ""
                                If ex.InnerException IsNot Nothing Then
                                    msgStr = Helpers.StringLookup.UnpackString("", 468801376) & ex.InnerException.Message
                                End If

                                ' The warning names the type, its assembly path and the assembly's
                                ' company attribute, which the ?. operator leaves empty when the
                                ' attribute is missing. It then adds the exception's message and
                                ' the inner message.
                                MessageBox.Show(Helpers.StringLookup.UnpackString("", 1823302354) & DecoderType.Name & Helpers.StringLookup.UnpackString("", 1625868830) & DecoderType.Assembly.Location & Helpers.StringLookup.UnpackString("", 1072101332) & CType(DecoderType.Assembly.GetCustomAttributes(GetType(System.Reflection.AssemblyCompanyAttribute), False).FirstOrDefault(), System.Reflection.AssemblyCompanyAttribute)?.Company & Helpers.StringLookup.UnpackString("", 1485096786) & ex.Message & msgStr, Helpers.StringLookup.UnpackString("", 810033565), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End Try

                            If Not error_ Then

                                If DecoderType.GetInterface("Formats.IEncoder", True) Is GetType(Formats.IEncoder) Then
                                    ' Name, EXT, Description, ToString and, below, FormatName are
                                    ' read late-bound from the Object variable, so each IFormat
                                    ' type must expose these members.
                                    AppState.Encoders.Add(DecoderTypeKey, New Formats.EncoderInfo(CStr(codec.Name), CStr(codec.EXT), CStr(codec.Description), CStr(codec.ToString), CType(codec, Formats.IEncoder)))
                                End If

                                ' The interface name here comes from StringLookup, but the match
                                ' is still confirmed against Formats.IDecoder.
                                If DecoderType.GetInterface(Helpers.StringLookup.UnpackString("", 1755869531), True) Is GetType(Formats.IDecoder) Then
                                    AppState.Decoders.Add(DecoderTypeKey, New Formats.DecoderInfo(CStr(codec.Name), CStr(codec.EXT), CStr(codec.Description), CStr(codec.ToString), CType(codec, Formats.IDecoder)))
                                End If

                                CodecRegistry.RegisterAliases(CStr(codec.FormatName), DecoderTypeKey)
                            End If
                        End If

                    Next

                Next


            Finally

            End Try

            ' The default encoder is looked up by name, so the loop above must have registered an
            ' encoder under that name.
            AppState.DefaultEncoder = AppState.Encoders(AppState.IdByName("master decoder"))
        End Sub

        ''' <summary>
        ''' Keys in AppState.ActionTypes rise only for types that were constructed, so they run from
        ''' 0 to n-1 without gaps, unlike the codec keys. Categories come out alphabetically from
        ''' the SortedDictionary, and actions come out alphabetically within each category.
        ''' </summary>
        Private Sub BuildActionGallery()
            Dim FilterCount As Integer = -1
            Dim Filters As New SortedDictionary(Of String, SortedList(Of String, ActionEntry))
            Dim NameCount As New Dictionary(Of String, Integer)
            Dim id As Actions.IAction = Nothing
            Dim error_ As Boolean
            Dim entry As ActionEntry

            For Each ScriptFile As String In My.Computer.FileSystem.GetFiles(Application.StartupPath, FileIO.SearchOption.SearchTopLevelOnly, "*.dll")

                If ScriptFile.Contains(Helpers.StringLookup.UnpackString("", 1362034505)) Then Continue For

                Dim pluginAssembly As Reflection.Assembly
                Try
                    pluginAssembly = Reflection.Assembly.LoadFrom(ScriptFile)
                Catch ex As BadImageFormatException
                    Continue For
                End Try

                For Each actionType As Type In pluginAssembly.GetTypes

                    If Not actionType.GetInterface("Actions.IAction", True) Is GetType(Actions.IAction) Then
                        Continue For
                    End If

                    StartupModule.ShowStatusMessage("Loading actions from " & actionType.Name)

                    error_ = False
                    Try
                        ' CreateInstance with no arguments calls the type's parameterless
                        ' constructor.
                        id = CType(actionType.InvokeMember("", Reflection.BindingFlags.CreateInstance, Nothing, id, Nothing), Actions.IAction)

                    Catch ex As Exception
                        error_ = True
                        Dim msgStr As String = ""
                        If ex.InnerException IsNot Nothing Then
                            msgStr = Helpers.StringLookup.UnpackString("", 77510655) & ex.InnerException.Message
                        End If

                        MessageBox.Show("can't load '" & actionType.Name & "'" & vbCrLf & "from '" & actionType.Assembly.Location & "'" & vbCrLf & "by '" & CType(actionType.Assembly.GetCustomAttributes(GetType(System.Reflection.AssemblyCompanyAttribute), False).FirstOrDefault(), System.Reflection.AssemblyCompanyAttribute)?.Company & "'." & vbCrLf & ex.Message & msgStr, "Error during action load", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try

                    If error_ Then Continue For

                    FilterCount += 1

                    AppState.ActionTypes.Add(FilterCount, actionType)
                    Dim IAction_Name As String = id.Name

                    'add a new category in case it is not
                    If Not Filters.ContainsKey(id.Category) Then
                        Filters.Add(id.Category, New SortedList(Of String, ActionEntry))
                    End If

                    Dim ActionList As SortedList(Of String, ActionEntry) = Filters(id.Category)

                    entry.Action = id
                    entry.Id = FilterCount

                    ' A name repeated within one category gets a numeric suffix from NameCount,
                    ' which counts across all categories. Blur in A, Blur in B, a second Blur in B
                    ' and a second Blur in A are stored as Blur, Blur, Blur2 and Blur3.
                    If Not ActionList.ContainsKey(IAction_Name) Then
                        ActionList.Add(IAction_Name, entry)
                        If Not NameCount.ContainsKey(IAction_Name) Then NameCount.Add(IAction_Name, 1)
                    Else
                        ActionList.Add(IAction_Name & CStr(NameCount(IAction_Name) + 1), entry)
                        NameCount(IAction_Name) += 1
                    End If

                Next

            Next

            Dim GroupCount As Integer = 0
            For Each Category As KeyValuePair(Of String, SortedList(Of String, ActionEntry)) In Filters

                ' Groups are numbered from 1 in category order, and that number also sets their
                ' display order.
                GroupCount += 1

                Dim GalleryGroupCategory As New GalleryGroup
                GalleryGroupCategory.Name = Helpers.StringLookup.UnpackString("", 654422314) & CStr(GroupCount)
                GalleryGroupCategory.Text = Category.Key
                GalleryGroupCategory.DisplayOrder = GroupCount
                slct.GalleryGroups.Add(GalleryGroupCategory)

                'get new Actions
                For Each IAction_ As KeyValuePair(Of String, ActionEntry) In Category.Value

                    Dim _IAction As Actions.IAction = IAction_.Value.Action

                    Dim IAction_Name As String = _IAction.Name
                    Dim ButtonText As String = IAction_Name
                    ' Names longer than 15 characters are cut to their first 12 plus a
                    ' StringLookup suffix, so a 20-character name shows 12 of its characters.
                    If IAction_Name.Length > 15 Then
                        ButtonText = Strings.Left(IAction_Name, 12) & Helpers.StringLookup.UnpackString("", 1277777590)
                    End If

                    'create new galleryitem onder categorie
                    Dim Gallery_Item As New ButtonItem("Action" & CStr(IAction_.Value.Id), "")
                    ' The item's name and Tag carry the action's id, which is its key in
                    ' AppState.ActionTypes. The fixed 75×68 size keeps the gallery grid even.
                    With Gallery_Item
                        .Style = eDotNetBarStyle.Office2007
                        .Image = _IAction.DisplayIcon
                        .ImagePosition = eImagePosition.Top
                        .ButtonStyle = eButtonStyle.ImageAndText
                        .Tag = IAction_.Value.Id
                        .Size = New Size(75, 68)
                        .FixedSize = New Size(75, 68)
                        .Text = ButtonText
                        .Tooltip = _IAction.Description
                        AddHandler .Click, AddressOf InvokeActionItem
                    End With

                    'add to gallery
                    slct.SubItems.Add(Gallery_Item)
                    slct.SetGalleryGroup(Gallery_Item, GalleryGroupCategory)

                Next

            Next

            ' Lays out the ribbon bar once, after all items are added.
            ActionsRibbonBar.PerformLayout()

        End Sub


        Private Sub ProcessStartupFiles()
            ' The saved sequences' folder is named by a hidden string; without its text the folder is not found.
            If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath & Helpers.StringLookup.UnpackString("", 1725362739)) Then Exit Sub
            ' Searches every subfolder for .act files and registers each one.
            For Each ActionToLoad As String In My.Computer.FileSystem.GetFiles(Application.StartupPath & Helpers.StringLookup.UnpackString("", 1725362739), FileIO.SearchOption.SearchAllSubDirectories, "*.act")
                RegisterSequenceFile(ActionToLoad)
            Next
        End Sub

        ''' <summary>
        ''' Copies saved settings into AppState and then sets the ribbon buttons from AppState, so
        ''' both agree after loading.
        ''' </summary>
        Private Sub LoadSettingsToMenu()

#Region "#Settings Tab"
            'Set actionbox
            AppState.ConfirmDelete = My.Settings.ProcNotInUseActions
            'procbackground
            AppState.BackgroundColor = My.Settings.BGColor
            'Draw actionimagetip
            AppState.ShowThumbnails = My.Settings.UIImageTips

            'threads
            AppState.ViewMode = My.Settings.ProcThreads

            AppState.ShowFileNames = My.Settings.ProcContinueOnError

            ButtonItem7.Checked = AppState.ConfirmDelete
            btnContinueWithErrors.Checked = AppState.ShowFileNames
            ' Exactly one thread button is checked: values below 2 pick the first, 2 and 3 the
            ' middle two, and anything above 3 the last, so 5 checks btnProcessThreadsNMax.
            btnProcessThreadsNList.Checked = (AppState.ViewMode < 2)
            btnProcessThreads2.Checked = (AppState.ViewMode = 2)
            btnProcessThreads4.Checked = (AppState.ViewMode = 3)
            btnProcessThreadsNMax.Checked = (AppState.ViewMode > 3)
            btnLinkImages.Checked = AppState.ShowThumbnails
            btnToggleBackgroundColor.SelectedColor = AppState.BackgroundColor

            ' Setting the box raises CheckedChanged only when the value changes, and that handler
            ' shows the bars and saves the setting. PanelEx7 is also set directly because an
            ' unchanged value raises no event.
            CheckBox1.Checked = My.Settings.ShowTips

            PanelEx7.Visible = My.Settings.ShowTips

#End Region

        End Sub
#End Region


#Region "#Actions Search options"

        ''' <summary>
        ''' Within each group the buttons are tested in order and the last checked one wins; if none
        ''' is checked, the setting keeps its previous value. With both order buttons checked, for
        ''' example, the result is Descending.
        ''' </summary>
        Private Sub ApplyFileListOptions()

#Region "Sorting"
            With AppState.FileListSettings

                'group
                If btnGroupNone.Checked Then
                    .GroupBy = FileGroupMode.None
                End If

                If btnGroupByDate.Checked Then
                    .GroupBy = FileGroupMode.Folder
                End If

                If btnGroupByType.Checked Then
                    .GroupBy = FileGroupMode.Extension
                End If

                'view
                If ThumbnailsViewButton.Checked Then
                    .View = ViewMode.Thumbnails
                End If

                If DetailsViewButton.Checked Then
                    .View = ViewMode.Details
                End If
                'view

                'sorteer
                If SortNameButton.Checked Then
                    .SortBy = FileSortField.FileName
                End If

                If btnSortBySize.Checked Then
                    .SortBy = FileSortField.FileSize
                End If

                If btnSortBytime.Checked Then
                    .SortBy = FileSortField.ModifiedTime
                End If
                'sorteer

                'order
                If SortAscendingButton.Checked Then
                    .SortOrder = SortOrder.Ascending
                End If

                If btnFileorderDescending.Checked Then
                    .SortOrder = SortOrder.Descending
                End If
                'order

            End With

#End Region

        End Sub

#End Region

    End Class
End Namespace
