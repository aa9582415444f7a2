Namespace ӟ

    ' The main form's renamer. The form only creates it; no file calls a member of it.
    Public Class FileRenamer
    End Class

End Namespace
