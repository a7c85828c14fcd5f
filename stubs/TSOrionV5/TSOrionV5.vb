' Stand-in for the main application that the updater starts when it closes: a plain window, nothing else.
Public Class TSOrionV5
    Inherits Form

    Public Sub New()
        Text = "TSOrionV5"
    End Sub
End Class
