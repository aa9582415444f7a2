Namespace Actions.Layers

    ''' <summary>Groups the next ActionsCount actions of the sequence; the image passes through it as it is.</summary>
    Public Class Layer
        Implements IAction

        ''' <summary>
        ''' The icon is drawn once per type and shared by every Layer instance.
        ''' </summary>
        Private Shared ReadOnly Icon As Image = ActionIcons.Layer()
        ''' <summary>
        ''' A new layer starts with ActionsCount = 1, the default in LayerOptions.
        ''' </summary>
        Private _options As New LayerOptions

        Public Event OptionsChanged() Implements IAction.OptionsChanged

        Public ReadOnly Property Name As String Implements IAction.Name
            Get
                Return "Layer"
            End Get
        End Property

        Public ReadOnly Property Description As String Implements IAction.Description
            Get
                Return "Marks the actions that follow it in the sequence as one group; the image passes through it as it is."
            End Get
        End Property

        Public ReadOnly Property Category As String Implements IAction.Category
            Get
                Return "Layers"
            End Get
        End Property

        Public ReadOnly Property DisplayIcon As Image Implements IAction.DisplayIcon
            Get
                Return Icon
            End Get
        End Property

        Public ReadOnly Property HasOptions As Boolean Implements IAction.HasOptions
            Get
                Return True
            End Get
        End Property

        Public Property Options As Object Implements IAction.Options
            Get
                Return _options
            End Get
            Set(ByVal value As Object)
                ' Any object that is not a LayerOptions raises InvalidCastException, while Nothing
                ' is accepted and stored.
                _options = CType(value, LayerOptions)
            End Set
        End Property

        Public ReadOnly Property OptionsPage As UserControl Implements IAction.OptionsPage
            Get
                ' Each read of OptionsPage builds a new page whose box starts at the current
                ' ActionsCount.
                Dim page As New UserControl
                Dim count As NumericUpDown = OptionsLayout.AddNumber(page, "Actions in the layer", 0, 0, 999, _options.ActionsCount)
                AddHandler count.ValueChanged, Sub()
                                                   ' Each edit writes the value back at once and raises
                                                   ' OptionsChanged, so listeners see the new count
                                                   ' without a separate apply step.
                                                   _options.ActionsCount = CInt(count.Value)
                                                   RaiseEvent OptionsChanged()
                                               End Sub
                Return page
            End Get
        End Property

        Public Function Apply(ByVal image As Image) As ActionResult Implements IAction.Apply
            ' Always succeeds and returns the same image instance, not a copy, so the next action
            ' receives the layer's input unchanged.
            Return New ActionResult(True, image, "")
        End Function
    End Class

    Public Class LayerOptions
        ''' <summary>How many of the following actions belong to the layer.</summary>
        Public Property ActionsCount As Integer = 1

        Public ReadOnly Property OptionsSummary As String
            Get
                ' For example, 1 gives "Layer: 1 action", while 0 or 3 give "Layer: 0 actions" and
                ' "Layer: 3 actions".
                Return "Layer: " & ActionsCount & If(ActionsCount = 1, " action", " actions")
            End Get
        End Property
    End Class

End Namespace
