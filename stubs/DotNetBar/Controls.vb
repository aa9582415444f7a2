' Stand-in for DevComponents DotNetBar (outside library, not served): the forms, buttons, labels, panels, splitter, tooltip, style values and enums.
Namespace DevComponents.DotNetBar

    Public Enum eDotNetBarStyle
        Office2007
    End Enum

    Public Enum eColorSchemePart
        None
        BarBackground
        BarBackground2
        BarCaptionText
        BarDockedBorder
        ItemPressedBackground2
        ItemText
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum

    Public Enum eStyleBorderType
        None
        Solid
    End Enum

    Public Enum eCornerType
        Square
        Rounded
    End Enum

    Public Enum eStyleTextAlignment
        Near
        Center
    End Enum

    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum

    Public Enum eTooltipColor
        System
        Gray
        Lemon
    End Enum

    Public Enum eButtonColor
        OrangeWithBackground
        Office2007WithBackground
    End Enum

    Public Enum eImagePosition
        Left
        Right
        Top
    End Enum

    Public Enum eButtonStyle
        [Default]
        ImageAndText
    End Enum

    ' The look values that designer files assign; kept, not drawn.
    Public Class ElementStyle
        Public Property [Class] As String = ""
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorGradientAngle As Integer
        Public Property BorderColor As Color
        Public Property BorderColorSchemePart As eColorSchemePart
        Public Property BorderBottom As eStyleBorderType
        Public Property BorderLeft As eStyleBorderType
        Public Property BorderRight As eStyleBorderType
        Public Property BorderTop As eStyleBorderType
        Public Property BorderBottomWidth As Integer
        Public Property BorderLeftWidth As Integer
        Public Property BorderRightWidth As Integer
        Public Property BorderTopWidth As Integer
        Public Property CornerDiameter As Integer
        Public Property CornerType As eCornerType
        Public Property PaddingBottom As Integer
        Public Property PaddingLeft As Integer
        Public Property PaddingRight As Integer
        Public Property PaddingTop As Integer
        Public Property TextAlignment As eStyleTextAlignment
        Public Property TextLineAlignment As eStyleTextAlignment
        Public Property TextColorSchemePart As eColorSchemePart
    End Class

    Friend Module Markup
        ' Text without its markup tags (<b>, <font ...>, <a ...>, <br/>).
        Function Plain(ByVal text As String) As String
            If text Is Nothing Then Return ""
            text = System.Text.RegularExpressions.Regex.Replace(text, "<br\s*/?>", vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Return System.Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(text, "<[^>]*>", ""))
        End Function
    End Module

    ''' <summary>
    ''' A plain Form in this stub; the library's ribbon form draws its own styled frame and caption.
    ''' </summary>
    Public Class Office2007RibbonForm
        Inherits Form
    End Class

    Public Class ButtonX
        Inherits Button

        Private _imagePosition As eImagePosition

        Public Property ColorTable As eButtonColor

        Public Property ImagePosition As eImagePosition
            Get
                Return _imagePosition
            End Get
            Set(ByVal value As eImagePosition)
                _imagePosition = value
                TextImageRelation = If(value = eImagePosition.Right, TextImageRelation.TextBeforeImage,
                                    If(value = eImagePosition.Top, TextImageRelation.ImageAboveText, TextImageRelation.ImageBeforeText))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries no data in this stub, unlike the library's event arguments, which give the clicked
    ''' link's href and name.
    ''' </summary>
    Public Class MarkupLinkClickEventArgs
        Inherits EventArgs
    End Class

    ' A label whose text may hold markup: drawn without the tags; a click on a label with a link raises MarkupLinkClick.
    Public Class LabelX
        Inherits Label

        Public Event MarkupLinkClick(ByVal sender As Object, ByVal e As MarkupLinkClickEventArgs)

        Public Property TextAlignment As StringAlignment = StringAlignment.Near
        Public Property TextLineAlignment As StringAlignment = StringAlignment.Center
        Public Property FocusCuesEnabled As Boolean = True

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim r As Rectangle = ClientRectangle
            If Image IsNot Nothing Then
                e.Graphics.DrawImage(Image, r.X, r.Y + (r.Height - Image.Height) \ 2, Image.Width, Image.Height)
                r.X += Image.Width + 2
                r.Width -= Image.Width + 2
            End If
            Using sf As New StringFormat(), b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                sf.Alignment = TextAlignment
                sf.LineAlignment = TextLineAlignment
                e.Graphics.DrawString(Markup.Plain(Text), Font, b, r, sf)
            End Using
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Dim link As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(Text, "<a\b([^>]*)>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If link.Success Then RaiseEvent MarkupLinkClick(Me, New MarkupLinkClickEventArgs())
        End Sub
    End Class

    Public Class PanelEx
        Inherits Panel
    End Class

    Public Class ExpandedChangeEventArgs
        Inherits EventArgs
    End Class

    ' A panel with a title bar; the arrow at the right end of the title collapses it to the title and opens it again.
    Public Class ExpandablePanel
        Inherits Panel

        Private _titleText As String = ""
        Private _titleHeight As Integer = 26
        Private _expanded As Boolean = True
        Private _openSize As Size

        Public Event ExpandedChanged(ByVal sender As Object, ByVal e As ExpandedChangeEventArgs)

        Public Sub New()
            Padding = New Padding(0, _titleHeight, 0, 0)
            ResizeRedraw = True
        End Sub

        Public Property TitleText As String
            Get
                Return _titleText
            End Get
            Set(ByVal value As String)
                _titleText = value
                Invalidate()
            End Set
        End Property

        Public Property TitleHeight As Integer
            Get
                Return _titleHeight
            End Get
            Set(ByVal value As Integer)
                _titleHeight = value
                Padding = New Padding(0, value, 0, 0)
                Invalidate()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                If value = _expanded Then Return
                _expanded = value
                Dim sideways As Boolean = Dock = DockStyle.Left OrElse Dock = DockStyle.Right
                If Not value Then
                    _openSize = Size
                    If sideways Then Width = _titleHeight Else Height = _titleHeight
                ElseIf sideways Then
                    Width = _openSize.Width
                Else
                    Height = _openSize.Height
                End If
                RaiseEvent ExpandedChanged(Me, New ExpandedChangeEventArgs())
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _titleHeight <= 0 Then Return
            Dim r As New Rectangle(0, 0, Width, _titleHeight)
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, r)
            Using sf As New StringFormat()
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.EllipsisCharacter
                sf.FormatFlags = StringFormatFlags.NoWrap
                e.Graphics.DrawString(Markup.Plain(_titleText), Font, SystemBrushes.ActiveCaptionText, New Rectangle(4, 0, Width - _titleHeight - 4, _titleHeight), sf)
                sf.Alignment = StringAlignment.Center
                e.Graphics.DrawString(If(_expanded, "▲", "▼"), Font, SystemBrushes.ActiveCaptionText, New Rectangle(Width - _titleHeight, 0, _titleHeight, _titleHeight), sf)
            End Using
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Y < _titleHeight AndAlso e.X >= Width - _titleHeight Then Expanded = Not Expanded
        End Sub
    End Class

    Public Class ExpandableSplitter
        Inherits Splitter

        ''' <summary>
        ''' Only stored in this stub; the splitter draws no expand button and never collapses this
        ''' control, while the library's splitter collapses and restores it on click.
        ''' </summary>
        Public Property ExpandableControl As Control
        Public Property BackColor2 As Color
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property ExpandFillColor As Color
        Public Property ExpandFillColorSchemePart As eColorSchemePart
        Public Property ExpandLineColor As Color
        Public Property ExpandLineColorSchemePart As eColorSchemePart
        Public Property GripDarkColor As Color
        Public Property GripDarkColorSchemePart As eColorSchemePart
        Public Property GripLightColor As Color
        Public Property GripLightColorSchemePart As eColorSchemePart
        Public Property HotBackColor As Color
        Public Property HotBackColor2 As Color
        Public Property HotBackColorSchemePart As eColorSchemePart
        Public Property HotBackColor2SchemePart As eColorSchemePart
        Public Property HotExpandFillColor As Color
        Public Property HotExpandFillColorSchemePart As eColorSchemePart
        Public Property HotExpandLineColor As Color
        Public Property HotExpandLineColorSchemePart As eColorSchemePart
        Public Property HotGripDarkColor As Color
        Public Property HotGripDarkColorSchemePart As eColorSchemePart
        Public Property HotGripLightColor As Color
        Public Property HotGripLightColorSchemePart As eColorSchemePart
    End Class

    Public Class SuperTooltipInfo
        Public Property HeaderText As String
        Public Property FooterText As String
        Public Property BodyText As String
        Public Property Color As eTooltipColor
        Public Property HeaderVisible As Boolean = True
        Public Property FooterVisible As Boolean = True

        ''' <summary>
        ''' bodyImage and footerImage are ignored in this stub, so only text reaches the tip; the
        ''' library shows these images in the tooltip.
        ''' </summary>
        Public Sub New(ByVal headerText As String, ByVal footerText As String, ByVal bodyText As String, ByVal bodyImage As Image, ByVal footerImage As Image, ByVal color As eTooltipColor)
            Me.HeaderText = headerText
            Me.FooterText = footerText
            Me.BodyText = bodyText
            Me.Color = color
        End Sub

        ''' <summary>
        ''' customSize is ignored in this stub; the plain ToolTip sizes itself to its text.
        ''' </summary>
        Public Sub New(ByVal headerText As String, ByVal footerText As String, ByVal bodyText As String, ByVal bodyImage As Image, ByVal footerImage As Image, ByVal color As eTooltipColor,
                       ByVal headerVisible As Boolean, ByVal footerVisible As Boolean, ByVal customSize As Size)
            Me.New(headerText, footerText, bodyText, bodyImage, footerImage, color)
            Me.HeaderVisible = headerVisible
            Me.FooterVisible = footerVisible
        End Sub

        ' The tip as plain text: header, body and footer on their own lines.
        Public Overrides Function ToString() As String
            Dim parts As New List(Of String)
            If HeaderVisible AndAlso Not String.IsNullOrEmpty(HeaderText) Then parts.Add(Markup.Plain(HeaderText))
            If Not String.IsNullOrEmpty(BodyText) Then parts.Add(Markup.Plain(BodyText))
            If FooterVisible AndAlso Not String.IsNullOrEmpty(FooterText) Then parts.Add(Markup.Plain(FooterText))
            Return String.Join(vbCrLf, parts)
        End Function
    End Class

    ' Keeps one SuperTooltipInfo per control, item or other object and shows it with a ToolTip.
    Public Class SuperTooltip
        Inherits System.ComponentModel.Component

        Private ReadOnly _infos As New Dictionary(Of Object, SuperTooltipInfo)
        Private ReadOnly _tip As New ToolTip()
        Private _shownOn As Control

        ''' <summary>
        ''' Kept but never read in this stub.
        ''' </summary>
        Public Property LicenseKey As String = ""

        Public Property ShowTooltipImmediately As Boolean
            Get
                Return _tip.InitialDelay = 0
            End Get
            Set(ByVal value As Boolean)
                _tip.InitialDelay = If(value, 0, 500)
            End Set
        End Property

        ' Seconds a tip stays up.
        Public Property TooltipDuration As Integer
            Get
                Return _tip.AutoPopDelay \ 1000
            End Get
            Set(ByVal value As Integer)
                _tip.AutoPopDelay = value * 1000
            End Set
        End Property

        Public Sub SetSuperTooltip(ByVal target As Object, ByVal info As SuperTooltipInfo)
            If target Is Nothing Then Return
            If info Is Nothing Then _infos.Remove(target) Else _infos(target) = info
            Dim text As String = If(info Is Nothing, Nothing, info.ToString())
            If TypeOf target Is Control Then
                _tip.SetToolTip(CType(target, Control), text)
            ElseIf TypeOf target Is BaseItem Then
                ' For items, the stub only stores the text; nothing here displays a tooltip for a
                ' BaseItem.
                CType(target, BaseItem).SuperTooltipText = text
            End If
        End Sub

        ' Shows the tip kept for the target at a point on the screen, over the active form.
        Public Sub ShowTooltip(ByVal target As Object, ByVal screenLocation As Point)
            Dim info As SuperTooltipInfo = Nothing
            _infos.TryGetValue(target, info)
            Dim f As Form = Form.ActiveForm
            If info Is Nothing OrElse f Is Nothing Then Return
            _shownOn = f
            _tip.Show(info.ToString(), f, f.PointToClient(screenLocation), _tip.AutoPopDelay)
        End Sub

        Public Sub HideTooltip()
            If _shownOn IsNot Nothing Then _tip.Hide(_shownOn)
            _shownOn = Nothing
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Controls

    ' A check box; in the RadioButton style a click only checks it, and checking it unchecks the radio-style siblings.
    Public Class CheckBoxX
        Inherits CheckBox

        Private _style As eCheckBoxStyle

        Public Property CheckValue As Object
        Public Property FocusCuesEnabled As Boolean = True

        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return _style
            End Get
            Set(ByVal value As eCheckBoxStyle)
                _style = value
                AutoCheck = value <> eCheckBoxStyle.RadioButton
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If _style = eCheckBoxStyle.RadioButton AndAlso Not Checked Then Checked = True
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            If _style = eCheckBoxStyle.RadioButton AndAlso Checked AndAlso Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    Dim other As CheckBoxX = TryCast(c, CheckBoxX)
                    If other IsNot Nothing AndAlso other IsNot Me AndAlso other.CheckBoxStyle = eCheckBoxStyle.RadioButton Then other.Checked = False
                Next
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    Public Class TextBoxX
        Inherits TextBox

        Public ReadOnly Property Border As New ElementStyle()
    End Class

    Public Class ComboBoxEx
        Inherits ComboBox
    End Class

    Public Class MaskedTextBoxAdv
        Inherits MaskedTextBox
    End Class

    Public Class DataGridViewX
        Inherits DataGridView
    End Class

    ' A panel with its Text drawn as a title; children placed by the designer sit below the title.
    Public Class GroupPanel
        Inherits Panel

        Private _moved As Boolean

        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DrawTitleBox As Boolean = True
        Public ReadOnly Property Style As New ElementStyle()

        Public Sub New()
            ResizeRedraw = True
        End Sub

        Private ReadOnly Property TitleHeight As Integer
            Get
                Return If(String.IsNullOrEmpty(Text), 0, Font.Height + 4)
            End Get
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If _moved Then Return
            _moved = True
            For Each c As Control In Controls
                If c.Dock = DockStyle.None Then c.Top += TitleHeight
            Next
            Padding = New Padding(0, TitleHeight, 0, 0)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            If TitleHeight = 0 Then Return
            Using sf As New StringFormat()
                sf.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(Markup.Plain(Text), Font, SystemBrushes.ControlText, New Rectangle(4, 0, Width - 8, TitleHeight), sf)
            End Using
        End Sub
    End Class

End Namespace
