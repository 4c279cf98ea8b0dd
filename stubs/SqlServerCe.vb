' Stand-in for System.Data.SqlServerCe (SQL Server CE), whose engine runs only on Windows. It keeps
' the members the program calls and hands the work on to Mono.Data.Sqlite over the system SQLite.
' Like SQL CE: CreateDatabase refuses an existing file, Open refuses a missing one, engine errors
' come as SqlCeException, @name markers bind by name and ? markers by position, [a]]b] names are
' accepted, text compares without case, and one connection may hold several open readers.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits Global.System.Data.Common.DbException

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Friend Module SqlCeText

        ''' <summary>
        ''' The file that the connection string's Data Source names. Path.GetFullPath maps a device
        ''' path such as \My Documents\stocktake.sdf the way File.Exists does (MONO_IOMAP=all).
        ''' </summary>
        Function DataSourcePath(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim at As Integer = part.IndexOf("="c)
                If at > 0 AndAlso String.Equals(part.Substring(0, at).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return Path.GetFullPath(part.Substring(at + 1).Trim())
                End If
            Next
            Throw New ArgumentException("The connection string names no Data Source.")
        End Function

        ''' <summary>
        ''' SQL CE text as SQLite reads it: a bracketed name, with ]] standing for ], becomes a
        ''' quoted name, and the nvarchar columns of a new table compare text without case.
        ''' </summary>
        Function ToSqlite(ByVal sql As String) As String
            Dim result As New StringBuilder()
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c Then
                    Dim [end] As Integer = sql.IndexOf("'"c, i + 1)
                    If [end] < 0 Then [end] = sql.Length - 1
                    result.Append(sql, i, [end] - i + 1)
                    i = [end] + 1
                ElseIf c = "["c Then
                    Dim name As New StringBuilder()
                    i += 1
                    While i < sql.Length AndAlso Not (sql(i) = "]"c AndAlso (i + 1 >= sql.Length OrElse sql(i + 1) <> "]"c))
                        name.Append(sql(i))
                        If sql(i) = "]"c Then i += 1
                        i += 1
                    End While
                    result.Append(""""c).Append(name.Replace("""", """""")).Append(""""c)
                    i += 1
                Else
                    result.Append(c)
                    i += 1
                End If
            End While
            Dim text As String = result.ToString()
            If Regex.IsMatch(text, "^\s*CREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then
                text = Regex.Replace(text, "\bnvarchar\s*\(\s*\d+\s*\)", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
            End If
            Return text
        End Function
    End Module

    Public Class SqlCeEngine
        Private ReadOnly mConnectionString As String

        Public Sub New(ByVal connectionString As String)
            mConnectionString = connectionString
        End Sub

        Public Sub CreateDatabase()
            Dim file As String = DataSourcePath(mConnectionString)
            If IO.File.Exists(file) Then
                Throw New SqlCeException("The database file already exists. [ File name = " & file & " ]", Nothing)
            End If
            Try
                SqliteConnection.CreateFile(file)
            Catch ex As Exception
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub
    End Class

    Public Class SqlCeConnection
        Implements IDisposable

        Private mInner As SqliteConnection
        Private ReadOnly mReaders As New List(Of SqlCeDataReader)

        Public Property ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Friend ReadOnly Property Inner As SqliteConnection
            Get
                Return mInner
            End Get
        End Property

        Friend ReadOnly Property Readers As List(Of SqlCeDataReader)
            Get
                Return mReaders
            End Get
        End Property

        ''' <summary>
        ''' Opens an existing database file; a missing one is an error and is never created.
        ''' </summary>
        Public Sub Open()
            Dim file As String = DataSourcePath(ConnectionString)
            If Not IO.File.Exists(file) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " & file & " ]", Nothing)
            End If
            Try
                mInner = New SqliteConnection("Data Source=" & file)
                mInner.Open()
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Closes the readers still open on this connection first, so SQLite can let the file go.
        ''' </summary>
        Public Sub Close()
            For Each reader As SqlCeDataReader In mReaders.ToArray()
                reader.Close()
            Next
            If mInner IsNot Nothing Then
                mInner.Dispose()
                mInner = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As SqlCeCommand
            Return New SqlCeCommand(Nothing, Me)
        End Function
    End Class

    Public Class SqlCeParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits Global.System.Collections.ObjectModel.Collection(Of SqlCeParameter)
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Public Property Connection As SqlCeConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New SqlCeParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' A new SQLite command for each run, so a command may run again while the reader of its
        ''' last run is still open. A name starting with @ binds by name, any other by position.
        ''' </summary>
        Friend Function CreateInner() As SqliteCommand
            Dim inner As New SqliteCommand(ToSqlite(CommandText), Connection.Inner)
            For Each p As SqlCeParameter In Parameters
                If p.ParameterName IsNot Nothing AndAlso p.ParameterName.StartsWith("@") Then
                    inner.Parameters.Add(New SqliteParameter(p.ParameterName, p.Value))
                Else
                    inner.Parameters.Add(New SqliteParameter() With {.Value = p.Value})
                End If
            Next
            Return inner
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using inner As SqliteCommand = CreateInner()
                Try
                    Return inner.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New SqlCeException(ex.Message, ex)
                End Try
            End Using
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Dim inner As SqliteCommand = CreateInner()
            Try
                Return New SqlCeDataReader(inner.ExecuteReader(), inner, Connection)
            Catch ex As SqliteException
                inner.Dispose()
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly mReader As SqliteDataReader
        Private ReadOnly mCommand As SqliteCommand
        Private ReadOnly mConnection As SqlCeConnection

        Friend Sub New(ByVal reader As SqliteDataReader, ByVal command As SqliteCommand, ByVal connection As SqlCeConnection)
            mReader = reader
            mCommand = command
            mConnection = connection
            connection.Readers.Add(Me)
        End Sub

        Public Function Read() As Boolean
            Try
                Return mReader.Read()
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' The value of the named column of the current row; the name is matched without case.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                For i As Integer = 0 To mReader.FieldCount - 1
                    If String.Equals(mReader.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then
                        Return mReader.GetValue(i)
                    End If
                Next
                Throw New IndexOutOfRangeException(name)
            End Get
        End Property

        Public Sub Close()
            mReader.Close()
            mCommand.Dispose()
            mConnection.Readers.Remove(Me)
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Public Property SelectCommand As SqlCeCommand

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using inner As SqliteCommand = SelectCommand.CreateInner()
                Try
                    Return New SqliteDataAdapter(inner).Fill(dataSet, srcTable)
                Catch ex As SqliteException
                    Throw New SqlCeException(ex.Message, ex)
                End Try
            End Using
        End Function
    End Class

End Namespace
