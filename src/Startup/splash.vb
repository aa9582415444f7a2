Namespace Startup
Public Class Splash

    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        led.Text = "version " & My.Application.Info.Version.Major

    End Sub

    Friend Delegate Sub SetStatusCallback(ByVal text As String)

    Friend Sub SetStatus(ByVal text As String)

        If Not Me.InvokeRequired Then

            Label1.Text = text & "..."

        Else
            Dim d As New SetStatusCallback(AddressOf SetStatus)
            Dim args() As Object = New Object(0) {text}

            Invoke(d, args)

        End If
    End Sub

End Class
End Namespace
