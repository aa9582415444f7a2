Namespace MideBex

    ' Told after each step of an action sequence run, with the image as it is after that step.
    Friend Delegate Sub ImageLoadCallback(ByVal stepIndex As Integer, ByVal stepCount As Integer, ByRef image As Image)

    ' Lets a worker thread ask the UI thread for the file id of a list row.
    Friend Delegate Function ItemIndexHandler(ByVal rowIndex As Integer) As Integer

End Namespace
