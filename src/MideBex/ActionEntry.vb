Namespace MideBex

    ' An action plug-in found while building the gallery, with the id its type is kept under in AppState.ActionTypes.
    Public Structure ActionEntry
        Public Action As Actions.IAction
        Public Id As Integer
    End Structure

End Namespace
