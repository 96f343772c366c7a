Imports System.Reflection
Imports Mono.Data.Sqlite
Imports Mono.Unix

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers

    ''' <summary>
    ''' Makes a fresh SAMPLE.MDB from the schema file, with rows of HIYOU_LIST given as (date, RETU_ID,
    ''' value), and the blank chart workbook, and runs from their folder, where the forms'
    ''' ..\Release\SAMPLE.MDB resolves.
    ''' </summary>
    Sub NewDatabase(ParamArray rows As Object()())
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Release")
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        File.WriteAllText("エクセルグラフ出力.xls", "")
        Sqlite(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SAMPLE.sql")))
        For Each row As Object() In rows
            Sqlite("INSERT INTO HIYOU_LIST VALUES (?, ?, NULL, ?)", DayText(row(0)), row(1), row(2))
        Next
    End Sub

    ''' <summary>
    ''' Runs SQL with its ? values on the database in the current folder, and returns the rows, each
    ''' as its columns joined by |.
    ''' </summary>
    Function Sqlite(ByVal sql As String, ParamArray values As Object()) As String()
        Using connection As New SqliteConnection("Data Source=SAMPLE.MDB")
            connection.Open()
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = sql
                For Each value As Object In values
                    command.Parameters.Add(New SqliteParameter With {.Value = value})
                Next
                Dim rows As New List(Of String)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    While reader.Read()
                        rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(column) reader(column))))
                    End While
                End Using
                Return rows.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>How many files this process holds open on the database in the current folder.</summary>
    Function OpenHandles() As Integer
        Dim database As String = Path.GetFullPath("SAMPLE.MDB")
        Return Directory.GetFiles("/proc/self/fd").Count(Function(fd) UnixPath.TryReadLink(fd) = database)
    End Function

    ''' <summary>
    ''' Runs the action while a timer closes every message box, and returns their texts in order. A
    ''' dialog that the action opens is handed once to the given handler.
    ''' </summary>
    Function Messages(ByVal action As Action, Optional ByVal dialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name = "MessageBoxForm" Then
                        texts.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                        f.Close()
                    ElseIf f.Modal AndAlso dialog IsNot Nothing Then
                        Dim handler As Action(Of Form) = dialog
                        dialog = Nothing
                        handler(f)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>The main form shown as the program shows it; it loads without a message.</summary>
    Function ShowZensoku() As Zensoku
        Dim form As New Zensoku()
        Assert.Empty(Messages(AddressOf form.Show))
        Return form
    End Function

    Function DayText(ByVal day As Date) As String
        Return day.ToString("yyyy\/MM\/dd")
    End Function

    ''' <summary>The values of a grid row, day by day.</summary>
    Function RowValues(ByVal form As Zensoku, ByVal row As Integer) As String()
        Return Enumerable.Range(0, 7).Select(Function(day) CStr(form.DataGridView1(day, row).Value)).ToArray()
    End Function
End Module
