' Searches a Jet database for entries whose value contains the text typed in TextBox1, limited to
' list rows whose column name starts with a fixed prefix, and fills DataGridView1 with each
' match's date and value plus a button cell. Clicking that button parses the row's date into three
' controls on the owning Zensoku form, asks it to reload its grid, and closes this form. The form
' is disabled while either action runs.
Imports System.Data.OleDb


Public Class Form2


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Disabling the form stops repeat clicks during the query; the Catch absorbs errors, so
        ' the re-enable after End Try is still reached.
        Call Control_Disable_Set(False)

        Dim loopcnt As Integer


        Dim objCommand As OleDbCommand
        Dim objDataReader As OleDbDataReader = Nothing
        Dim objConnection As OleDbConnection


        Dim fname As String = Me.TextBox1.Text

        ' Uses the same filter as the main query, so its count matches the number of reader rows
        ' and can size the grid in advance.
        Dim sqlCount As String = "select count(HIYOU_LIST.ATAI) from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI like '登った山%'  AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND HIYOU_LIST.ATAI like ? and not (HIYOU_LIST.ATAI is null or HIYOU_LIST.ATAI = '')"
        Dim sql As String = "select FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') as TIME_DAT,HIYOU_LIST.ATAI as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI like '登った山%'  AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND HIYOU_LIST.ATAI like ? and not (HIYOU_LIST.ATAI is null or HIYOU_LIST.ATAI = '') order by HIYOU_LIST.TIME_DAT ,HIYOU_LIST.ATAI"


        objConnection = New OleDbConnection()

        Try
            objConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=..\Release\SAMPLE.MDB;"
            objConnection.Open()

            objCommand = objConnection.CreateCommand()
            ' OleDb binds by position to the ? placeholder, so the name is not used. The same
            ' parameter serves both queries; typing "abc" binds "%abc%", which matches any value
            ' containing abc.
            objCommand.Parameters.AddWithValue("@ATAI", "%" & fname & "%")

            Dim hitsu_cnt As Object

            'SQLの作成と発行
            objCommand.CommandText = sqlCount
            hitsu_cnt = objCommand.ExecuteScalar()

            objCommand.CommandText = sql
            objDataReader = objCommand.ExecuteReader()

            loopcnt = 0
            ' loopcnt never advances here, so each pass removes the first row until the grid is
            ' empty.
            Do While loopcnt < DataGridView1.Rows.Count
                DataGridView1.Rows.RemoveAt(loopcnt)
            Loop

            loopcnt = 0
            ' hitsu_cnt is an Object from ExecuteScalar and is compared by late binding; a count
            ' of 0 adds no rows.
            Do While loopcnt < hitsu_cnt
                DataGridView1.Rows.Add()
                loopcnt = loopcnt + 1
            Loop

            loopcnt = 0

            ' Reader rows fill the preallocated rows in date-then-value order, with the date
            ' already formatted as YYYY/MM/DD text by the query.
            Do While objDataReader.Read

                DataGridView1.Rows.Item(loopcnt).Cells(0).Value = objDataReader.Item("TIME_DAT").ToString
                DataGridView1.Rows.Item(loopcnt).Cells(1).Value = objDataReader.Item("ATAI").ToString
                DataGridView1.Rows.Item(loopcnt).Cells(2).Value = "ジャンプ"
                DataGridView1.Rows.Item(loopcnt).Cells(0).ReadOnly = True
                DataGridView1.Rows.Item(loopcnt).Cells(1).ReadOnly = True
                loopcnt = loopcnt + 1

            Loop
            objDataReader.Close()


        Catch ex As Exception
            MessageBox.Show(ex.Message, "通知")
            MessageBox.Show("データの読み込みに失敗しました。", "通知")
            If objDataReader IsNot Nothing Then
                objDataReader.Close()
            End If
        Finally
            ' Runs whether or not the query failed.
            objConnection.Close()
        End Try
        Call Control_Disable_Set(True)


    End Sub

    Private Sub Control_Disable_Set(ByVal value As Boolean)
        Me.Enabled = value
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim target1 As DataGridView

        target1 = DirectCast(sender, System.Windows.Forms.DataGridView)
        ' Header clicks give an index of -1 and are ignored, as are clicks outside the column
        ' named Column2.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso target1.Columns(e.ColumnIndex).Name = "Column2" Then

            Call Control_Disable_Set(False)


            Dim clickdate As Date
            ' Column 0 holds the date text written by Button1_Click, which Date.Parse reads back.
            clickdate = Date.Parse(CStr(Me.DataGridView1.Rows(e.RowIndex).Cells(0).Value))
            ' Needs the form to have been shown with a Zensoku owner, or the cast throws.
            DirectCast(Me.Owner, Zensoku).nendo.Value = clickdate
            DirectCast(Me.Owner, Zensoku).tukido.Value = clickdate
            DirectCast(Me.Owner, Zensoku).hiduke.Value = clickdate
            ' The three date controls are set first so the reload uses the chosen date.
            DirectCast(Me.Owner, Zensoku).ReloadGridData()

            Call Control_Disable_Set(True)

            Me.Close()
        End If

    End Sub
End Class
