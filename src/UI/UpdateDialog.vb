' A form that lists command link buttons and closes as soon as one is clicked, giving OK and
' recording that button as SelectedItem. Closing it any other way gives Cancel. Assigning Items
' lays the buttons out in a column and resizes the form. ButtonPanelShown and DismissButton are
' kept in step: the bottom panel is shown exactly when the form's CancelButton is CloseButton, and
' each setter adjusts the form height only when its value actually changes. Item borders are shown
' only while the form is active.
Namespace UI
Public Class UpdateDialog
    Inherits Form

    ''' <summary>
    ''' Never Nothing: both the constructor and the Items setter fall back to an empty list.
    ''' </summary>
    Private _items As List(Of Controls.CommandLinkButton)
    Private _selectedItem As Controls.CommandLinkButton
    Private _buttonPanelShown As Boolean

#Region "Public Methods/Properties"
    ' Methods
    Public Sub New()
        InitializeComponent()
        AddHandler ButtonPanel.Paint, AddressOf ButtonPanel_Paint
        _items = New List(Of Controls.CommandLinkButton)()
        Me._selectedItem = Nothing

        ' Cancel is the default, so closing without choosing an item reports Cancel.
        Me.DialogResult = DialogResult.Cancel
        ' Setting this field before DismissButton matters: when DismissButton then sets
        ' ButtonPanelShown to True, nothing changes, so the panel height is not added twice.
        Me._buttonPanelShown = True
        Me.DismissButton = CloseButton
    End Sub

    Public Sub New(ByVal subitems As List(Of Controls.CommandLinkButton))
        Me.New()
        Me.Items = subitems
    End Sub

    ' Properties
    Public Property Title() As String
        Get
            Return Me.TitleLabel.Text
        End Get
        Set(ByVal value As String)
            Me.TitleLabel.Text = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return Me.MessageLabel.Text
        End Get
        Set(ByVal value As String)
            Me.MessageLabel.Text = value
        End Set
    End Property

    Public ReadOnly Property SelectedItem() As Controls.CommandLinkButton
        Get
            Return Me._selectedItem
        End Get
    End Property

    Public Property Items() As List(Of Controls.CommandLinkButton)
        Get
            Return Me._items
        End Get

        Set(ByVal value As List(Of Controls.CommandLinkButton))
            ' Old buttons are detached and removed from the form before the new list is laid out.
            For Each usc As Controls.CommandLinkButton In Me._items
                RemoveHandler usc.CustomClick, AddressOf Item_CustomClick
                Me.Controls.Remove(usc)
            Next

            ' A Nothing value becomes an empty list, so the check below always passes.
            Me._items = If(value, New List(Of Controls.CommandLinkButton)())
            If (Me._items Is Nothing = False) Then
                If (Me._items.Count > 0) Then
                    Dim location As Point = New Point(16, 100)
                    ' Only the first button's height is used to size the form, so the layout
                    ' assumes all buttons share it.
                    Dim itemHeight As Integer = -1
                    For Each usc As Controls.CommandLinkButton In Me._items
                        Me.Controls.Add(usc)
                        AddHandler usc.CustomClick, AddressOf Item_CustomClick
                        usc.Location = location
                        location.Y += usc.Height
                        If (itemHeight = -1) Then
                            itemHeight = usc.Height
                        End If
                    Next
                    ' One extra item height is left as slack. For example, 3 buttons of height 50
                    ' give 100 + 4 × 50 = 300, plus the panel height when the panel is shown.
                    Dim newHeight As Integer = 100 + (Me._items.Count + 1) * itemHeight
                    If (Me.ButtonPanelShown = True) Then
                        newHeight += Me.ButtonPanel.Height
                    End If
                    Me.Height = newHeight
                End If
            End If
        End Set
    End Property


    Public Property ButtonPanelShown() As Boolean
        Get
            Return Me._buttonPanelShown
        End Get

        Set(ByVal value As Boolean)
            Dim changed As Boolean = False
            ' Height is changed only on a real change, so repeated assignments do not keep growing
            ' or shrinking the form.
            If (Me._buttonPanelShown <> value) Then
                changed = True
            End If
            Me._buttonPanelShown = value
            If (changed = False) Then
                Return
            End If

            If (Me._buttonPanelShown = True) Then
                Me.Height += Me.ButtonPanel.Height
                Me.ButtonPanel.Visible = True

                Me.CancelButton = CloseButton
            Else
                Me.Height -= Me.ButtonPanel.Height
                Me.ButtonPanel.Visible = False

                ' Another CancelButton that was set separately is left in place.
                If (Object.ReferenceEquals(Me.CancelButton, CloseButton) = True) Then
                    Me.CancelButton = Nothing
                End If
            End If

            Me.Invalidate()
        End Set
    End Property

    Public Property DismissButton() As IButtonControl
        Get
            Return Me.CancelButton
        End Get

        Set(ByVal value As IButtonControl)
            Dim changed As Boolean = False
            If (Object.ReferenceEquals(Me.CancelButton, value) = False) Then
                changed = True
            End If

            Me.CancelButton = value
            If (changed = False) Then
                Exit Property
            End If

            ' Any button other than CloseButton, Nothing included, hides the panel.
            If (Object.ReferenceEquals(Me.CancelButton, CloseButton) = True) Then
                Me.ButtonPanelShown = True
            Else
                Me.ButtonPanelShown = False
            End If

            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "Protected Methods/Properties"
    ' Methods
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        Me.ShowItemBorders(True)
    End Sub

    Protected Overrides Sub OnDeactivate(ByVal e As EventArgs)
        MyBase.OnDeactivate(e)
        Me.ShowItemBorders(False)
    End Sub

    ''' <summary>
    ''' Handlers are detached on close. The buttons themselves stay in the Controls collection.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        For Each usc As Controls.CommandLinkButton In Me._items
            RemoveHandler usc.CustomClick, AddressOf Item_CustomClick
        Next


        MyBase.OnClosed(e)
    End Sub
#End Region

#Region "Private Methods"
    ' Methods
    Private Sub ButtonPanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim borderPen As Pen = New Pen(Color.FromArgb(223, 223, 223))
        ' Draws a light grey line along the panel's top edge, as wide as the form's client area.
        e.Graphics.DrawLine(borderPen, Me.ClientRectangle.X, Me.ClientRectangle.Y, (Me.ClientRectangle.X + Me.ClientRectangle.Width), Me.ClientRectangle.Y)
        borderPen.Dispose()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ShowItemBorders(ByVal show As Boolean)
        For Each usc As Controls.CommandLinkButton In Me._items
            usc.SetShowBorder(show)
        Next
    End Sub

    Private Sub Item_CustomClick(ByVal sender As Object, ByVal e As EventArgs)
        ' OK is set even when the sender is not a CommandLinkButton. In that case SelectedItem
        ' keeps its previous value.
        Me.DialogResult = DialogResult.OK

        If (sender Is Nothing) Then
            Me.Close()
            Return
        End If

        Dim usc As Controls.CommandLinkButton = TryCast(sender, Controls.CommandLinkButton)
        If (Not usc Is Nothing) Then
            Me._selectedItem = usc
        End If

        Me.Close()
    End Sub
#End Region

End Class
End Namespace
