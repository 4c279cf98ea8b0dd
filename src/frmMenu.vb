' Main menu for a handheld stocktake application. Image buttons and menu items open the stocktake,
' inventory, barcode, import and editing forms, and the first three won't open until the database
' file under My Documents exists. Before the stocktake form opens, GetInUse copies a name from the
' first row of the inused table into Define. The form also holds trial and activation logic:
' WriteNew encrypts a name, company and expiry date into a file that VerifyUser reads back and
' splits, and VerifyOK decodes a typed key from hex, decrypts it with Triple DES and checks five
' chosen characters.
Option Strict Off
Option Explicit On 
Imports System.IO
Imports System.Text
Imports OpenNETCF.Security
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography

Public Class frmMenu
    ''' <summary>
    ''' Entry point: runs the message loop with this menu as the main form, so closing the menu ends
    ''' the application.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New frmMenu())
    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdStocktake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      
    End Sub

    Private Sub cmdInventry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmdSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdBarcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub WriteText(ByVal Mytext As String)

        ' Creates or overwrites the file, so only the latest text written survives; ReadText reads
        ' back just the first line.
        Dim sr As New System.IO.StreamWriter("\windows\ctdnet.dll")
        sr.WriteLine(Mytext)
        sr.Close()

    End Sub

    Public Function ReadText() As String
        Dim d As System.IO.StreamReader
        Dim line As String
        ' Any failure, such as a missing file, yields an empty string, which VerifyUser treats as
        ' nothing to check.
        Try
            d = New System.IO.StreamReader("\windows\ctdnet.dll")
            line = d.ReadLine()
            ReadText = line
        Catch E As Exception
            ReadText = ""

        End Try
        ' Closes the reader only when it was opened; after a failed open d is still Nothing.
        If Not d Is Nothing Then d.Close()

    End Function

    Sub WriteNew()
        Dim myName As String
        Dim myCompany As String
        Dim MyTime As String

        ' Expiry is 30 days from now, prefixed with '#', and the name ends in '@', so the plain
        ' text is 'Unregistered User@blank#' followed by the date; the date is written as text in
        ' the current culture and read back with CDate, so both ends need the same culture
        ' settings.
        MyTime = "#" & DateAdd(DateInterval.Day, 30, Now)
        myCompany = "blank"
        myName = "Unregistered User" & "@"

        Dim Mytext As String
        Mytext = myName & myCompany & MyTime

        Dim StrValue As String
        StrValue = Define.EncryptSID(Mytext, "YOUR_PASSPHRASE")

        ' Swaps five digits for letters in the encrypted text; VerifyUser applies the same mapping
        ' in reverse before decrypting.
        StrValue = StrValue.Replace("7", "g")
        StrValue = StrValue.Replace("3", "t")
        StrValue = StrValue.Replace("5", "x")
        StrValue = StrValue.Replace("2", "d")
        StrValue = StrValue.Replace("0", "n")

        WriteText(StrValue)
    End Sub

    Sub VerifyUser()

        Dim MyTex As String

        MyTex = ReadText() ' get the text from disk

        ' decrypt the text from file and unique 
        Dim MyName As String, MyTime As String, MyCompany As String, mDiff As Integer
        Dim myTeime As Date

        ' With no stored text, no check is made.
        If MyTex = "" Then
            Exit Sub
        End If
        MyTex = MyTex.Replace("g", "7")
        MyTex = MyTex.Replace("t", "3")
        MyTex = MyTex.Replace("x", "5")
        MyTex = MyTex.Replace("d", "2")
        MyTex = MyTex.Replace("n", "0")

        MyTex = Define.Decrypt(MyTex, "YOUR_PASSPHRASE")


        Dim intSecondDelimiter As Integer

        Dim intFirstDelimiter As Integer

        ' For 'Unregistered User@blank#<date>', the name is the text before '@', the company is
        ' 'blank' between the delimiters, and the time is everything after '#'.
        intFirstDelimiter = InStr(MyTex, "@")
        intSecondDelimiter = InStr(MyTex, "#")
        MyName = Mid(MyTex, 1, intFirstDelimiter - 1)
        MyTime = Mid(MyTex, intSecondDelimiter + 1)
        MyCompany = Mid(MyTex, intFirstDelimiter + 1, intSecondDelimiter - intFirstDelimiter - 1)

        myTeime = CDate(MyTime)

        ' Days remaining plus one; an expiry exactly ten days ahead gives 11.
        mDiff = DateDiff(DateInterval.Day, Now, myTeime) + 1

    End Sub

    Private Sub cmdUnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Function VerifyOK(ByVal MyKey As String) As Boolean

        Dim MyActivationKey As String

        VerifyOK = False

        ' The cleaned key is kept in the shared Define.gResult as well as passed on.
        Define.gResult = MyKey
        Define.gResult = Define.gResult.Replace("X", "A") ' this replacement caters for the removal of the letter from the key
        Define.gResult = Define.gResult.Replace("T", "F")
        ' Dashes are only separators, so 'AB12-CD34' becomes 'AB12CD34'.
        Define.gResult = Define.gResult.Replace("-", String.Empty)


        ' A key that fails to decode gives 'ERR', which never matches the word below, so VerifyOK
        ' stays False.
        MyActivationKey = GetMyKey(DecryptKey(Define.gResult))

        ' Compared case-insensitively with a fixed word; any other result leaves the function at
        ' its False default.
        If UCase(MyActivationKey) = "SMART" Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' Takes characters 2, 6, 9, 11 and 14 (counting from 1) of the trimmed text, in that order;
    ''' for 'ABCDEFGHIJKLMNOP' it returns 'BFIKN', and shorter text gives fewer characters because
    ''' Mid returns empty past the end. 'ERR' from DecryptKey passes straight through.
    ''' </summary>
    Function GetMyKey(ByVal MyResult As String) As String

        Dim MyKey As String, myTest As String
        Dim MyCheck As String

        If MyResult = "ERR" Then
            Return "ERR"
        End If


        MyKey = Trim(MyResult)

        myTest = ""
        MyCheck = ""

        For i As Integer = 1 To 16
            If i = 2 Then
                myTest = Mid(MyKey, i, 1)
                MyCheck = MyCheck & myTest
            End If
            If i = 6 Then
                myTest = Mid(MyKey, i, 1)
                MyCheck = MyCheck & myTest
            End If
            If i = 9 Then
                myTest = Mid(MyKey, i, 1)
                MyCheck = MyCheck & myTest
            End If
            If i = 11 Then
                myTest = Mid(MyKey, i, 1)
                MyCheck = MyCheck & myTest
            End If
            If i = 14 Then
                myTest = Mid(MyKey, i, 1)
                MyCheck = MyCheck & myTest
            End If

        Next

        Return MyCheck

    End Function
    ''' <summary>
    ''' Expects a hex string of even length in which each pair becomes one byte, so 32 hex digits
    ''' give 16 bytes and '0A1F' gives 10 and 31.
    ''' </summary>
    Function DecryptKey(ByVal str As String) As String
        ' Any failure, from a bad hex pair to a decryption error, jumps to L0 and returns 'ERR'.
        On Error GoTo L0

        Dim objTripleDES As New OpenNETCF.Security.Cryptography.TripleDESCryptoServiceProvider

        ' Key and IV are ASCII text; Triple DES takes a 24-byte key and an 8-byte IV.
        Dim key() As Byte = Encoding.ASCII.GetBytes("YOUR_TRIPLEDES_KEY_24CHR")
        Dim iv() As Byte = Encoding.ASCII.GetBytes("YOUR_IV8")

        Dim demoByte(str.Length / 2 - 1) As Byte
        Dim i As Integer
        For i = 0 To demoByte.GetUpperBound(0)
            demoByte(i) = Byte.Parse(str.Substring(i * 2, 2), System.Globalization.NumberStyles.HexNumber)
        Next

        Dim currentKey() As Byte = key

        objTripleDES.Key = currentKey
        objTripleDES.IV = iv

        Dim ret() As Byte = objTripleDES.DecryptValue(demoByte)


        ' The decrypted bytes are read back as ASCII text for GetMyKey.
        DecryptKey = System.Text.Encoding.ASCII.GetString(ret, 0, ret.Length)

        Exit Function
