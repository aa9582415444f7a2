' Stand-in for DevComponents DotNetBar (outside library, not served): the ribbon (tabs with their panels) and the tab control.
Namespace DevComponents.DotNetBar

    ' A ribbon tab; selecting it shows its Panel.
    Public Class RibbonTabItem
        Inherits ButtonItem

        Private _fontBold As Boolean

        Public Property Panel As RibbonPanel

        Public Property FontBold As Boolean
            Get
                Return _fontBold
            End Get
            Set(ByVal value As Boolean)
                _fontBold = value
                Refresh()
            End Set
        End Property

        Private Sub [Select]()
            Dim ribbon As RibbonControl = TryCast(HostControl?.Parent, RibbonControl)
            If ribbon IsNot Nothing Then ribbon.SelectedRibbonTabItem = Me
        End Sub

        Protected Overrides Sub OnCheckedChanged()
            If Checked Then [Select]()
        End Sub

        Public Overrides Sub PerformClick()
            MyBase.PerformClick()
            [Select]()
        End Sub

        Protected Overrides Sub UpdateView(ByVal view As Control)
            MyBase.UpdateView(view)
            If view.Font.Bold <> _fontBold Then view.Font = New Font(view.Font, If(_fontBold, FontStyle.Bold, FontStyle.Regular))
        End Sub
    End Class

    Public Class RibbonPanel
        Inherits Panel
    End Class

    ' A row of tab items above the panels (RibbonPanels) they show.
    Public Class RibbonControl
        Inherits Panel

        Private ReadOnly _strip As New ItemHostControl() With {.Height = 28, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        Private _selected As RibbonTabItem

        Public Event SelectedRibbonTabChanged As EventHandler

        Public Sub New()
            Padding = New Padding(0, _strip.Height, 0, 0)
            Controls.Add(_strip)
        End Sub

        ' The tabs and other items shown in the row at the top.
        Public ReadOnly Property Items As SubItemsCollection
            Get
                Return _strip.Items
            End Get
        End Property

        Public Property SelectedRibbonTabItem As RibbonTabItem
            Get
                Return _selected
            End Get
            Set(ByVal value As RibbonTabItem)
                If value Is _selected Then Return
                _selected = value
                For Each tab As RibbonTabItem In Items.OfType(Of RibbonTabItem)()
                    tab.Checked = tab Is value
                    If tab.Panel IsNot Nothing Then tab.Panel.Visible = tab Is value
                Next
                RaiseEvent SelectedRibbonTabChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' The first tab is selected once the form has loaded, so that the form's handler of the change finds what Load set up.
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            Dim form As Form = FindForm()
            If form Is Nothing Then SelectFirstTab() Else AddHandler form.Load, Sub() SelectFirstTab()
        End Sub

        Private Sub SelectFirstTab()
            If _selected Is Nothing Then
                Dim tabs As List(Of RibbonTabItem) = Items.OfType(Of RibbonTabItem)().ToList()
                SelectedRibbonTabItem = If(tabs.FirstOrDefault(Function(t) t.Checked), tabs.FirstOrDefault())
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            _strip.Width = ClientSize.Width
        End Sub
    End Class

    ' A tab of a TabControl; selecting it shows its AttachedControl.
    Public Class TabItem
        Inherits BaseItem

        Public Property AttachedControl As Control

        Public Overrides Sub PerformClick()
            MyBase.PerformClick()
            Dim tabs As TabControl = TryCast(HostControl?.Parent, TabControl)
            If tabs IsNot Nothing Then tabs.SelectedTab = Me
        End Sub

        Protected Overrides Function CreateView() As Control
            Dim b As New Button() With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            AddHandler b.Click, Sub() PerformClick()
            Return b
        End Function

        Protected Overrides Sub UpdateView(ByVal view As Control)
            view.Text = Markup.Plain(Text)
            MyBase.UpdateView(view)
        End Sub
    End Class

    Public Class TabControlPanel
        Inherits Panel

        Public Property TabItem As TabItem
    End Class

    ' A row of tabs above the panels (TabControlPanels) they show.
    Public Class TabControl
        Inherits Panel

        Private ReadOnly _strip As New ItemHostControl() With {.Height = 28, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        Private _selected As TabItem

        Public Sub New()
            Padding = New Padding(0, _strip.Height, 0, 0)
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Tabs As SubItemsCollection
            Get
                Return _strip.Items
            End Get
        End Property

        Public Property SelectedTab As TabItem
            Get
                Return _selected
            End Get
            Set(ByVal value As TabItem)
                ' This stub raises no event when the selection changes. DotNetBar's TabControl
                ' raises SelectedTabChanged.
                _selected = value
                For Each tab As TabItem In Tabs.OfType(Of TabItem)()
                    If tab.AttachedControl IsNot Nothing Then tab.AttachedControl.Visible = tab Is value
                Next
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If _selected Is Nothing Then SelectedTab = Tabs.OfType(Of TabItem)().FirstOrDefault()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            _strip.Width = ClientSize.Width
        End Sub
    End Class

End Namespace
