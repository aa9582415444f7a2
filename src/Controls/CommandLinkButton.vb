' Provides a command-link style button that either lets the operating system draw it or paints an
' imitation itself, chosen by NativeMethods.SystemDrawsCommandLinks. In native mode, CreateParams
' adds a style bit and the note and state are sent to the window handle as messages. In emulated
' mode, the title label, subtitle label and icon box show the text, note and an image, and hover
' and click events from the button and its child controls are wired in the constructor. The
' private ControlIsHot and ShowBorder properties feed OnPaint, which draws a gradient or border
' outline around those children.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace Controls
    Public Class CommandLinkButton

#Region "Attributes"

        ''' <summary>
        ''' Backing field for State. It starts at Off, so the State setter does nothing until a
        ''' different value is assigned.
        ''' </summary>
        Private _CommandLinkButtonType As LinkState
        ''' <summary>
        ''' Hover flag read by OnPaint and by the State setter to pick between the two Off images.
        ''' </summary>
        Private _CommandLinkMouseOver As Boolean
        Private _CommandLinkShowBorder As Boolean
        Private _CommandLinkForeColor As Color
        Private _CommandLinkForeColorMouseOver As Color
        Private _Text As String
        Private _CommandLinkNote As String
        Public Event CustomClick As EventHandler

#End Region

        Public Enum LinkState
            Off
            [On]
        End Enum

        ''' <summary>
        ''' Read by WinForms when the window handle is created, so the native style bit takes effect
        ''' only if the flag is already set at that point.
        ''' </summary>
        Protected Overrides ReadOnly Property CreateParams() As CreateParams
            Get
                Dim cParams As CreateParams = MyBase.CreateParams
                'BS_COMMANDLINK
                If NativeMethods.SystemDrawsCommandLinks = True Then
                    cParams.Style = cParams.Style Or 14
                End If
                Return cParams
            End Get
        End Property

#Region "Constructors"

        Public Sub New()
            InitializeComponent()

            ' Emulated mode. The child controls cover most of the button, so their MouseLeave and
            ' Click events are wired here as well as the button's own.
            If Not NativeMethods.SystemDrawsCommandLinks = True Then 'running under XP

                'Set the Button's Style
                Me.FlatStyle = Windows.Forms.FlatStyle.Standard

                'Set MouseOver Events
                AddHandler MouseEnter, AddressOf CommandLinkButton_MouseEnter
                ' MouseEnter is wired only on the button itself, while MouseLeave is wired on
                ' every child too. The leave handler then rechecks where the pointer actually is.
                AddHandler MouseLeave, AddressOf CommandLinkButton_MouseLeave
                AddHandler subtitleLabel.MouseLeave, AddressOf CommandLinkButton_MouseLeave
                AddHandler titleLabel.MouseLeave, AddressOf CommandLinkButton_MouseLeave
                AddHandler iconBox.MouseLeave, AddressOf CommandLinkButton_MouseLeave

                'Set Click Events
                AddHandler MyBase.Click, AddressOf CommandLinkButton_Click
                ' Child clicks are forwarded to the button's Click. Because MyBase.Click is routed
                ' to CustomClick only inside this branch, CustomClick is raised only in emulated
                ' mode.
                AddHandler subtitleLabel.Click, AddressOf CommandLinkReplacedLabels_Click
                AddHandler titleLabel.Click, AddressOf CommandLinkReplacedLabels_Click
                AddHandler iconBox.Click, AddressOf CommandLinkReplacedLabels_Click

                Me.iconBox.Image = New Bitmap(Me.GetType, "CommandLinkButton.png")

                'Set the Default BackColor to the Parent's BackColor
                If Not Me.Parent Is Nothing Then Me.BackColor = Me.Parent.BackColor

                _CommandLinkForeColor = Color.FromArgb(21, 28, 85)
                _CommandLinkForeColorMouseOver = Color.FromArgb(7, 74, 229)

                titleLabel.ForeColor = _CommandLinkForeColor
                subtitleLabel.ForeColor = _CommandLinkForeColor
                ' Both backing fields are already False, so these setters see no change and do not
                ' invalidate. They only fix the starting values.
                ControlIsHot = False
                ShowBorder = False

            Else 'not running under XP

                ' Native mode uses FlatStyle.System so the OS draws the control, and the child
                ' controls are hidden.
                Me.FlatStyle = Windows.Forms.FlatStyle.System
                titleLabel.Visible = False
                subtitleLabel.Visible = False
                iconBox.Visible = False

            End If

        End Sub

        Public Sub New(ByVal intButtonType As LinkState)
            ' The overloads chain into each other, so the parameterless constructor and its mode
            ' setup always run before State, Text or SubText is assigned.
            Me.New()
            Me.State = intButtonType
        End Sub

        Public Sub New(ByVal intButtonType As LinkState, ByVal strText As String)
            Me.New(intButtonType)
            Me.Text = strText
        End Sub

        Public Sub New(ByVal intButtonType As LinkState, ByVal strText As String, ByVal strNote As String)
            Me.New(intButtonType, strText)
            Me.SubText = strNote
        End Sub

        <Browsable(True)> _
        <Bindable(True)> _
        <EditorBrowsable(EditorBrowsableState.Always)> _
        <DefaultValue("Lorem Ipsum")> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Public Overrides Property Text() As String
            Get
                ' Returns the stored copy rather than MyBase.Text. The two differ in emulated
                ' mode, where the base text is never assigned.
                Return _Text
            End Get
            Set(ByVal Value As String)
                If Not NativeMethods.SystemDrawsCommandLinks = True Then
                    ' In emulated mode only the title label shows the value, and the button's own
                    ' base text is left unchanged.
                    Me.titleLabel.Text = Value
                Else
                    MyBase.Text = Value
                End If
                _Text = Value
            End Set
        End Property

        <Browsable(True)> _
        <Bindable(True)> _
        <EditorBrowsable(EditorBrowsableState.Always)> _
        <DefaultValue("Lorem Ipsum")> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Public Property SubText() As String
            Get
                Return _CommandLinkNote
            End Get
            Set(ByVal Value As String)
                If Not NativeMethods.SystemDrawsCommandLinks = True Then
                    Me.subtitleLabel.Text = Value
                Else
                    ' Sends the note string to the native control through message 5641. Reading
                    ' Me.Handle creates the window if it does not exist yet.
                    NativeMethods.SendMessage(Me.Handle, 5641UI, IntPtr.Zero, Value)
                End If
                _CommandLinkNote = Value
            End Set
        End Property

        <Browsable(True)> _
        <Bindable(True)> _
        <EditorBrowsable(EditorBrowsableState.Always)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        <DefaultValue(LinkState.Off)> _
        Public Property State() As LinkState
            Get
                Return _CommandLinkButtonType
            End Get
            Set(ByVal Value As LinkState)
                ' Acts only on a real change. Assigning Off to a new control, whose state is
                ' already Off, therefore keeps the image loaded by the constructor.
                If _CommandLinkButtonType <> Value Then
                    If Not NativeMethods.SystemDrawsCommandLinks = True Then
                        Me.FlatStyle = Windows.Forms.FlatStyle.Standard
                        Select Case Value
                            Case LinkState.Off
                                ' The Off image depends on hover: the topline variant is used
                                ' while the pointer is over the control. ControlIsHot swaps these
                                ' same two images later.
                                If _CommandLinkMouseOver = False Then
                                    Me.iconBox.Image = New Bitmap(Me.GetType, "LinkStyle.png")
                                Else
                                    Me.iconBox.Image = New Bitmap(Me.GetType, "LinkStyle-topline.png")
                                End If
                            Case LinkState.On
                                Me.iconBox.Image = New Bitmap(Me.GetType, "ButtonStyle.png")
                            ' Reached only by integer values cast to LinkState that match neither
                            ' member.
                            Case Else
                                Me.iconBox.Image = Nothing
                        End Select
                        Me.Invalidate()
                    Else
                        If Value = LinkState.On Then
                            ' Native mode passes 1 or 0 as the last argument of message 5644
                            ' instead of changing any image.
                            NativeMethods.SendMessage(Me.Handle, 5644UI, 0, 1)
                        Else
                            NativeMethods.SendMessage(Me.Handle, 5644UI, 0, 0)
                        End If
                    End If
                    _CommandLinkButtonType = Value
                End If
            End Set
        End Property

        Public Sub SetShowBorder(ByVal show As Boolean)
            ShowBorder = show
        End Sub

#End Region

#Region "XP & Mouse Handling"

        ''' <summary>
        ''' True when the containing form's AcceptButton is this very instance. OnPaint uses it to
        ''' decide whether ShowBorder draws anything.
        ''' </summary>
        Private ReadOnly Property isDefault() As Boolean
            Get
                Return Object.ReferenceEquals(Me.FindForm.AcceptButton, Me)
            End Get
        End Property

        Private Property ControlIsHot() As Boolean
            Get
                Return _CommandLinkMouseOver
            End Get
            Set(ByVal Value As Boolean)
                Dim changed As Boolean = False
                If _CommandLinkMouseOver <> Value Then changed = True
                ' The field is stored in both modes, but repainting and the colour and image swaps
                ' happen only in emulated mode and only on an actual change.
                _CommandLinkMouseOver = Value
                If Not NativeMethods.SystemDrawsCommandLinks = True Then
                    If changed Then
                        If Value = True Then
                            Me.titleLabel.ForeColor = _CommandLinkForeColorMouseOver
                            Me.subtitleLabel.ForeColor = _CommandLinkForeColorMouseOver
                            ' Only the Off state has hover-dependent images. In the On state,
                            ' hovering changes only the label colours.
                            If Me.State = LinkState.Off Then
                                ' The previous bitmap is disposed before being replaced, because
                                ' each swap loads a new bitmap from resources.
                                Me.iconBox.Image.Dispose()
                                Me.iconBox.Image = New Bitmap(Me.GetType, "LinkStyle-topline.png")
                            End If
                        Else
                            Me.titleLabel.ForeColor = _CommandLinkForeColor
                            Me.subtitleLabel.ForeColor = _CommandLinkForeColor
                            If Me.State = LinkState.Off Then
                                Me.iconBox.Image.Dispose()
                                Me.iconBox.Image = New Bitmap(Me.GetType, "LinkStyle.png")
                            End If
                        End If
                        Me.Invalidate()
                    End If
                End If
            End Set
        End Property

        Private Property ShowBorder() As Boolean
            Get
                Return _CommandLinkShowBorder
            End Get
            Set(ByVal Value As Boolean)
                ' Invalidates only on change, so repeated SetShowBorder calls with the same value
                ' cause no repaint.
                If _CommandLinkShowBorder <> Value Then
                    _CommandLinkShowBorder = Value
                    Me.Invalidate()
                End If
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            If NativeMethods.SystemDrawsCommandLinks = True Then

                MyBase.OnPaint(e)

            Else

                'Set the Button's Style
                If Not Me.FlatStyle = Windows.Forms.FlatStyle.Standard Then
                    ' Reasserts Standard on every emulated paint, undoing any FlatStyle change
                    ' made from outside.
                    Me.FlatStyle = Windows.Forms.FlatStyle.Standard
                End If

                Dim linePen As Pen = Nothing

                'Retrieve the Client Rectangle
                Dim buttonRectangle As Rectangle = Me.ClientRectangle

                Dim fillBrush As Brush = Nothing

                'Shorten the Width/Height by one to avoid cut-off
                'point lines on the gradient background
                buttonRectangle.Width -= 1
                ' Lines are drawn at X plus Width and Y plus Height, so shrinking by one keeps
                ' them inside the client area. For example, a 200 by 60 client gives a rectangle
                ' of 0,0,199,59, with the right edge drawn at x=199.
                buttonRectangle.Height -= 1

                'Is the Mouse over the Control or not?
                If Me.ControlIsHot Then
                    'Draw Border
                    linePen = New Pen(Color.FromArgb(198, 198, 198))

                    'Draw Gradientbackground
                    fillBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.BackColor, Color.FromArgb(246, 246, 246), System.Drawing.Drawing2D.LinearGradientMode.Vertical)

                ElseIf MyClass.ShowBorder Then
                    ' A border is drawn only when ShowBorder is set and this button is the form's
                    ' accept button. Without both, only the plain background is painted.
                    If MyClass.isDefault Then
                        'Draw Border
                        linePen = New Pen(Color.FromArgb(198, 244, 255))

                        'Resize Rectangle
                        buttonRectangle.Width -= 2
                        ' Insets the outline one more pixel on each side, turning 0,0,199,59 into
                        ' 1,1,197,57.
                        buttonRectangle.Height -= 2
                        buttonRectangle.X += 1
                        buttonRectangle.Y += 1
                    End If

                End If

                ' The hover gradient runs vertically from BackColor to a light grey over the full
                ' client rectangle, not the shrunken one. The brush is disposed here because it
                ' was created outside a Using block.
                If Not fillBrush Is Nothing Then
                    e.Graphics.FillRectangle(fillBrush, Me.ClientRectangle)
                    fillBrush.Dispose()
                Else
                    Using backBrush As New SolidBrush(Me.BackColor)
                        e.Graphics.FillRectangle(backBrush, Me.ClientRectangle)
                    End Using
                End If

                'Draw the Lines
                If Not linePen Is Nothing Then
                    linePen.LineJoin = System.Drawing.Drawing2D.LineJoin.Round
                    ' The eight segments trace an octagon whose corners are cut by 2 pixels. With
                    ' 0,0,199,59, the top runs from (2,0) to (197,0), then a diagonal goes to
                    ' (199,2), the right edge runs down to (199,57), and so on around the
                    ' rectangle.
                    e.Graphics.DrawLine(linePen, buttonRectangle.X + 2, buttonRectangle.Y, buttonRectangle.X + buttonRectangle.Width - 2, buttonRectangle.Y)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X + buttonRectangle.Width - 2, buttonRectangle.Y, buttonRectangle.X + buttonRectangle.Width, buttonRectangle.Y + 2)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X + buttonRectangle.Width, buttonRectangle.Y + 2, buttonRectangle.X + buttonRectangle.Width, buttonRectangle.Y + buttonRectangle.Height - 2)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X + buttonRectangle.Width, buttonRectangle.Y + buttonRectangle.Height - 2, buttonRectangle.X + buttonRectangle.Width - 2, buttonRectangle.Y + buttonRectangle.Height)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X + buttonRectangle.Width - 2, buttonRectangle.Y + buttonRectangle.Height, buttonRectangle.X + 2, buttonRectangle.Y + buttonRectangle.Height)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X + 2, buttonRectangle.Y + buttonRectangle.Height, buttonRectangle.X, buttonRectangle.Y + buttonRectangle.Height - 2)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X, buttonRectangle.Y + buttonRectangle.Height - 2, buttonRectangle.X, buttonRectangle.Y + 2)
                    e.Graphics.DrawLine(linePen, buttonRectangle.X, buttonRectangle.Y + 2, buttonRectangle.X + 2, buttonRectangle.Y)
                    linePen.Dispose()
                End If

            End If

        End Sub

#End Region

#Region "Event Handling"

        'Forwards clicks on the child controls to the button's Click event
        Private Sub CommandLinkReplacedLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Calls MyBase.OnClick, which raises Click. In emulated mode that then reaches
            ' CommandLinkButton_Click and raises CustomClick.
            MyBase.OnClick(e)
        End Sub

        Private Sub CommandLinkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RaiseEvent CustomClick(Me, EventArgs.Empty)
        End Sub

        Private Sub CommandLinkButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Me.ControlIsHot() = True
        End Sub

        Private Sub CommandLinkButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Moving from the button onto a child label raises MouseLeave even though the pointer
            ' is still inside the button. Testing the pointer against ClientRectangle keeps the
            ' hover state in that case.
            Dim pt As Point = Me.PointToClient(Control.MousePosition)
            Me.ControlIsHot() = Me.ClientRectangle.Contains(pt)
            ' Repaints even when ControlIsHot did not change, since its setter invalidates only on
            ' a change.
            Me.Invalidate()
        End Sub

#End Region

    End Class
End Namespace
