' Stand-in for Visual Basic's My.Computer.Network.DownloadFile with showUI True: under Mono the
' run-time's progress dialog throws a NullReferenceException, so the file is downloaded without it.
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly m_Network As New MyNetwork

        Public Shadows ReadOnly Property Network() As MyNetwork
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class MyNetwork
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub
    End Class

End Namespace
