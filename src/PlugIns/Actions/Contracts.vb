Imports System.IO
Imports System.Xml.Serialization

Namespace Actions

    ''' <summary>An image action plug-in: BuildActionGallery creates every type that implements it.</summary>
    Public Interface IAction
        ReadOnly Property Name As String
        ReadOnly Property Description As String
        ''' <summary>The gallery group the action is shown in.</summary>
        ReadOnly Property Category As String
        ReadOnly Property DisplayIcon As Image
        ReadOnly Property HasOptions As Boolean
        ''' <summary>The action's settings: a public class with a parameterless constructor that the
        ''' XmlSerializer can write, with a read-only OptionsSummary. Nothing when HasOptions is False.</summary>
        Property Options As Object
        ''' <summary>A new page that edits Options.</summary>
        ReadOnly Property OptionsPage As UserControl
        Event OptionsChanged()
        ''' <summary>Returns the processed image; the source is left as it is.</summary>
        Function Apply(ByVal image As Image) As ActionResult
    End Interface

    Public Class ActionResult
        Public ReadOnly Property Succeded As Boolean
        Public ReadOnly Property Image As Image
        Public ReadOnly Property Message As String

        Public Sub New(ByVal succeded As Boolean, ByVal image As Image, ByVal message As String)
            Me.Succeded = succeded
            Me.Image = image
            Me.Message = message
        End Sub
    End Class

    ''' <summary>One step of the action sequence.</summary>
    Public Class ActionSequenceItem
        Public ReadOnly Property Action As IAction
        Public Property InUse As Boolean

        Public Sub New(ByVal action As IAction, ByVal inUse As Boolean)
            Me.Action = action
            Me.InUse = inUse
        End Sub

        ''' <summary>A new item with a new action of the same type and a copy of its options.</summary>
        Public Function Clone() As ActionSequenceItem
            Dim copy As IAction = CType(Activator.CreateInstance(Action.GetType), IAction)
            If Action.Options IsNot Nothing Then
                copy.Options = SerializableActionSequenceItem.ReadOptions(Action.Options.GetType.FullName, SerializableActionSequenceItem.WriteOptions(Action.Options))
            End If
            Return New ActionSequenceItem(copy, InUse)
        End Function
    End Class

    ''' <summary>A sequence step as written to a saved sequence (.act) by the XmlSerializer. The options
    ''' are kept as their type name and their own XML, so any plug-in's options type round-trips.</summary>
    Public Class SerializableActionSequenceItem
        Public Property InUse As Boolean
        Public Property ActionType As String
        Public Property ActionName As String
        Public Property ActionAssembly As String

        Private _options As Object
        Private _optionsType As String
        Private _optionsXml As String

        <XmlIgnore()>
        Public Property ActionOptions As Object
            Get
                If _options Is Nothing AndAlso _optionsXml IsNot Nothing Then
                    _options = ReadOptions(_optionsType, _optionsXml)
                End If
                Return _options
            End Get
            Set(ByVal value As Object)
                _options = value
            End Set
        End Property

        Public Property OptionsType As String
            Get
                If _options IsNot Nothing Then Return _options.GetType.FullName
                Return _optionsType
            End Get
            Set(ByVal value As String)
                _optionsType = value
            End Set
        End Property

        Public Property OptionsXml As String
            Get
                If _options IsNot Nothing Then Return WriteOptions(_options)
                Return _optionsXml
            End Get
            Set(ByVal value As String)
                _optionsXml = value
            End Set
        End Property

        Friend Shared Function WriteOptions(ByVal options As Object) As String
            Using writer As New StringWriter
                Dim serializer As New XmlSerializer(options.GetType)
                serializer.Serialize(writer, options)
                Return writer.ToString
            End Using
        End Function

        Friend Shared Function ReadOptions(ByVal typeName As String, ByVal xml As String) As Object
            For Each loaded As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies
                Dim optionsType As Type = loaded.GetType(typeName)
                If optionsType IsNot Nothing Then
                    Using reader As New StringReader(xml)
                        Return New XmlSerializer(optionsType).Deserialize(reader)
                    End Using
                End If
            Next
            Throw New TypeLoadException("Options type not found: " & typeName)
        End Function
    End Class

End Namespace
