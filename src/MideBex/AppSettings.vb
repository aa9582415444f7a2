Namespace MideBex

    ' The main form's settings object. The form only creates it; the settings it uses are kept in My.Settings.
    Public Class AppSettings
    End Class

End Namespace
