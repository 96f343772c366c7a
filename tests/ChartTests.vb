Public Class ChartTests

    ''' <summary>Clicks the chart button with the given option checked, and returns the message box texts and the lines that Excel's stand-in wrote.</summary>
    Private Function Chart(ByVal form As Zensoku, ByVal span As RadioButton, ByRef messages As List(Of String)) As String()
        ' Console.Out is saved so the Finally block can always restore it, even when the click
        ' throws; otherwise later tests would write into this StringWriter.
        Dim output As New StringWriter, standard As TextWriter = Console.Out
        ' The span option is clicked before output is redirected, so only the output of the chart
        ' click is captured.
        span.PerformClick()
        Console.SetOut(output)
        Try
            messages = Helpers.Messages(AddressOf form.Button2.PerformClick)
        Finally
            Console.SetOut(standard)
        End Try
        ' Splitting on vbLf and trimming each line removes any carriage return, so the lines
        ' compare the same whatever newline the console writes.
        Return output.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(line) line.TrimEnd()).ToArray()
    End Function

    ''' <summary>Draws the chart with no message, and returns the macro lines.</summary>
    Private Function Macros(ByVal form As Zensoku, ByVal span As RadioButton) As String()
        Dim messages As List(Of String) = Nothing
        Dim lines As String() = Chart(form, span, messages)
        Assert.Empty(messages)
        Return lines
    End Function

    <Fact>
    Sub WeekChartSendsRowsTenToTwelve()
        ' Today's seven days get values 120 to 126 in RETU_ID 11, plus one value each for ids 12
        ' and 13. The week macros take the start date and seven slots, and a missing day is an
        ' empty slot. For example, the 80 stored on day 6 for id 13 lands in the last slot of
        ' MakeWeekGraph_N.
        NewDatabase(Enumerable.Range(0, 7).Select(Function(day) New Object() {Today.AddDays(day), 11, 120 + day}).
                    Concat({New Object() {Today, 12, "90"}, New Object() {Today.AddDays(6), 13, "80"}}).ToArray())
        Using form As Zensoku = ShowZensoku()
            Assert.Equal({"'エクセルグラフ出力.xls'!MakeWeekGraph(" & DayText(Today) & ", 120, 121, 122, 123, 124, 125, 126)",
                          "'エクセルグラフ出力.xls'!MakeWeekGraph_H(90, , , , , , )",
                          "'エクセルグラフ出力.xls'!MakeWeekGraph_N(, , , , , , 80)"}, Macros(form, form.Shukei_nikkei))
        End Using
    End Sub

    <Fact>
    Sub MonthChartSendsThirtyOneDaysOfEachSeriesByName()
        ' The month span starts on Jan 20, 2024, so Jan 31 is day 12, Feb 1 is day 13, Feb 3 is
        ' day 15, Feb 4 is day 16 and Feb 19 is day 31. Feb 20 would be day 32, so its value of 32
        ' must not be sent.
        NewDatabase({#1/20/2024#, 11, "1"}, {#2/3/2024#, 11, "15"}, {#2/4/2024#, 11, "16"}, {#2/19/2024#, 11, "31"}, {#2/20/2024#, 11, "32"},
                    {#1/31/2024#, 12, "12"}, {#2/1/2024#, 12, "13"}, {#2/19/2024#, 13, "31"})
        Using form As Zensoku = ShowZensoku()
            ' The picker is focused, set, and then left by selecting the grid, which is the same
            ' sequence ZensokuTests uses to move the view to a picked day.
            form.hiduke.Select()
            form.hiduke.Value = #1/20/2024#
            form.DataGridView1.Select()
            ' days builds days 1 to 15 for the Graph1 macros, or days 16 to 31 for Graph2, and
            ' leaves a blank for any day that has no value.
            Dim days = Function(first As Integer, values As Dictionary(Of Integer, String)) String.Join(", ",
                Enumerable.Range(first, If(first = 1, 15, 16)).Select(Function(day) If(values.ContainsKey(day), values(day), "")))
            Dim morning As New Dictionary(Of Integer, String) From {{1, "1"}, {15, "15"}, {16, "16"}, {31, "31"}}
            Dim midday As New Dictionary(Of Integer, String) From {{12, "12"}, {13, "13"}}
            Dim night As New Dictionary(Of Integer, String) From {{31, "31"}}
            Assert.Equal({"'エクセルグラフ出力.xls'!MakeMonthGraph1(2024/01/20, " & days(1, morning) & ")",
                          "'エクセルグラフ出力.xls'!MakeMonthGraph2(" & days(16, morning) & ")",
                          "'エクセルグラフ出力.xls'!MakeMonthGraph1_H(" & days(1, midday) & ")",
                          "'エクセルグラフ出力.xls'!MakeMonthGraph2_H(" & days(16, midday) & ")",
                          "'エクセルグラフ出力.xls'!MakeMonthGraph1_N(" & days(1, night) & ")",
                          "'エクセルグラフ出力.xls'!MakeMonthGraph2_N(" & days(16, night) & ")"}, Macros(form, form.Shukei_tukikei))
            ' No file handle on SAMPLE.MDB may stay open after charting.
            Assert.Equal(0, OpenHandles())
        End Using
    End Sub

    <Fact>
    Sub MissingWorkbookIsReportedAndTheFormGoesOn()
        NewDatabase({Today, 11, "120"})
        Using form As Zensoku = ShowZensoku()
            ' For both spans, a missing workbook gives exactly one message naming the file, only
            ' Quit is printed, and the form stays enabled. After the empty file is restored,
            ' charting works again with 3 or 6 macro calls.
            For Each span As RadioButton In {form.Shukei_nikkei, form.Shukei_tukikei}
                File.Delete("エクセルグラフ出力.xls")
                Dim messages As List(Of String) = Nothing
                Assert.Equal({"Quit"}, Chart(form, span, messages))
                Assert.Contains("エクセルグラフ出力.xls", Assert.Single(messages))
                Assert.True(form.Enabled)
                File.WriteAllText("エクセルグラフ出力.xls", "")
                Assert.Equal(If(span Is form.Shukei_nikkei, 3, 6), Macros(form, span).Length)
            Next
        End Using
    End Sub
End Class
