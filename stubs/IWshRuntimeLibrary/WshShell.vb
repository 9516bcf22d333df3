''' <summary>
''' Stand-in for Windows Script Host's COM library, which is not to be had. CreateShortcut hands
''' out a shortcut whose Save writes its fields as plain text lines to the path given.
''' </summary>
Public Class WshShell

    Public Function CreateShortcut(ByVal PathLink As String) As Object
        Return New IWshShortcut(PathLink)
    End Function

End Class

''' <summary>
''' A shortcut being made. Save writes it as "Name=Value" lines.
''' </summary>
Public Class IWshShortcut

    Private ReadOnly m_Path As String

    Public Property TargetPath As String
    Public Property Arguments As String
    Public Property WorkingDirectory As String
    Public Property WindowStyle As Integer
    Public Property Description As String
    Public Property IconLocation As String

    Friend Sub New(ByVal PathLink As String)
        m_Path = PathLink
    End Sub

    Public Sub Save()
        System.IO.File.WriteAllLines(m_Path, {
            "TargetPath=" & TargetPath,
            "Arguments=" & Arguments,
            "WorkingDirectory=" & WorkingDirectory,
            "WindowStyle=" & WindowStyle,
            "Description=" & Description,
            "IconLocation=" & IconLocation})
    End Sub

End Class
