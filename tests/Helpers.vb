Imports System.Reflection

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
        Dim sql As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SAMPLE.sql"))
        For Each row As Object() In rows
            sql &= String.Format("INSERT INTO HIYOU_LIST VALUES ('{0:yyyy\/MM\/dd}', {1}, NULL, '{2}');", row)
        Next
        Sqlite(sql)
    End Sub

    ''' <summary>Runs SQL on the database in the current folder, and returns what sqlite3 prints.</summary>
    Function Sqlite(ByVal sql As String) As String
        Dim start As New ProcessStartInfo("sqlite3", "SAMPLE.MDB") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using process As Process = Process.Start(start)
            process.StandardInput.Write(sql)
            process.StandardInput.Close()
            Sqlite = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
        End Using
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
