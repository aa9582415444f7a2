' A TreeView that, on Vista or later, ORs an extra window style bit into its creation parameters
' and, once its handle exists, turns on automatic horizontal scrolling and fading expand glyphs
' and applies the explorer visual theme. On older systems it behaves as a plain TreeView.
Imports Interop

Namespace UI
Public Class ThemedTreeView
    Inherits TreeView

    Private Const TVM_GETEXTENDEDSTYLE As UInteger = 4397UI
    Private Const TVM_SETEXTENDEDSTYLE As UInteger = 4396UI
    Private Const TVS_EX_AUTOHSCROLL As Integer = 32
    Private Const TVS_EX_FADEINOUTEXPANDOS As Integer = 64

#Region "Public Methods/Properties"
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams()
            If (NativeMethods.IsVistaOrLater = True) Then
                cp.Style = (cp.Style Or 32768)
            End If

            Return cp
        End Get
    End Property

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        If NativeMethods.IsVistaOrLater = True Then
            ' Reading the current extended style first keeps any bits that are already set when
            ' the new ones are ORed in.
            Dim style As Integer = NativeMethods.SendMessage(Me.Handle, TVM_GETEXTENDEDSTYLE, 0, 0)
            style = (style Or TVS_EX_AUTOHSCROLL)
            style = (style Or TVS_EX_FADEINOUTEXPANDOS)
            NativeMethods.SendMessage(Me.Handle, TVM_SETEXTENDEDSTYLE, 0, style)
            NativeMethods.SetWindowTheme(Me.Handle, "explorer", Nothing)
        End If
    End Sub
#End Region

End Class
End Namespace
