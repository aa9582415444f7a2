Imports System.IO
Imports System.Text
Imports Helpers

Namespace MideBex
    Partial Public Class MainForm
        Inherits DevComponents.DotNetBar.Office2007RibbonForm

        ''' <summary>
        ''' Writes one page file per table page into currentSettings.ExportFolder and, when
        ''' SeparateItemFiles is set, one extra file for each item. Every markup piece comes from
        ''' StringLookup.UnpackString, while BuildListReport supplies a per-page block and
        ''' BuildGridReport a per-item block. All files are opened with FileMode.Create, so a
        ''' previous export to the same folder is overwritten.
        ''' </summary>
        Private Sub WriteExportFiles()
            Dim itemIndex As Integer
            Dim extraAttribute As String
            Dim itemCount As Integer
            Dim pageCount As Integer
            Dim styleLink As String
            Dim listReport As String
            Dim oddRow As Boolean
            Dim pageHeader, tableStart, titleBlock, pageEnd, emptyPart As String
            Dim oSB As StringBuilder
            Dim pageSuffix As String
            Dim oFS As FileStream
            Dim oSW As StreamWriter
            Dim titleSuffix As String
            Dim oddCell As Boolean
            Dim link, label, tertiaryName, itemStyle, itemFileName, gridReport As String
            Dim oSB2 As StringBuilder
            Dim itemTitle As String
            Dim oFS2 As FileStream
            Dim oSW2 As StreamWriter
            Dim pageFooter, secondaryName As String
            Dim record As AppState.SortKey

            ' A page holds moi_cot_bang_bao_nhieu_dong times moi_trang_bang_bao_nhieu_cot items,
            ' and that product must not be zero because integer Mod by zero throws. The If below
            ' rounds the page count up. With 25 items and settings 4 and 3, a page holds 12,
            ' trangBD is 1 and pageCount is 24/12+1 = 3. With 24 items trangBD is 0 and pageCount
            ' is 2. With no items pageCount is 0 and no page file is written.
            Dim trangBD As Integer = sortKeys.Count Mod (currentSettings.moi_cot_bang_bao_nhieu_dong * currentSettings.moi_trang_bang_bao_nhieu_cot)
            If trangBD <> 0 Then
                pageCount = CInt((sortKeys.Count - trangBD) / (currentSettings.moi_cot_bang_bao_nhieu_dong * currentSettings.moi_trang_bang_bao_nhieu_cot) + 1)
            Else
                pageCount = CInt((sortKeys.Count - trangBD) / (currentSettings.moi_cot_bang_bao_nhieu_dong * currentSettings.moi_trang_bang_bao_nhieu_cot))
            End If
            itemCount = sortKeys.Count
            ' The keys are sorted in place before any cell is filled, so itemIndex numbers the
            ' items in sorted order across all pages and all per-item files.
            sortKeys.Sort()
            ' itemIndex is never reset per page; it counts through every cell of every page. With
            ' 12 cells per page, the first cell of page 2 holds item 13.
            itemIndex = 0
            extraAttribute = ""
            ' extraAttribute is inserted into every filled cell further down; when the setting is
            ' off it stays empty and adds nothing.
            If currentSettings.IncludeExtraAttribute Then
                extraAttribute = StringLookup.UnpackString("", 1859045221)
            End If

            For page As Integer = 1 To pageCount
                ' This uses the same StyleIndex test as the per-item style, but the style file
                ' itself is copied only after all pages are written, and only when StyleIndex is
                ' above zero.
                If currentSettings.StyleIndex = 0 Then
                    styleLink = ""
                Else
                    styleLink = StringLookup.UnpackString("", 1386923159)
                End If
                pageSuffix = ""
                ' A single-page export carries no page number; with several pages, the page number
                ' is appended to each header.
                If pageCount > 1 Then
                    pageSuffix = StringLookup.UnpackString("", 1267871659) & CStr(page)
                End If
                pageHeader = StringLookup.UnpackString("", 1464602360) & currentSettings.Title & pageSuffix & StringLookup.UnpackString("", 389970874) & styleLink & StringLookup.UnpackString("", 1323829109)
                titleBlock = ""
                ' The title block is left out only when there is no title and the export fits on
                ' one page.
                If currentSettings.Title <> "" OrElse pageCount > 1 Then
                    titleSuffix = ""
                    If pageCount > 1 Then
                        titleSuffix = StringLookup.UnpackString("", 1433978917) & CStr(page)
                    End If
                    titleBlock = StringLookup.UnpackString("", 360003447) & currentSettings.Title & titleSuffix & StringLookup.UnpackString("", 182612763)
                End If
                ' The list report is built once per page and written twice, above the table and
                ' again after the footer.
                listReport = CStr(BuildListReport(page, pageCount))
                tableStart = StringLookup.UnpackString("", 763059600)
                oSB = New StringBuilder()
                oddRow = False
                ' Every page gets the full grid of rows and columns. Cells past the last item are
                ' still opened and closed, so the last page keeps its shape, with empty cells at
                ' the end.
                For row As Integer = 1 To currentSettings.moi_cot_bang_bao_nhieu_dong
                    ' oddRow flips before each row, so row 1 uses the first opening string, row 2
                    ' the second, and so on. oddCell is reset at the start of each row, so every
                    ' row also begins with the first cell variant.
                    oddRow = Not oddRow
                    If oddRow Then
                        oSB.AppendLine(StringLookup.UnpackString("", 570776631))
                    Else
                        oSB.AppendLine(StringLookup.UnpackString("", 1283529777))
                    End If
                    oddCell = False
                    For col As Integer = 1 To currentSettings.moi_trang_bang_bao_nhieu_cot
                        oddCell = Not oddCell
                        If oddCell Then
                            oSB.AppendLine(StringLookup.UnpackString("", 1629920040))
                        Else
                            oSB.AppendLine(StringLookup.UnpackString("", 1531486933))
                        End If
                        itemIndex += 1
                        ' This guard covers the trailing empty cells of the last page: sortKeys is
                        ' indexed with itemIndex - 1 only while items remain.
                        If itemIndex <= itemCount Then
                            record = sortKeys(itemIndex - 1)
                            ' Only the file-name part of the tertiary and secondary keys goes into
                            ' the markup, so the cell content carries no directory part.
                            tertiaryName = Path.GetFileName(record.TertiaryKey)
                            secondaryName = Path.GetFileName(record.SecondaryKey)
                            label = record.Label.Trim()
                            ' With separate item files, the cell links to a per-item file named
                            ' from itemIndex and that file is written right here; otherwise the
                            ' cell links straight to secondaryName.
                            If currentSettings.SeparateItemFiles Then
                                itemFileName = Path.GetFileName(record.SecondaryKey)
                                link = StringLookup.UnpackString("", 465612412) & CStr(itemIndex) & StringLookup.UnpackString("", 1733788034)
                                oFS2 = New FileStream(currentSettings.ExportFolder & StringLookup.UnpackString("", 470240874) & CStr(itemIndex) & StringLookup.UnpackString("", 1642092012), FileMode.Create, FileAccess.ReadWrite, FileShare.None)
                                oSW2 = New StreamWriter(oFS2, Encoding.UTF8)
                                ' A label takes precedence over the index in the item title, and
                                ' Title, when set, is put in front with a separator. For item 7
                                ' with no label, a Title gives Title, then a separator, then 7;
                                ' without a Title, an unpacked prefix is followed by 7.
                                If label <> "" Then
                                    If currentSettings.Title <> "" Then
                                        itemTitle = currentSettings.Title & StringLookup.UnpackString("", 291329980) & label
                                    Else
                                        itemTitle = label
                                    End If
                                Else
                                    If currentSettings.Title <> "" Then
                                        itemTitle = currentSettings.Title & StringLookup.UnpackString("", 1465818890) & CStr(itemIndex)
                                    Else
                                        itemTitle = StringLookup.UnpackString("", 680264458) & CStr(itemIndex)
                                    End If
                                End If
                                If currentSettings.StyleIndex = 0 Then
                                    itemStyle = ""
                                Else
                                    itemStyle = StringLookup.UnpackString("", 68222142)
                                End If
                                oSB2 = New StringBuilder()
                                oSB2.AppendLine(StringLookup.UnpackString("", 1066905910) & itemTitle & StringLookup.UnpackString("", 900901430) & itemStyle & StringLookup.UnpackString("", 744843986))
                                ' The grid report is built once per item and written both before
                                ' and after the item's caption block.
                                gridReport = CStr(BuildGridReport(page, itemIndex, itemCount))
                                oSB2.AppendLine(gridReport)
                                If label <> "" Then
                                    oSB2.AppendLine(StringLookup.UnpackString("", 448945193) & label & StringLookup.UnpackString("", 1277975895))
                                End If
                                oSB2.AppendLine(StringLookup.UnpackString("", 691147058) & CStr(page) & StringLookup.UnpackString("", 1071162259) & itemFileName & StringLookup.UnpackString("", 749997405) & label & StringLookup.UnpackString("", 824620681))
                                oSB2.AppendLine(gridReport)
                                oSB2.AppendLine(StringLookup.UnpackString("", 455368998))
                                oSW2.Write(oSB2.ToString())
                                ' The writer is closed before the stream, so buffered text is
                                ' flushed into the file before the handle is released.
                                oSW2.Close()
                                oFS2.Close()
                                oFS2.Dispose()
                            Else
                                link = StringLookup.UnpackString("", 1985890830) & secondaryName
                            End If
                            ' Each filled cell embeds currentSettings.Quality twice and Opacity
                            ' once, along with link, extraAttribute, tertiaryName and label; an
                            ' empty label is still written into the markup.
                            oSB.AppendLine(StringLookup.UnpackString("", 762201686) & CStr(currentSettings.Quality) & StringLookup.UnpackString("", 200268938) & CStr(currentSettings.Opacity) & StringLookup.UnpackString("", 171277333) & CStr(currentSettings.Quality) & StringLookup.UnpackString("", 566684057) & link & StringLookup.UnpackString("", 2098449659) & extraAttribute & StringLookup.UnpackString("", 1427166249) & tertiaryName & StringLookup.UnpackString("", 1059143081) & label & StringLookup.UnpackString("", 224353738))
                            ' The caption line depends only on ShowLabels, so it is added even
                            ' when label is empty.
                            If currentSettings.ShowLabels Then
                                oSB.AppendLine(StringLookup.UnpackString("", 1311765687) & label & StringLookup.UnpackString("", 609162221))
                            End If
                        End If
                        ' The closing cell string is appended for every cell, filled or empty,
                        ' which keeps the opening and closing strings balanced.
                        oSB.AppendLine(StringLookup.UnpackString("", 1214030478))
                    Next
                    oSB.AppendLine(StringLookup.UnpackString("", 220486696))
                Next
                pageFooter = StringLookup.UnpackString("", 369597601)
                emptyPart = ""
                pageEnd = StringLookup.UnpackString("", 134355052)
                oFS = New FileStream(currentSettings.ExportFolder & StringLookup.UnpackString("", 1159463156) & CStr(page) & StringLookup.UnpackString("", 987350345), FileMode.Create, FileAccess.ReadWrite, FileShare.None)
                oSW = New StreamWriter(oFS, Encoding.UTF8)
                ' The write order fixes the page layout: header, optional title, list report,
                ' table start, rows, footer, list report again, emptyPart (which is always empty
                ' here), and finally the end string.
                oSW.Write(pageHeader)
                oSW.Write(titleBlock)
                oSW.Write(listReport)
                oSW.Write(tableStart)
                oSW.Write(oSB.ToString())
                oSW.Write(pageFooter)
                oSW.Write(listReport)
                oSW.Write(emptyPart)
                oSW.Write(pageEnd)
                oSW.Close()
                oFS.Close()
                oFS.Dispose()
            Next

            ' The source file is chosen by StyleIndex under Application.StartupPath. It is copied
            ' with overwrite set, so repeated exports replace the style file in the export folder.
            If currentSettings.StyleIndex > 0 Then
                File.Copy(Application.StartupPath & StringLookup.UnpackString("", 1627220335) & CStr(currentSettings.StyleIndex) & StringLookup.UnpackString("", 487973673), currentSettings.ExportFolder & StringLookup.UnpackString("", 558211915), True)
            End If
        End Sub

    End Class
End Namespace