L0:
        Return "ERR"

    End Function

    Private Sub frmMenu_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

    End Sub

    Private Sub Label3_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.ParentChanged

    End Sub

    Private Sub PictureBox1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.ParentChanged

    End Sub

    ''' <summary>
    ''' The stocktake form needs the database; GetInUse runs first so Define.gInUseName is set
    ''' before the form is created.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If File.Exists("\My Documents\stocktake.sdf") = False Then
            MsgBox("No database installed, please run setup", MsgBoxStyle.OkOnly, "Smart POS")
        Else
            Cursor.Current = Cursors.WaitCursor
            GetInUse()
            Dim frm As New frmStocktake
            frm.Show()
            frm.txtInput.Focus()
        End If

    End Sub
    Private Sub GetInUse()
        On Error GoTo L0

        If File.Exists("\My Documents\stocktake.sdf") = False Then
            Exit Sub
        End If

        Dim catq As String = "\My Documents\stocktake.sdf"
        Dim connq As SqlCeConnection
        connq = New SqlCeConnection("Data Source=" & catq)
        connq.ConnectionString = "Data Source=" & catq
        ' Any error while opening or querying jumps to L0, which closes the connection if it
        ' exists.
        connq.Open()
        Dim cq As SqlCeCommand
        cq = New SqlCeCommand("select * from inused", connq)
        Dim dtrq As SqlCeDataReader
        dtrq = cq.ExecuteReader
        ' Only the first row is used because Exit Do stops after it; an empty table leaves
        ' gInUseName unchanged.
        Do While dtrq.Read
            Define.gInUseName = dtrq("name").ToString()
            Exit Do
        Loop
        dtrq.Close()
        connq.Close()
        dtrq = Nothing
        ' The cursor is reset only on this path; on error the wait cursor set by the caller stays.
        Cursor.Current = Cursors.Default
        Exit Sub
L0:
        If Not connq Is Nothing Then connq.Close()
    End Sub


    Private Sub PictureBox2_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.ParentChanged

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If File.Exists("\My Documents\stocktake.sdf") = False Then
            MsgBox("No database installed, please run setup", MsgBoxStyle.OkOnly, "Smart POS")
        Else
            Cursor.Current = Cursors.WaitCursor
            Dim frm As New frmInventry
            frm.Show()
            frm.txtInput.Focus()
        End If
    End Sub

    Private Sub PictureBox3_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.ParentChanged

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If File.Exists("\My Documents\stocktake.sdf") = False Then
            MsgBox("No database installed, please run setup", MsgBoxStyle.OkOnly, "Smart POS")
        Else
            Cursor.Current = Cursors.WaitCursor
            Dim frm As New frmNewBarcode
            frm.Show()
        End If
    End Sub

    Private Sub PictureBox4_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.ParentChanged

    End Sub

    ''' <summary>
    ''' The import form opens without checking for the database file.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Cursor.Current = Cursors.WaitCursor
        Dim frm As New frmImport
        frm.Show()
    End Sub

    Private Sub PictureBox5_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus

    End Sub


    ''' <summary>
    ''' The edit forms open without checking for the database file.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim frm As New frmEditStock
        frm.Show()

    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim frm As New frmEditNCode
        frm.Show()
    End Sub

End Class
