Public Class PrevInstance
    Private Declare Function GetLastError Lib "coredll.dll" () As Integer

    Private Declare Function CreateMutex Lib "coredll.dll" Alias "CreateMutexW" _
        (ByVal lpMutexAttributes As IntPtr, _
         ByVal InitialOwner As Boolean, _
         ByVal MutexName As String) As Integer
    Private Const ERROR_ALREADY_EXISTS As Integer = 183

    ''' <summary>
    ''' The first caller creates the mutex named after the assembly. A later process gets the
    ''' existing one and error 183. The handle is not kept, so the mutex lasts until the process
    ''' exits.
    ''' </summary>
    Public Shared Function IsInstanceRunning() As Boolean
        Try

            Dim asm As Reflection.Assembly = _
                System.Reflection.Assembly.GetExecutingAssembly()
            Dim siteName As String = asm.GetName().Name
            ' A zero handle means failure and counts as no instance running.
            If CreateMutex(IntPtr.Zero, True, siteName) Then
                '   Returns success if it has been closed previously
                ' Read from the marshaller, which keeps the error CreateMutex set.
                If (Runtime.InteropServices.Marshal.GetLastWin32Error() = ERROR_ALREADY_EXISTS) Then
                    '   Instance already exists
                    Return True
                End If
                '   Instance no exists
                Return False
            End If
            '   Instance no exists
            Return False
        Catch exc As Exception
            ' After the message the function falls through and returns False.
            MsgBox("IsInstanceRunning Error: " & exc.ToString)
        End Try
    End Function
End Class
