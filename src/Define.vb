''' <summary>
''' Public module fields hold state that any code in the program can read or write, such as stock
''' counts, a location read from a text file, and the pieces of an import file path with the upload
''' name built from it, alongside helper routines. GetPathName must run before gFilePath, gSFName
''' and gSaveName are read. EncryptSID and Decrypt are inverses: EncryptSID XORs the text with a key
''' stream built from the password in Cipher, then writes each character as three digits through
''' AscToNumeric; Decrypt turns the digits back with NumericToAsc and runs the same Cipher again.
''' IsBadString and GoodString test for or replace the same eight punctuation characters.
''' </summary>
Module Define

    Public gStockCnt As Double '已盤量
    Public gOldStockCnt As Double '原來盤量
    Public gInputCnt As Double
    Public sSQL As String
    Public PickCode As String
    Public PickSearch As String
    Public strTarget As String
    Public flagOK As Boolean
    ''' <summary>
    ''' Filled from the first line of the location file by ReadLocation.
    ''' </summary>
    Public gLocation As String
    Public gOneFileName As String
    Public gSearchFlag As Boolean
    Public gResult As String

    Public IsRegOK As Boolean = False
    Public IsExpires As Boolean
    Public gRegUserName As String
    Public fName As String

    '導出、導入文件時使用
    Public gSaveFlag As Boolean '導入、導出標誌
    Public gInUseName As String '使用中文件名
    Public gFilePath As String '目錄名
    Public gSFName As String '短文件名
    Public gSaveName As String '導出文件名
    Public gOnHandQ As Double
    Public gFldName As String

    Public gOneLocation As Boolean
    Public gNoBarcode As Boolean

    Public Sub GetPathName(ByVal myFName As String)
        Dim I As Integer
        myFName = Trim(myFName)
        ' Scans from the second-to-last character back to the first for the last backslash, and
        ' gFilePath keeps that backslash; if none is found, gFilePath and gSFName keep whatever
        ' they held before.
        For I = myFName.Length - 1 To 1 Step -1
            If Mid(myFName, I, 1) = "\" Then
                gFilePath = Mid(myFName, 1, I)
                gSFName = Mid(myFName, I + 1)
                Exit For
            End If
        Next
        ' Example: \My Documents\stock.csv gives gFilePath \My Documents\, gSFName stock.csv and
        ' gSaveName \My Documents\stock_upload.csv; the replace is case-sensitive, so a .CSV name
        ' comes back unchanged.
        gSaveName = gFilePath & gSFName.Replace(".csv", "_upload.csv")
    End Sub

	Public Sub ReadLocation()
		Dim f1 As New System.IO.StreamReader("\My Documents\location.txt")
		Dim str As String
		' Only the first line is used; an empty file leaves gLocation as Nothing.
		str = f1.ReadLine()
		gLocation = str
		f1.Close()
	End Sub


    Public Function Tails() As String
        ' Reseeds the generator from the system timer so that successive runs give different
        ' sequences.
        Randomize()
        Dim strResult As String = ""
        Dim i As Integer
        For i = 1 To 16
            ' 26 * Rnd() lies in [0, 26) and the conversion to a character code rounds, so each of
            ' the 16 characters is one of @ through Z (codes 64 to 90).
            strResult = strResult & Chr(64 + (26 * Rnd()))
        Next

        Return strResult
    End Function

    Public Function EncryptSID(ByVal sTextToEncrypt As String, ByVal sPassword As String) As String
        On Error GoTo L0

        ' Cipher can yield unprintable characters, so AscToNumeric spells them as digits, giving
        ' three digits per input character.
        EncryptSID = AscToNumeric(Cipher(sTextToEncrypt, sPassword))

        Exit Function
L0:
        ' Re-raises the same error number and description, only appending ': ' to the source.
        Err.Raise(Err.Number, Err.Source & ": ", Err.Description)
        Exit Function
    End Function

    Public Function AscToNumeric(ByVal sAsc As String, Optional ByVal iOffset As Integer = 83) As String
        Dim sResult As String
        Dim I As Integer
        On Error GoTo L0

        For I = 1 To Len(sAsc)
            ' Example: 'A' (65) + 83 = 148 gives "148"; NumericToAsc reads fixed three-digit
            ' groups, so a code plus offset above 999 would shift every later group.
            sResult = sResult & Format(Asc(Mid(sAsc, I, 1)) + iOffset, "000")
        Next
        AscToNumeric = sResult

        Exit Function
