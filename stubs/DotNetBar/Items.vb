' Stand-in for DevComponents DotNetBar (outside library, not served): the items (buttons, labels, containers, gallery, slider, progress, text box) and the controls that host them.
Namespace DevComponents.DotNetBar

    ' A list of items that tells its owner when it changes.
    Public Class SubItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseItem)

        Private ReadOnly _changed As Action

        Friend Sub New(ByVal changed As Action)
            _changed = changed
        End Sub

        Public Sub AddRange(ByVal items() As BaseItem)
            For Each item As BaseItem In items
                MyBase.InsertItem(Count, item)
            Next
            _changed()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BaseItem)
            MyBase.InsertItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BaseItem)
            MyBase.SetItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            _changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _changed()
        End Sub
    End Class

    Friend Module ItemViews
        Friend ReadOnly Tips As New ToolTip()

        ' Puts the views of the items into a panel, in order, in place of the item views it held.
        Sub Fill(ByVal panel As Control, ByVal items As IEnumerable(Of BaseItem), ByVal host As Control)
            panel.SuspendLayout()
            For i As Integer = panel.Controls.Count - 1 To 0 Step -1
                If TypeOf panel.Controls(i).Tag Is BaseItem Then panel.Controls.RemoveAt(i)
            Next
            For Each item As BaseItem In items
                item.HostControl = host
                panel.Controls.Add(item.GetView())
            Next
            panel.ResumeLayout()
        End Sub

        ' Adds menu entries for the items: buttons as menu items, labels as labels, containers by their items.
        Sub AddMenuItems(ByVal target As ToolStripItemCollection, ByVal items As IEnumerable(Of BaseItem))
            For Each item As BaseItem In items
                If TypeOf item Is ItemContainer Then
                    AddMenuItems(target, item.SubItems)
                ElseIf TypeOf item Is ButtonItem Then
                    Dim b As ButtonItem = CType(item, ButtonItem)
                    Dim mi As New ToolStripMenuItem(Markup.Plain(b.Text), b.Image)
                    mi.Checked = b.Checked
                    mi.Enabled = b.Enabled
                    mi.Visible = b.Visible
                    If b.SubItems.Count > 0 Then
                        AddMenuItems(mi.DropDownItems, b.SubItems)
                    Else
                        AddHandler mi.Click, Sub() b.PerformClick()
                    End If
                    target.Add(mi)
                ElseIf TypeOf item Is LabelItem Then
                    target.Add(New ToolStripLabel(Markup.Plain(item.Text)))
                End If
            Next
        End Sub
    End Module

    ' An item: not a control; the control that hosts it shows it through a view control made from the item.
    Public Class BaseItem
        Inherits System.ComponentModel.Component

        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _tooltip As String = ""
        Private _width As Integer
        Private _superTooltipText As String
        Protected _view As Control

        Friend HostControl As Control

        Public Event Click As EventHandler

        Public Property Name As String = ""
        Public Property Tag As Object
        Public ReadOnly Property SubItems As SubItemsCollection

        Public Sub New()
            SubItems = New SubItemsCollection(AddressOf Refresh)
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Refresh()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Refresh()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                Refresh()
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(ByVal value As String)
                _tooltip = value
                Refresh()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                Refresh()
            End Set
        End Property

        Friend Property SuperTooltipText As String
            Get
                Return _superTooltipText
            End Get
            Set(ByVal value As String)
                _superTooltipText = value
                Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Each item in this stub gets its own WinForms control as its view, built once on the
        ''' first call and reused after that. In DotNetBar, items are windowless and drawn by the
        ''' control that hosts them.
        ''' </summary>
        Friend Function GetView() As Control
            If _view Is Nothing Then
                _view = CreateView()
                _view.Tag = Me
                _view.Margin = Padding.Empty
            End If
            UpdateView(_view)
            Return _view
        End Function

        ' Brings the view up to date with the item.
        Public Overridable Sub Refresh()
            If _view IsNot Nothing Then UpdateView(_view)
        End Sub

        Public Sub RecalcSize()
            Refresh()
        End Sub

        Protected Overridable Function CreateView() As Control
            Return New Label() With {.AutoSize = True}
        End Function

        Protected Overridable Sub UpdateView(ByVal view As Control)
            view.Visible = _visible
            view.Enabled = _enabled
            If _width > 0 Then view.Width = _width
            Dim tip As String = If(String.IsNullOrEmpty(_superTooltipText), _tooltip, _superTooltipText)
            If Not String.IsNullOrEmpty(tip) OrElse Not String.IsNullOrEmpty(ItemViews.Tips.GetToolTip(view)) Then ItemViews.Tips.SetToolTip(view, tip)
        End Sub

        ' Raises Click, as a click on the item's view does.
        Public Overridable Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    ' A button; with sub-items a click opens them as a menu.
    Public Class ButtonItem
        Inherits BaseItem

        Private _checked As Boolean
        Private _image As Image
        Private _imagePosition As eImagePosition
        Private _buttonStyle As eButtonStyle
        Private _size As Size
        Private _fixedSize As Size

        Public Event MouseDown As MouseEventHandler

        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
        Public Property ImagePaddingHorizontal As Integer = 6
        Public Property ImagePaddingVertical As Integer = 6

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal text As String)
            Me.Name = name
            Me.Text = text
        End Sub

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                If value = _checked Then Return
                _checked = value
                Refresh()
                OnCheckedChanged()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                Refresh()
            End Set
        End Property

        Public Property ImagePosition As eImagePosition
            Get
                Return _imagePosition
            End Get
            Set(ByVal value As eImagePosition)
                _imagePosition = value
                Refresh()
            End Set
        End Property

        Public Property ButtonStyle As eButtonStyle
            Get
                Return _buttonStyle
            End Get
            Set(ByVal value As eButtonStyle)
                _buttonStyle = value
                Refresh()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return _size
            End Get
            Set(ByVal value As Size)
                _size = value
                Refresh()
            End Set
        End Property

        Public Property FixedSize As Size
            Get
                Return _fixedSize
            End Get
            Set(ByVal value As Size)
                _fixedSize = value
                Refresh()
            End Set
        End Property

        Protected Overridable Sub OnCheckedChanged()
        End Sub

        ' Opens the sub-items as a menu at a point on the screen.
        Public Sub Popup(ByVal screenLocation As Point)
            Dim menu As New ContextMenuStrip()
            ItemViews.AddMenuItems(menu.Items, SubItems)
            AddHandler menu.Closed, Sub() menu.BeginInvoke(New MethodInvoker(AddressOf menu.Dispose))
            menu.Show(screenLocation)
        End Sub

        Protected Overrides Function CreateView() As Control
            Dim b As New Button()
            AddHandler b.Click, Sub()
                                    If SubItems.Count > 0 Then Popup(b.PointToScreen(New Point(0, b.Height))) Else PerformClick()
                                End Sub
            AddHandler b.MouseDown, Sub(s As Object, e As MouseEventArgs) RaiseEvent MouseDown(Me, e)
            Return b
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
            Dim b As Button = CType(view, Button)
            ' With an image, the default style draws the image alone, but a ribbon bar's button keeps its text beside or under it.
            Dim imageOnly As Boolean = _image IsNot Nothing AndAlso _buttonStyle = eButtonStyle.Default AndAlso Not TypeOf HostControl Is RibbonBar
            b.Text = If(imageOnly, "", Markup.Plain(Text))
            b.Image = _image
            b.TextImageRelation = If(_imagePosition = eImagePosition.Top, TextImageRelation.ImageAboveText,
                                  If(_imagePosition = eImagePosition.Right, TextImageRelation.TextBeforeImage, TextImageRelation.ImageBeforeText))
            b.BackColor = If(_checked, Color.LightSteelBlue, SystemColors.Control)
            b.UseVisualStyleBackColor = Not _checked
            Dim fixedSize As Size = If(Not _fixedSize.IsEmpty, _fixedSize, _size)
            b.AutoSize = fixedSize.IsEmpty AndAlso Not imageOnly
            If b.AutoSize Then
                b.AutoSizeMode = AutoSizeMode.GrowAndShrink
            ElseIf Not fixedSize.IsEmpty Then
                b.Size = fixedSize
            Else
                b.Size = New Size(_image.Width + ImagePaddingHorizontal, _image.Height + ImagePaddingVertical)
            End If
            MyBase.UpdateView(view)
        End Sub
    End Class

    ' A button that opens a colour dialog and keeps the colour chosen.
    Public Class ColorPickerDropDown
        Inherits ButtonItem

        Public Property SelectedColor As Color

        Public Event SelectedColorChanged As EventHandler

        ''' <summary>
        ''' A click here opens the system colour dialog. DotNetBar's ColorPickerDropDown opens a
        ''' drop-down colour palette instead.
        ''' </summary>
        Public Overrides Sub PerformClick()
            MyBase.PerformClick()
            Using dlg As New ColorDialog()
                dlg.Color = SelectedColor
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                SelectedColor = dlg.Color
            End Using
            RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class LabelItem
        Inherits BaseItem

        Private _image As Image
        Private _font As Font

        Public Property PaddingLeft As Integer

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                Refresh()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(ByVal value As Font)
                _font = value
                Refresh()
            End Set
        End Property

        Protected Overrides Sub UpdateView(ByVal view As Control)
            Dim l As Label = CType(view, Label)
            l.Text = Markup.Plain(Text)
            l.Image = _image
            l.ImageAlign = ContentAlignment.MiddleLeft
            l.TextAlign = If(_image Is Nothing, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)
            If _font IsNot Nothing Then l.Font = _font
            l.AutoSize = Width <= 0
            If Not l.AutoSize Then l.Height = 22
            MyBase.UpdateView(view)
        End Sub
    End Class

    ' Items laid out in a row.
    Public Class ItemContainer
        Inherits BaseItem

        Protected Overrides Function CreateView() As Control
            Return New FlowLayoutPanel() With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False}
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
            ItemViews.Fill(view, SubItems, HostControl)
            MyBase.UpdateView(view)
        End Sub
    End Class

    Public Class GalleryGroup
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property DisplayOrder As Integer
    End Class

    ' Items shown as a scrolling gallery; each item may belong to a group.
    Public Class GalleryContainer
        Inherits ItemContainer

        Private ReadOnly _groupOf As New Dictionary(Of BaseItem, GalleryGroup)

        Public ReadOnly Property GalleryGroups As New List(Of GalleryGroup)
        Public Property MinimumSize As New Size(320, 90)

        Public ReadOnly Property Size As Size
            Get
                Return If(_view Is Nothing, MinimumSize, _view.Size)
            End Get
        End Property

        Public Sub SetGalleryGroup(ByVal item As BaseItem, ByVal group As GalleryGroup)
            If group Is Nothing Then _groupOf.Remove(item) Else _groupOf(item) = group
        End Sub

        Protected Overrides Function CreateView() As Control
            Return New FlowLayoutPanel() With {.AutoScroll = True, .Size = MinimumSize}
        End Function
    End Class

    ' A slider and a progress bar over the range 0 to 100.
    Public Class SliderItem
        Inherits BaseItem

        Private _value As Integer

        Public Event ValueChanged As EventHandler

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                ' This stub fixes the range at 0 to 100. DotNetBar's SliderItem takes its range
                ' from its Minimum and Maximum properties.
                value = Math.Max(0, Math.Min(100, value))
                If value = _value Then Return
                _value = value
                Refresh()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Function CreateView() As Control
            Dim t As New TrackBar() With {.AutoSize = False, .Height = 24, .Width = 100, .TickStyle = TickStyle.None, .Maximum = 100}
            AddHandler t.ValueChanged, Sub() Value = t.Value
            Return t
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
            CType(view, TrackBar).Value = _value
            MyBase.UpdateView(view)
        End Sub
    End Class

    Public Class ProgressBarItem
        Inherits BaseItem

        Private _value As Integer

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                _value = value
                Refresh()
            End Set
        End Property

        Protected Overrides Function CreateView() As Control
            Return New ProgressBar() With {.Width = 100, .Height = 16}
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
            CType(view, ProgressBar).Value = Math.Max(0, Math.Min(100, _value))
            MyBase.UpdateView(view)
        End Sub
    End Class

    ' A text box item; its TextBox is the view.
    Public Class TextBoxItem
        Inherits BaseItem

        Public ReadOnly Property TextBox As New TextBox() With {.Width = 120}

        Public Event InputTextChanged(ByVal sender As Object)
        Public Event TextChanged As EventHandler
        Public Event KeyDown As KeyEventHandler

        Public Sub New()
            AddHandler TextBox.TextChanged, Sub()
                                                RaiseEvent InputTextChanged(Me)
                                                RaiseEvent TextChanged(Me, EventArgs.Empty)
                                            End Sub
            AddHandler TextBox.KeyDown, Sub(s As Object, e As KeyEventArgs) RaiseEvent KeyDown(Me, e)
        End Sub

        Protected Overrides Function CreateView() As Control
            Return TextBox
        End Function
    End Class

    ' A control that shows items in a row, each as its view; rebuilt when the items change.
    Public Class ItemHostControl
        Inherits FlowLayoutPanel

        Public ReadOnly Property Items As SubItemsCollection

        Public Sub New()
            Items = New SubItemsCollection(AddressOf RecalcLayout)
            WrapContents = False
        End Sub

        Public Sub RecalcLayout()
            ItemViews.Fill(Me, Items, Me)
        End Sub

        ' Items keep the sizes they are given: the form's scaling does not change them.
        Protected Overrides ReadOnly Property ScaleChildren As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class ItemPanel
        Inherits ItemHostControl

        Public Property LicenseKey As String = ""
        Public ReadOnly Property BackgroundStyle As New ElementStyle()
    End Class

    Public Class RibbonBar
        Inherits ItemHostControl
    End Class

    Public Class Bar
        Inherits ItemHostControl
    End Class

End Namespace
