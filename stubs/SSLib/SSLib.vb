''' <summary>
''' Stand-in for the maker's licence library SSLib, which is not to be had. It always refuses:
''' ActKey accepts no key, so the program stays unlicensed (mode 0) whatever it is given.
''' </summary>
Public Class SSLib

    ''' <summary>
    ''' Checks a licence key and answers its mode. Every key is refused.
    ''' </summary>
    ''' <returns>0 (未認証)</returns>
    Public Function ActKey(ByVal vvKey As String) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' True only for a licensed mode (1, 2, 3 or 9).
    ''' </summary>
    Public Function ActFlg(ByVal vvMode As Integer) As Boolean
        Select Case vvMode
            Case 1, 2, 3, 9
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Names a mode: 0 未認証, 1 スタートアップ, 2 スタンダード, 3 ライト, 9 上位限定機能.
    ''' </summary>
    ''' <param name="vvDetail">True adds the mode number</param>
    Public Function ActStr(ByVal vvMode As Integer, ByVal vvDetail As Boolean) As String
        Dim vvName As String
        Select Case vvMode
            Case 1
                vvName = "スタートアップ"
            Case 2
                vvName = "スタンダード"
            Case 3
                vvName = "ライト"
            Case 9
                vvName = "上位限定機能"
            Case Else
                vvName = "未認証"
        End Select
        If vvDetail Then
            Return vvName & " (" & vvMode & ")"
        End If
        Return vvName
    End Function

End Class
