' Four IComparer classes order the file list's ListView rows by name, creation time, last write
' time or size. Each row's Tag holds an index into AppState.Files, and every comparer looks up
' both files through it and compares one property. Each call reads the direction from
' AppState.FileListSettings.SortOrder, so that setting must be in place before the ListView sorts;
' any value but Ascending gives descending order.
Namespace MideBex

    'Sort by file name.
    Class FileNameComparer : Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            'Cast as listviewitem.
            Dim itemX As ListViewItem = CType(x, ListViewItem)
            ' The casts throw if the sorted items are not ListViewItems, and each Tag must convert
            ' to an Integer that indexes AppState.Files.
            Dim itemY As ListViewItem = CType(y, ListViewItem)

            If AppState.FileListSettings.SortOrder = SortOrder.Ascending Then
                ' String.Compare with no options compares by the current culture,
                ' case-sensitively.
                Return String.Compare(AppState.Files.Item(CType(itemX.Tag, Integer)).Name, AppState.Files.Item(CType(itemY.Tag, Integer)).Name)
            Else
                ' Negating the ascending result reverses the order: "a" against "b" gives -1
                ' ascending and 1 here, so "b" comes first.
                Return -String.Compare(AppState.Files.Item(CType(itemX.Tag, Integer)).Name, AppState.Files.Item(CType(itemY.Tag, Integer)).Name)
            End If

        End Function

    End Class

    'Sort by the creation time.
    Class CreationTimeComparer : Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim itemX As ListViewItem = CType(x, ListViewItem)
            Dim itemY As ListViewItem = CType(y, ListViewItem)

            If AppState.FileListSettings.SortOrder = SortOrder.Ascending Then

                ' DateTime.Compare returns 0 for equal times, so files created at the same moment
                ' count as equal.
                Return DateTime.Compare(AppState.Files.Item(CType(itemX.Tag, Integer)).CreationTime, AppState.Files.Item(CType(itemY.Tag, Integer)).CreationTime)

            Else

                Return -DateTime.Compare(AppState.Files.Item(CType(itemX.Tag, Integer)).CreationTime, AppState.Files.Item(CType(itemY.Tag, Integer)).CreationTime)

            End If

        End Function

    End Class

    'Sort by the modified date.
    Class LastWriteTimeComparer : Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim itemX As ListViewItem = CType(x, ListViewItem)
            Dim itemY As ListViewItem = CType(y, ListViewItem)

            If AppState.FileListSettings.SortOrder = SortOrder.Ascending Then

                ' Only the compared property differs from the creation time comparer.
                Return DateTime.Compare(AppState.Files.Item(CType(itemX.Tag, Integer)).LastWriteTime, AppState.Files.Item(CType(itemY.Tag, Integer)).LastWriteTime)

            Else

                Return -DateTime.Compare(AppState.Files.Item(CType(itemX.Tag, Integer)).LastWriteTime, AppState.Files.Item(CType(itemY.Tag, Integer)).LastWriteTime)

            End If

        End Function

    End Class

    'Sort by file size.
    Class FileSizeComparer : Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim itemX As ListViewItem = CType(x, ListViewItem)
            Dim itemY As ListViewItem = CType(y, ListViewItem)

            If AppState.FileListSettings.SortOrder = SortOrder.Ascending Then

                ' Both lengths are converted with CDec and compared as Decimals; sizes 500 and
                ' 2048 give -1 here and 1 in the descending branch.
                Return Decimal.Compare(CDec(AppState.Files.Item(CType(itemX.Tag, Integer)).Length), CDec(AppState.Files.Item(CType(itemY.Tag, Integer)).Length))

            Else

                Return -Decimal.Compare(CDec(AppState.Files.Item(CType(itemX.Tag, Integer)).Length), CDec(AppState.Files.Item(CType(itemY.Tag, Integer)).Length))

            End If


        End Function

    End Class

End Namespace
