' Stand-in for one member of Visual Basic's run-time, My.Computer.Network.DownloadFile, which fails under Mono
' when asked to show its progress dialog. It creates the destination's folder, as the .NET Framework member
' does, then downloads with the run-time's own member, without the dialog.
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly m_Network As New DownloadNetwork

        Public Shadows ReadOnly Property Network() As DownloadNetwork
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class DownloadNetwork
        Inherits Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destinationFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)))
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub
    End Class

End Namespace
