''' <summary>
''' Splits a full file path into its folder and its file name without extension.
''' </summary>
Module basCommond

    Public Function FPathName(ByVal FName As String) As String
        Dim I As Integer
        For I = Len(FName) To 1 Step -1
            If Mid(FName, I, 1) = "\" Or Mid(FName, I, 1) = "/" Then
                ' Stops at the last \ or /, dropping it: "C:\a\b.txt" gives "C:\a"; with no
                ' separator the result is Nothing.
                FPathName = Mid(FName, 1, I - 1)
                Exit For
            End If
        Next I
    End Function

    Public Function FFileName(ByVal FName As String) As String
        Dim strName As String
        Dim I As Integer
        For I = Len(FName) To 1 Step -1

            If Mid(FName, I, 1) = "\" Then
                strName = Mid(FName, I + 1)
                ' Only \ counts and four characters are cut, so "C:\a\b.txt" gives "b".
                FFileName = Mid(strName, 1, Len(strName) - 4)
                Exit For

            End If

        Next I

    End Function

End Module
