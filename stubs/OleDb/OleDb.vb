' Stand-in for System.Data.OleDb and the Jet provider, which Mono does not have. It opens the
' file that Data Source names as an SQLite database and hands the work to Mono.Data.Sqlite,
' after turning the Jet SQL that the forms send into SQLite's.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Connection As SqliteConnection

        Public Sub Open()
            Dim source As Match = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
            Dim dataSource As String = source.Groups(1).Value.Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(dataSource) Then
                ' A missing file raises FileNotFoundException in this stub, whereas the Jet
                ' provider reports it as an OleDbException.
                Throw New FileNotFoundException("Could not find file '" & Path.GetFullPath(dataSource) & "'.", dataSource)
            End If
            Connection = New SqliteConnection("Data Source=" & dataSource)
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection
        Friend Connection As OleDbConnection

        Public Function ExecuteScalar() As Object
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim command As SqliteCommand = ToSqlite()
            Return New OleDbDataReader(command, command.ExecuteReader())
        End Function

        ' Jet's #m/d/yyyy# and #yyyy/m/d# literals become the text yyyy/MM/dd in which dates are
        ' stored, so FORMAT(date,'YYYY/MM/DD') is the stored text itself. The ? parameters are
        ' bound by position, as Jet binds them.
        Private Function ToSqlite() As SqliteCommand
            Dim sql As String = Regex.Replace(CommandText, "#(\d+)/(\d+)/(\d+)#",
                Function(m As Match) "'" & If(m.Groups(1).Value.Length = 4,
                    New DateTime(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value)),
                    New DateTime(CInt(m.Groups(3).Value), CInt(m.Groups(1).Value), CInt(m.Groups(2).Value))).ToString("yyyy\/MM\/dd") & "'")
            sql = Regex.Replace(sql, "FORMAT\(([^,()]+),\s*'YYYY/MM/DD'\)", "$1", RegexOptions.IgnoreCase)
            Dim command As SqliteCommand = Connection.Connection.CreateCommand()
            command.CommandText = sql
            For Each value As Object In Parameters.Values
                command.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return command
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly command As SqliteCommand
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader)
            Me.command = command
            Me.reader = reader
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        ''' <summary>
        ''' Closing this reader also disposes the command that created it, which
        ''' OleDbDataReader.Close does not do.
        ''' </summary>
        Public Sub Close()
            reader.Close()
            command.Dispose()
        End Sub
    End Class
End Namespace
