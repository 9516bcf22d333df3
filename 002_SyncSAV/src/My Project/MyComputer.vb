Namespace My

    ''' <summary>
    ''' My.Computer with a stand-in for Network.DownloadFile: under Mono the runtime's DownloadFile
    ''' throws NullReferenceException when asked to show its progress window.
    ''' </summary>
    Partial Friend Class MyComputer

        Private ReadOnly m_Network As New MyNetwork

        Public Shadows ReadOnly Property Network As MyNetwork
            Get
                Return m_Network
            End Get
        End Property

    End Class

    ''' <summary>
    ''' My.Computer.Network whose DownloadFile downloads without the progress window.
    ''' </summary>
    Friend Class MyNetwork
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String,
                                        ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer,
                                        ByVal overwrite As Boolean, ByVal onUserCancel As FileIO.UICancelOption)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite, onUserCancel)
        End Sub

    End Class

End Namespace
