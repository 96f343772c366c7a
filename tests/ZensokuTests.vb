''' <summary>
''' Tests for the main Zensoku form. They cover the week grid filled from HIYOU_LIST at start,
''' moving the week with the picker and four buttons, saving and reloading, a load failure, and
''' digit-only input in rows 10 to 12. Each test builds a fresh database with NewDatabase, shows the
''' form through ShowZensoku, and reads the grid and the database back to check results. Message
''' boxes are closed and collected by Helpers.Messages, so asserting an empty list means the step
''' showed no message.
''' </summary>
Public Class ZensokuTests

    <Fact>
    Sub StartShowsTheWeekFromTodayFilledFromTheDatabase()
        Dim ratings As String() = {"◎", "○", "●", "◎", "○", "●", "◎"}
        ' In these tests, the RETU_ID 1, 11, 14 and 20 rows appear in grid rows 0, 10, 13 and 19.
        NewDatabase(Enumerable.Range(0, 7).Select(Function(day) New Object() {Today.AddDays(day), 1, ratings(day)}).
                    Concat({New Object() {Today, 11, "120"}, New Object() {Today.AddDays(6), 14, "高尾山"}, New Object() {Today.AddDays(3), 20, "晴れ"}}).ToArray())
        Using form As Zensoku = ShowZensoku()
            Dim grid As DataGridView = form.DataGridView1
            ' Row headers are the RETU_MEI names from the schema, in SORT_NO order.
            Assert.Equal(Sqlite("SELECT RETU_MEI FROM RETU_HIN ORDER BY SORT_NO"),
                         grid.Rows.Cast(Of DataGridViewRow).Select(Function(row) CStr(row.HeaderCell.Value)))
            Assert.Equal(Enumerable.Range(0, 7).Select(Function(day) DayText(Today.AddDays(day))),
                         grid.Columns.Cast(Of DataGridViewColumn).Take(7).Select(Function(column) column.HeaderText))
            Assert.Equal(ratings, RowValues(form, 0))
            Assert.Equal({"120", "", "", "", "", "", ""}, RowValues(form, 10))
            Assert.Equal({"", "", "", "", "", "", "高尾山"}, RowValues(form, 13))
            Assert.Equal({"", "", "", "晴れ", "", "", ""}, RowValues(form, 19))
        End Using
    End Sub

    <Fact>
    Sub WeekMovesByPickerDayAndMonth()
        ' The dates sit around the end of January 2024 and the leap day, so that month moves have
        ' to clamp the day.
        NewDatabase({#1/31/2024#, 14, "a"}, {#2/6/2024#, 14, "b"}, {#2/29/2024#, 14, "c"}, {#1/29/2024#, 14, "d"}, {#2/5/2024#, 14, "e"})
        Using form As Zensoku = ShowZensoku()
            ' weekFrom checks that all three pickers show first, that the seven headers run from
            ' first, and that row 13 holds the given values.
            Dim weekFrom = Sub(first As Date, values As String())
                               Assert.Equal({first, first, first}, {form.nendo.Value, form.tukido.Value, form.hiduke.Value})
                               Assert.Equal(Enumerable.Range(0, 7).Select(Function(day) DayText(first.AddDays(day))),
                                            form.DataGridView1.Columns.Cast(Of DataGridViewColumn).Take(7).Select(Function(column) column.HeaderText))
                               Assert.Equal(values, RowValues(form, 13))
                           End Sub
            form.hiduke.Select()
            form.hiduke.Value = #1/31/2024#
            Assert.Empty(Messages(Sub() form.DataGridView1.Select()))
            ' The week Jan 31 to Feb 6 puts a in slot 0, e (Feb 5) in slot 5 and b in slot 6.
            weekFrom(#1/31/2024#, {"a", "", "", "", "", "e", "b"})
            ' Button6 moves one month forward: Jan 31 becomes Feb 29, since there is no Feb 31.
            Assert.Empty(Messages(AddressOf form.Button6.PerformClick))
            weekFrom(#2/29/2024#, {"c", "", "", "", "", "", ""})
            ' Button5 moves one month back: Feb 29 becomes Jan 29, where d is in slot 0 and a is
            ' in slot 2. Feb 5 would fall in slot 7, so it is not shown.
            Assert.Empty(Messages(AddressOf form.Button5.PerformClick))
            weekFrom(#1/29/2024#, {"d", "", "a", "", "", "", ""})
            ' Button4 adds one day and Button3 takes it away again.
            Assert.Empty(Messages(AddressOf form.Button4.PerformClick))
            weekFrom(#1/30/2024#, {"", "a", "", "", "", "", "e"})
            Assert.Empty(Messages(AddressOf form.Button3.PerformClick))
            weekFrom(#1/29/2024#, {"d", "", "a", "", "", "", ""})
            Assert.Equal(0, OpenHandles())
        End Using
    End Sub

    <Fact>
    Sub SaveWritesTheGridAndReloadShowsIt()
        NewDatabase({Today, 14, "old"})
        Using form As Zensoku = ShowZensoku()
            ' The edits are tomorrow's row 0 cell, the day after tomorrow's row 10 cell, and
            ' clearing today's old value in row 13.
            form.DataGridView1(1, 0).Value = "○"
            form.DataGridView1(2, 10).Value = "130"
            form.DataGridView1(0, 13).Value = ""
            Assert.Equal({"データベースに最新の情報を更新しました"}, Messages(AddressOf form.Button1.PerformClick))
            Assert.Equal(0, OpenHandles())
            ' Saving writes every cell of the week: 7 days × 20 rows = 140 rows, of which 138 are
            ' empty. The cleared value is kept as an empty string, not deleted and not NULL.
            Assert.Equal({"140|138"}, Sqlite("SELECT count(*), sum(ATAI = '') FROM HIYOU_LIST"))
            Assert.Equal({"''"}, Sqlite("SELECT quote(ATAI) FROM HIYOU_LIST WHERE LIST_ID = 14 AND TIME_DAT = ?", DayText(Today)))
            form.ReloadGridData()
            Assert.Equal({"", "○", "", "", "", "", ""}, RowValues(form, 0))
            Assert.Equal({"", "", "130", "", "", "", ""}, RowValues(form, 10))

            ' With the database gone, moving a day must end in the load failure message and leave
            ' the form usable.
            File.Delete("SAMPLE.MDB")
            Assert.Equal("データの読み込みに失敗しました。", Messages(AddressOf form.Button4.PerformClick).Last())
            Assert.True(form.Enabled)
        End Using
    End Sub

    <Fact>
    Sub BloodPressureRowsTakeDigitsOnly()
        NewDatabase()
        Using form As Zensoku = ShowZensoku()
            Dim grid As DataGridView = form.DataGridView1
            ' type starts an edit in column 0 of the row, types the text, then moves to column 1
            ' so the edit is validated. It returns any message texts.
            Dim type = Function(row As Integer, text As String) Messages(
                Sub()
                    grid.CurrentCell = grid(0, row)
                    grid.BeginEdit(True)
                    grid.EditingControl.Text = text
                    grid.CurrentCell = grid(1, row)
                End Sub)
            ' Rows 10 to 12 reject non-digits with a message and stay in edit mode, so CancelEdit
            ' discards the edit before the next try. Digits and empty text pass, while row 13
            ' takes any text.
            For Each row As Integer In {10, 11, 12}
                Assert.Equal({"ピークフロー値は半角数字のみ入力可能です。"}, type(row, "1a"))
                Assert.True(grid.IsCurrentCellInEditMode)
                grid.CancelEdit()
                Assert.Empty(type(row, "123"))
                Assert.Equal("123", grid(0, row).Value)
                Assert.Empty(type(row, ""))
            Next
            Assert.Empty(type(13, "1a"))
            Assert.Equal("1a", grid(0, 13).Value)
        End Using
    End Sub
End Class
