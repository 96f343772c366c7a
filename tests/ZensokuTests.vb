Public Class ZensokuTests

    <Fact>
    Sub StartShowsTheWeekFromTodayFilledFromTheDatabase()
        NewDatabase({Today, 11, "120"}, {Today.AddDays(6), 14, "高尾山"}, {Today.AddDays(3), 20, "晴れ"})
        Using form As Zensoku = ShowZensoku()
            Dim grid As DataGridView = form.DataGridView1
            Assert.Equal(Sqlite("SELECT RETU_MEI FROM RETU_HIN ORDER BY SORT_NO;").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries),
                         grid.Rows.Cast(Of DataGridViewRow).Select(Function(row) CStr(row.HeaderCell.Value)))
            Assert.Equal(Enumerable.Range(0, 7).Select(Function(day) DayText(Today.AddDays(day))),
                         grid.Columns.Cast(Of DataGridViewColumn).Take(7).Select(Function(column) column.HeaderText))
            Assert.Equal({"120", "", "", "", "", "", ""}, RowValues(form, 10))
            Assert.Equal({"", "", "", "", "", "", "高尾山"}, RowValues(form, 13))
            Assert.Equal({"", "", "", "晴れ", "", "", ""}, RowValues(form, 19))
        End Using
    End Sub
End Class
