Imports System.Reflection

Public Class Form2Tests

    <Fact>
    Sub SearchListsClimbsByDateAndJumpMovesTheWeek()
        ' Only non-blank RETU_ID 14 rows are expected in results: the blank 6/1 row and the
        ' RETU_ID 15 row never appear.
        NewDatabase({#5/3/2024#, 14, "高尾山"}, {#4/1/2024#, 14, "富士山"}, {#2/11/2024#, 14, "筑波嶺"},
                    {#6/1/2024#, 14, ""}, {#3/1/2024#, 15, "高尾山"})
        Using form As Zensoku = ShowZensoku()
            Dim found As New List(Of String()), stillOpen As Boolean, heldHandles As Integer
            Dim messages As List(Of String) = Helpers.Messages(
                AddressOf form.Button7.PerformClick,
                Sub(dialog As Form2)
                    ' Searching for 山 finds two rows, because 筑波嶺 does not contain it. An empty
                    ' search lists all three rows, ordered by date.
                    For Each input As String In {"山", ""}
                        dialog.TextBox1.Text = input
                        dialog.Button1.PerformClick()
                        found.Add(dialog.DataGridView1.Rows.Cast(Of DataGridViewRow).
                                  Select(Function(row) String.Join(" ", row.Cells.Cast(Of DataGridViewCell).Select(Function(cell) cell.Value))).ToArray())
                    Next
                    ' Handles are counted while the dialog is still open, after both searches have
                    ' run.
                    heldHandles = OpenHandles()
                    ' OnCellContentClick is protected, so it is called through reflection. This
                    ' simulates a click on column 2, the ジャンプ cell, of row 2, which in the last,
                    ' unfiltered list is 2024/05/03.
                    GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                        Invoke(dialog.DataGridView1, {New DataGridViewCellEventArgs(2, 2)})
                    stillOpen = dialog.Visible
                    dialog.Close()
                End Sub)
            Assert.Empty(messages)
            Assert.Equal({"2024/04/01 富士山 ジャンプ", "2024/05/03 高尾山 ジャンプ"}, found(0))
            Assert.Equal({"2024/02/11 筑波嶺 ジャンプ", "2024/04/01 富士山 ジャンプ", "2024/05/03 高尾山 ジャンプ"}, found(1))
            Assert.Equal(0, heldHandles)
            Assert.False(stillOpen)
            ' The jump moves the main picker to the clicked date and starts the week there. Grid
            ' row 13 shows RETU_ID 14, so 高尾山 appears in the first column.
            Assert.Equal(#5/3/2024#, form.hiduke.Value)
            Assert.Equal("2024/05/03", form.DataGridView1.Columns(0).HeaderText)
            Assert.Equal("高尾山", form.DataGridView1(0, 13).Value)
        End Using
    End Sub
End Class