L0:
        Err.Raise(Err.Number, Err.Source & ": ", Err.Description)
        Exit Function
    End Function

    Public Function Cipher(ByVal PlainText, ByVal Secret) As String
        Dim sSecret1 As String
        Dim sSecret2 As String
        Dim sSecret As String
        Dim sCipher As String
        Dim sResult As String
        Dim I As Long
        Dim ITemp As Integer
        Dim sPlaintText As String

        On Error GoTo L0

        For I = 1 To Len(PlainText)
            ITemp = Int(I Mod Len(Secret))

            If (ITemp = 0) Then
                ITemp = 1
            End If

            sSecret1 = Mid(Secret, ITemp, 1)
            sSecret2 = Mid(Secret, ITemp + 1, 1)

            sSecret = Asc(sSecret1) Xor Asc(sSecret2)

            sPlaintText = Mid(PlainText, I, 1)

            ' With 'a' (97) and 'b' (98) the key is 3, so 'A' (65) becomes 'B' (66); XOR with the
            ' same key restores 'A', which is why Decrypt reuses Cipher.
            sCipher = CLng(sSecret) Xor Asc(sPlaintText)

            Cipher = Cipher & Chr(CInt(sCipher))
        Next

        Exit Function
L0:
        ' Any error, for example a one-character password whose second key character is empty,
        ' returns sResult, which nothing assigns, so partial output is dropped.
        Cipher = sResult
    End Function

    Public Function Decrypt(ByVal sTextToDecrypt As String, ByVal sPassword As String) As String
        On Error GoTo L0

        Decrypt = Cipher(NumericToAsc(sTextToDecrypt), sPassword)

        Exit Function
L0:
        Err.Raise(Err.Number, Err.Source & ": ", Err.Description)
        Exit Function
    End Function


    Public Function NumericToAsc(ByVal sNumeric As String, Optional ByVal iOffset As Integer = 83) As String
        Dim sResult As String
        Dim I As Integer
        On Error GoTo L0

        For I = 1 To Len(sNumeric) Step 3
            ' Each three-digit group minus the offset gives one character code; the offset must
            ' match the one AscToNumeric used.
            sResult = sResult & Chr(CDbl(Mid(sNumeric, I, 3)) - iOffset)
        Next
        NumericToAsc = sResult

        Exit Function
L0:
        Err.Raise(Err.Number, Err.Source & ": ", Err.Description)
        Exit Function
    End Function

    Public Function IsBadString(ByVal AnyString As String) As Boolean
        ' After trimming, any single or double quote, #, `, @, $, % or ^ makes the string bad.
        AnyString = Trim(AnyString)
        If InStr(1, AnyString, "'") > 0 Then
            Return True
        End If
        If InStr(1, AnyString, ControlChars.Quote) > 0 Then
            Return True
        End If
        If InStr(1, AnyString, "#") > 0 Then
            Return True
        End If
        If InStr(1, AnyString, "`") > 0 Then
            Return True
        End If
        If InStr(1, AnyString, "@") > 0 Then
            Return True
        End If
        If InStr(1, AnyString, "$") > 0 Then
            Return True
        End If
        If InStr(1, AnyString, "%") > 0 Then
            Return True
        End If
        If InStr(1, AnyString, "^") > 0 Then
            Return True
        End If

        Return False

    End Function

    Public Function GoodString(ByVal AnyString As String) As String
        AnyString = Trim(AnyString)
        ' Each pass replaces every occurrence of the first listed character still present with X,
        ' looping until none of the eight remain; "O'Neil#1" becomes "OXNeilX1".
        While 1
            If InStr(1, AnyString, "'") > 0 Then
                AnyString = AnyString.Replace("'", "X")
            Else
                If InStr(1, AnyString, ControlChars.Quote) > 0 Then
                    AnyString = AnyString.Replace(ControlChars.Quote, "X")
                Else
                    If InStr(1, AnyString, "#") > 0 Then
                        AnyString = AnyString.Replace("#", "X")
                    Else
                        If InStr(1, AnyString, "`") > 0 Then
                            AnyString = AnyString.Replace("`", "X")
                        Else
                            If InStr(1, AnyString, "@") > 0 Then
                                AnyString = AnyString.Replace("@", "X")
                            Else
                                If InStr(1, AnyString, "$") > 0 Then
                                    AnyString = AnyString.Replace("$", "X")
                                Else
                                    If InStr(1, AnyString, "%") > 0 Then
                                        AnyString = AnyString.Replace("%", "X")
                                    Else
                                        If InStr(1, AnyString, "^") > 0 Then
                                            AnyString = AnyString.Replace("^", "X")
                                        Else
                                            Exit While
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End While
        Return AnyString
    End Function

End Module
