' Shows a grid of per-item values for seven consecutive days and keeps it in sync with an Access
' database through the Jet OLE DB provider. ReloadGridData is the central loader. It writes the
' chosen date and the following days into the column headers, rebuilds one row per RETU_HIN
' record, and fills each cell from HIYOU_LIST by matching that column's header date. The
' date-navigation buttons and the three date pickers change the start date and then call
' ReloadGridData. Button1 writes the grid back, and Button2 hands the values to macros in an Excel
' workbook that draw a week or month chart. Column header text is the shared state: saving and the
' month export read their dates back from it.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Text.RegularExpressions.Regex
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices

''' <summary>
''' Grid layout used by the whole form: columns 0–6 hold seven days, the header of column 8 holds a
''' month label, and the hidden key RETU_ID sits in cell 10 of each row. Rows follow RETU_HIN's
''' SORT_NO order, so the fixed row numbers used below (0, 4–9, 10–12, 19) depend on that order.
''' </summary>
Public Class Zensoku

    ''' <summary>
    ''' Opens and immediately closes a connection, only to report whether the database file can be
    ''' reached.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Control_Disable_Set(False)
        Dim connection As New OleDbConnection

        ' The path is relative, so it is resolved against the process's current directory, not the
        ' executable's folder; every connection in this form uses the same string.
        connection.ConnectionString = _
      "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=..\Release\SAMPLE.MDB;"
        Try
            connection.Open()
            MessageBox.Show("接続しました")
            connection.Close()
        Catch ex As Exception

            MessageBox.Show(ex.Message, "通知")
        End Try
        Control_Disable_Set(True)
    End Sub

    ''' <summary>
    ''' Starts the form on today's date and loads the grid before the form is re-enabled.
    ''' </summary>
    Private Sub Zensoku_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Control_Disable_Set(False)
        '本日の年月日を入力する
        Dim tempDate As Date = DateTime.Now
        ' All three pickers get the same full date; later code builds the date by joining their
        ' Text values with "/", so they must agree.
        nendo.Value = tempDate
        tukido.Value = tempDate
        hiduke.Value = tempDate
        Shukei_nikkei.Select()
        ' Without this call the grid would have no rows until a date is changed.
        ReloadGridData()
        Control_Disable_Set(True)
    End Sub

    ''' <summary>
    ''' Moves the displayed week back by one day, then reloads.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Control_Disable_Set(False)

        Try
            ' Succeeds only when the three Text values, joined as "year/month/day", form a string
            ' Date.Parse accepts in the current culture; otherwise the catch below shows a message
            ' and the date stays as it was.
            Dim tempDate As Date = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
            tempDate = tempDate.AddDays(-1)

            Me.nendo.Value = tempDate
            Me.tukido.Value = tempDate
            Me.hiduke.Value = tempDate

            ' Headers use zero-padded month and day, so month 5 and day 9 become "05" and "09".
            ' ReloadGridData rewrites columns 0–6 from the same date, so the lasting effect of
            ' this loop is on column 7's header, the eighth day.
            Me.DataGridView1.Columns.Item(0).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Dim i As Integer
            For i = 1 To 7
                tempDate = tempDate.AddDays(1)
                Me.DataGridView1.Columns.Item(i).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Next
        Catch ex As Exception
            MessageBox.Show("日付の変換に失敗しました。")
        End Try
        ' Runs even after a parse failure. ReloadGridData parses the same text again and exits
        ' with its own message if that fails.
        ReloadGridData()
        Control_Disable_Set(True)

    End Sub

    ''' <summary>
    ''' Moves the displayed week forward by one day. Apart from the sign of AddDays, it is the same
    ''' as Button3_Click.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Control_Disable_Set(False)
        Try
            Dim tempDate As Date = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
            tempDate = tempDate.AddDays(1)

            Me.nendo.Value = tempDate
            Me.tukido.Value = tempDate
            Me.hiduke.Value = tempDate

            Me.DataGridView1.Columns.Item(0).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Dim i As Integer
            For i = 1 To 7
                tempDate = tempDate.AddDays(1)
                Me.DataGridView1.Columns.Item(i).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Next
        Catch ex As Exception
            MessageBox.Show("日付の変換に失敗しました。")
        End Try
        ReloadGridData()
        Control_Disable_Set(True)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. It sets the date headers, recreates one row per RETU_HIN
    ''' record, then issues two queries for each of the seven day cells in each row: a count, and a
    ''' read of the value only when the count is non-zero. Every navigation handler, the load
    ''' handler and the month export end by calling it.
    ''' </summary>
    Sub ReloadGridData()
        Dim data1 As Date
        Try
            ' On failure the grid is left untouched, including its headers and rows.
            data1 = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
        Catch ex As Exception
            MessageBox.Show("日付の読み込みに失敗しました")
            Exit Sub
        End Try
        Dim sqlc1 As OleDbCommand
        Dim connection1 As New OleDbConnection
        Dim dataReader1 As OleDbDataReader
        ' Column 0 is the start date. The data loop below reads these headers back as the date for
        ' each column.
        With Me.DataGridView1.Columns.Item(0)
            .HeaderText = data1.Year & "/" & data1.Month.ToString.PadLeft(2, "0") & "/" & data1.Day.ToString.PadLeft(2, "0")
        End With
        '集計の隠しカラムに月を入れる。
        Me.DataGridView1.Columns.Item(8).HeaderText = data1.Month & "月度集計"
        Dim i As Integer

        ' Only headers 1–6 are set here, giving seven dated columns 0–6, the same range the data
        ' loop visits.
        For i = 1 To 6
            data1 = data1.AddDays(1)
            With Me.DataGridView1.Columns.Item(i)
                .HeaderText = data1.Year & "/" & data1.Month.ToString.PadLeft(2, "0") & "/" & data1.Day.ToString.PadLeft(2, "0")
            End With
        Next
        Try

            ' Opened once and reused for every query in this method. The Finally block closes it
            ' on success and on failure.
            connection1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=..\Release\SAMPLE.MDB;"
            connection1.Open()

            ' sql文字列
            Dim sqltext1 As String = "select count(RETU_MEI) as kazu from RETU_HIN "
            'Sheetにセット
            Dim sqltext2 As String = "select RETU_MEI,RETU_ID from RETU_HIN ORDER BY SORT_NO"
            sqlc1 = connection1.CreateCommand()
            sqlc1.CommandText = sqltext1
            ' The row count is returned as an Object and is compared with Integer below through
            ' late binding.
            Dim countMeisaiCnt As Object = sqlc1.ExecuteScalar
            sqlc1.CommandText = sqltext2
            dataReader1 = sqlc1.ExecuteReader()
            Dim ii As Integer
            ii = 0
            ' ii is never incremented, so each pass removes the current first row while any rows
            ' remain.
            Do While ii < Me.DataGridView1.Rows.Count
                Me.DataGridView1.Rows.RemoveAt(ii)
            Loop
            ii = 0
            ' Creates exactly as many empty rows as RETU_HIN has records, so the reader below can
            ' fill them by position.
            Do While ii < countMeisaiCnt
                Me.DataGridView1.Rows.Add()
                ' Rows 10, 11 and 12 are tinted in the day columns. These are the same rows that
                ' CellValidating restricts to digits and that the week export sends to Excel.
                If ii > 9 And ii < 13 Then
                    Me.DataGridView1.Rows(ii).Cells(0).Style.BackColor = Color.Pink
                    Me.DataGridView1.Rows(ii).Cells(1).Style.BackColor = Color.Pink
                    Me.DataGridView1.Rows(ii).Cells(2).Style.BackColor = Color.Pink
                    Me.DataGridView1.Rows(ii).Cells(3).Style.BackColor = Color.Pink
                    Me.DataGridView1.Rows(ii).Cells(4).Style.BackColor = Color.Pink
                    Me.DataGridView1.Rows(ii).Cells(5).Style.BackColor = Color.Pink
                    Me.DataGridView1.Rows(ii).Cells(6).Style.BackColor = Color.Pink
                End If
                ii += 1
            Loop

            ii = 0
            Dim RETU_ID As Integer
            ' Rows are filled in SORT_NO order. A row's position therefore decides its combo-box
            ' choices, whether it is hidden, and its special styling below.
            Do While dataReader1.Read()
                Me.DataGridView1.Rows(ii).HeaderCell.Value = dataReader1("RETU_MEI").ToString
                Me.DataGridView1.Rows(ii).Cells(10).Value = dataReader1("RETU_ID").ToString
                ii += 1
            Loop
            dataReader1.Close()


            Dim sqltext As String
            ii = 0
            ' Walks every row, and for each row visits columns 0 through 6.
            Do While ii < Me.DataGridView1.Rows.Count
                ' The key comes back from the grid cell where the reader stored it as text, and is
                ' converted to Integer by assignment.
                RETU_ID = Me.DataGridView1.Rows(ii).Cells(10).Value
                Dim mm As Integer = 0
                Dim stargetDate1 As String
                ' Runs at least once, and exits after mm reaches 6, giving seven passes per row.
                Do
                    'まずカウントする
                    stargetDate1 = Me.DataGridView1.Columns.Item(mm).HeaderText
                    ' The header text is placed between # so Jet reads it as a date literal. It is
                    ' compared with TIME_DAT formatted to the same year/month/day shape, so the
                    ' time of day stored in TIME_DAT does not affect the match.
                    sqltext1 = "select count(ATAI) as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_ID = " & RETU_ID & _
                          " AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & _
                          stargetDate1 & "#"
                    ' sql文字列
                    sqlc1.CommandText = sqltext1
                    Dim ttcountMeisaiCnt As Object = sqlc1.ExecuteScalar
                    ' Cells are editable even after a combo-box cell replaces the default one
                    ' below.
                    Me.DataGridView1.Rows(ii).Cells(mm).ReadOnly = False
                    ' Only rows 0 and 4–9 get a drop-down. For every other row CreateComboBoxCellA
                    ' returns Nothing, and the default cell type stays.
                    If CreateComboBoxCellA(ii) IsNot Nothing Then
                        Me.DataGridView1.Rows(ii).Cells(mm) = CreateComboBoxCellA(ii)
                        ' Mono's indexer inserts the new cell rather than replacing, so the old one,
                        ' moved to mm + 1, is removed. Windows replaces it, and the count stays.
                        If Me.DataGridView1.Rows(ii).Cells.Count > Me.DataGridView1.Columns.Count Then Me.DataGridView1.Rows(ii).Cells.RemoveAt(mm + 1)
                    End If

                    ' With no stored record the cell shows an empty string rather than keeping a
                    ' value left over from earlier.
                    If ttcountMeisaiCnt = 0 Then
                        Me.DataGridView1.Rows(ii).Cells(mm).Value = ("")
                    Else
                        ' データを取得する
                        sqltext = "select ATAI as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_ID = " & RETU_ID & _
                        " AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & _
                        stargetDate1 & "# order by RETU_HIN.SORT_NO"
                        sqlc1.CommandText = sqltext
                        dataReader1 = sqlc1.ExecuteReader()
                        ' Only the first matching ATAI is shown, even if several HIYOU_LIST
                        ' records share the item and date.
                        dataReader1.Read()
                        Me.DataGridView1.Rows(ii).Cells(mm).Value = dataReader1("ATAI").ToString
                    End If
                    ' Rows 1–9 are hidden, so among the rows that get drop-downs only row 0 is
                    ' visible. Row 0 and rows from 10 on stay shown.
                    If ii > 0 And ii < 10 Then
                        Me.DataGridView1.Rows(ii).Visible = False
                    End If
                    ' Row 19 wraps its text and is made much taller than the other rows.
                    If ii = 19 Then
                        Me.DataGridView1.Rows(ii).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                        Me.DataGridView1.Rows(ii).Height = 200
                    End If
                    ' Closes the reader before the next ExecuteScalar on the same command and
                    ' connection. On the count-zero path, dataReader1 still refers to the earlier
                    ' reader.
                    dataReader1.Close()
                    mm += 1
                Loop While mm <= 6
                ii += 1
            Loop
            dataReader1.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "通知")
            MessageBox.Show("データの読み込みに失敗しました。", "通知")
            ' The reader may still be open if the failure came between ExecuteReader and Close.
            If dataReader1 IsNot Nothing Then
                dataReader1.Close()

            End If
        Finally
            ' Closing the connection here also covers the success path.
            connection1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the drop-down cell for a grid row and chooses its fixed list of choices by row index.
    ''' It returns Nothing for rows 1–3 and for rows 10 and above, which ReloadGridData treats as
    ''' "keep the normal cell".
    ''' </summary>
    Public Function CreateComboBoxCellA(ByVal rowIndex As Integer) As DataGridViewComboBoxCell
        Dim cell1 As New DataGridViewComboBoxCell

        ' Rows 4 and 5 share one list of choices, and rows 8 and 9 share another.
        If rowIndex = 0 Then
            cell1.Items.Add("◎")
            cell1.Items.Add("○")
            cell1.Items.Add("●")
        ElseIf rowIndex = 4 Then
            cell1.Items.Add("あり")
            cell1.Items.Add("なし")
        ElseIf rowIndex = 5 Then
            cell1.Items.Add("あり")
            cell1.Items.Add("なし")
        ElseIf rowIndex = 6 Then
            cell1.Items.Add("あり(強)")
            cell1.Items.Add("あり(弱)")
            cell1.Items.Add("なし")
        ElseIf rowIndex = 7 Then
            cell1.Items.Add("あり(○)")
            cell1.Items.Add("あり(×)")
            cell1.Items.Add("なし")
        ElseIf rowIndex = 8 Then
            cell1.Items.Add("○")
            cell1.Items.Add("△")
            cell1.Items.Add("×")
        ElseIf rowIndex = 9 Then
            cell1.Items.Add("○")
            cell1.Items.Add("△")
            cell1.Items.Add("×")
        Else
            ' Returns before ReadOnly is set, so the caller sees Nothing and leaves the existing
            ' cell in place.
            Return Nothing
        End If
        cell1.ReadOnly = False

        Return cell1

    End Function

    ''' <summary>
    ''' Moves the start date one month forward, then reloads.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Control_Disable_Set(False)
        Try
            Dim tempDate As Date = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
            ' AddMonths keeps the day of the month where it can and otherwise moves to the last
            ' day, so the 31st moved into a 30-day month becomes the 30th.
            tempDate = tempDate.AddMonths(1)

            Me.nendo.Value = tempDate
            Me.tukido.Value = tempDate
            Me.hiduke.Value = tempDate

            Me.DataGridView1.Columns.Item(0).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Dim i As Integer

            For i = 1 To 7
                tempDate = tempDate.AddDays(1)
                Me.DataGridView1.Columns.Item(i).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Next
        Catch ex As Exception
            MessageBox.Show("日付の変換に失敗しました。")
        End Try
        ReloadGridData()
        Control_Disable_Set(True)
    End Sub

    ''' <summary>
    ''' Moves the start date one month back, then reloads. It mirrors Button6_Click.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Control_Disable_Set(False)
        Try
            Dim tempDate As Date = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
            tempDate = tempDate.AddMonths(-1)

            Me.nendo.Value = tempDate
            Me.tukido.Value = tempDate
            Me.hiduke.Value = tempDate

            Me.DataGridView1.Columns.Item(0).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Dim i As Integer

            For i = 1 To 7
                tempDate = tempDate.AddDays(1)
                Me.DataGridView1.Columns.Item(i).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Next
        Catch ex As Exception
            MessageBox.Show("日付の変換に失敗しました。")
        End Try
        ReloadGridData()
        Control_Disable_Set(True)
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Saves the grid. For every row and each of the seven day columns, it deletes that item's
    ''' HIYOU_LIST records for the header date and inserts one record holding the cell's current
    ''' text. Every visible and hidden row is written, and empty cells are stored as empty strings.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Control_Disable_Set(False)
        Dim tempDate As Date
        Dim connection As New OleDbConnection

        Try
            ' The parsed value is not used afterwards, because tempDate is overwritten from the
            ' headers. This parse only makes an invalid picker date end the save before anything
            ' is written.
            tempDate = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
            Dim sqlc As OleDbCommand

            connection.ConnectionString = _
          "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=..\Release\SAMPLE.MDB;"

            connection.Open()
            sqlc = connection.CreateCommand()
            '行ごとに
            Dim ii As Integer
            Dim sqlText As String
            Dim sqlText2 As String
            ' Each statement commits on its own, so a failure partway through leaves the rows and
            ' days handled before it already rewritten.
            For ii = 0 To Me.DataGridView1.Rows.Count - 1 Step 1

                Dim m As Integer = 0
                Do
                    ' The header text is converted to Date by assignment and then turned back into
                    ' text when it is joined into the SQL below.
                    tempDate = Me.DataGridView1.Columns.Item(m).HeaderText
                    ' The row's key comes from hidden cell 10, which ReloadGridData filled from
                    ' RETU_ID.
                    sqlText = "delete from HIYOU_LIST WHERE FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & tempDate & _
                        "# and HIYOU_LIST.LIST_ID =" & Me.DataGridView1.Rows(ii).Cells(10).Value
                    ' The command is reused for both statements. Clearing here leaves exactly one
                    ' parameter for the single ? in the insert.
                    sqlc.Parameters.Clear()
                    sqlc.CommandText = sqlText
                    sqlc.ExecuteScalar()

                    ' The record is written by column position: the date, the item key, a null,
                    ' and then the cell text as the fourth column.
                    sqlText2 = "insert into HIYOU_LIST VALUES(#" & tempDate & "#," & Me.DataGridView1.Rows(ii).Cells(10).Value _
                            & ",null,?)"
                    sqlc.CommandText = sqlText2
                    ' Prefixing with "" turns a cell value of Nothing into an empty string, so the
                    ' parameter always has a value.
                    sqlc.Parameters.AddWithValue("?", "" & Me.DataGridView1.Rows(ii).Cells(m).Value)
                    sqlc.ExecuteScalar()
                    m += 1
                Loop While m <= 6
            Next

            ' Shown only when every row and column was written without an exception.
            MessageBox.Show("データベースに最新の情報を更新しました", "通知")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "通知")
            MessageBox.Show("データの登録に失敗しました。", "通知")
        Finally
            connection.Close()
        End Try
        Control_Disable_Set(True)
    End Sub

    ''' <summary>
    ''' Chooses the week chart when Shukei_nikkei is checked and the month chart otherwise. The form
    ''' is disabled for the whole Excel session.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Control_Disable_Set(False)
        If Shukei_nikkei.Checked Then
            Display_WeekExcel()
        Else
            Display_MonthExcel()
        End If
        Control_Disable_Set(True)
    End Sub
    ''' <summary>
    ''' Sends the grid's rows 10, 11 and 12 for the seven displayed days to three macros in the
    ''' chart workbook, one row per macro. On success Excel is left open and visible. On error the
    ''' workbook is closed without saving and Excel quits.
    ''' </summary>
    Private Sub Display_WeekExcel()
        ' Excelオブジェクト 
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlBooks As Excel.Workbooks = Nothing
        ' This runs outside the Try, so a failure to start Excel goes to the caller instead of the
        ' catch below.
        Dim xlApp As Excel.Application = New Excel.Application()
        Dim resultString As String
        Dim currentDirectory As String
        Dim ExcelPath As String
        xlBooks = xlApp.Workbooks
        currentDirectory = System.IO.Directory.GetCurrentDirectory()
        Try

            ' The workbook is looked up in the process's current directory, the same base as the
            ' relative database path.
            ExcelPath = currentDirectory + "\エクセルグラフ出力.xls"
            xlApp.Visible = False
            'Book
            xlBook = xlBooks.Open(ExcelPath)
            Dim BookName As String = xlBook.Name
            ' The macro name is qualified with the quoted workbook name so Run finds it in this
            ' workbook. The first argument is the start date from column 0's header, followed by
            ' row 10's seven cells.
            resultString = xlApp.Run("'" + BookName + "'!MakeWeekGraph",
                                     Me.DataGridView1.Columns.Item(0).HeaderText,
                                     Me.DataGridView1.Rows(10).Cells(0).Value,
                                     Me.DataGridView1.Rows(10).Cells(1).Value,
                                     Me.DataGridView1.Rows(10).Cells(2).Value,
                                     Me.DataGridView1.Rows(10).Cells(3).Value,
                                     Me.DataGridView1.Rows(10).Cells(4).Value,
                                     Me.DataGridView1.Rows(10).Cells(5).Value,
                                     Me.DataGridView1.Rows(10).Cells(6).Value)
            ' Sends row 11's seven day cells. Only the first call passes the start date.
            resultString = xlApp.Run("'" + BookName + "'!MakeWeekGraph_H",
                                     Me.DataGridView1.Rows(11).Cells(0).Value,
                                     Me.DataGridView1.Rows(11).Cells(1).Value,
                                     Me.DataGridView1.Rows(11).Cells(2).Value,
                                     Me.DataGridView1.Rows(11).Cells(3).Value,
                                     Me.DataGridView1.Rows(11).Cells(4).Value,
                                     Me.DataGridView1.Rows(11).Cells(5).Value,
                                     Me.DataGridView1.Rows(11).Cells(6).Value)
            ' Sends row 12's seven day cells.
            resultString = xlApp.Run("'" + BookName + "'!MakeWeekGraph_N",
                                     Me.DataGridView1.Rows(12).Cells(0).Value,
                                     Me.DataGridView1.Rows(12).Cells(1).Value,
                                     Me.DataGridView1.Rows(12).Cells(2).Value,
                                     Me.DataGridView1.Rows(12).Cells(3).Value,
                                     Me.DataGridView1.Rows(12).Cells(4).Value,
                                     Me.DataGridView1.Rows(12).Cells(5).Value,
                                     Me.DataGridView1.Rows(12).Cells(6).Value)

            ' The workbook is left open and Excel shown, so the chart stays on screen after the
            ' COM references are released.
            If Not xlBook Is Nothing AndAlso Marshal.IsComObject(xlBook) Then Marshal.ReleaseComObject(xlBook)
            If Not xlBooks Is Nothing AndAlso Marshal.IsComObject(xlBooks) Then Marshal.ReleaseComObject(xlBooks)
            ' Made visible only after all three macros have run, so the user never sees a
            ' half-drawn chart.
            xlApp.Visible = True

            If Not xlApp Is Nothing AndAlso Marshal.IsComObject(xlApp) Then Marshal.ReleaseComObject(xlApp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK)
            ' xlBook is still Nothing if Open failed, in which case only the Workbooks collection
            ' and the application are released.
            If Not xlBook Is Nothing Then
                xlBook.Close(False)
                ' Excel ブックの解放
                If Marshal.IsComObject(xlBook) Then Marshal.ReleaseComObject(xlBook)
                xlBook = Nothing
            End If

            If Not xlBooks Is Nothing Then
                If Marshal.IsComObject(xlBooks) Then Marshal.ReleaseComObject(xlBooks)
                xlBooks = Nothing
            End If

            ' Quitting here, unlike on the success path, keeps a failed run from leaving a hidden
            ' Excel process.
            xlApp.Quit()
            If Marshal.IsComObject(xlApp) Then Marshal.ReleaseComObject(xlApp)
            xlApp = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Builds a month chart from the database rather than from the grid. For three fixed RETU_MEI
    ''' names it collects one value per day, over 32 consecutive days from the start date in column
    ''' 0's header. It then passes days 0–30 of each list to two macros per series and reloads the
    ''' grid afterwards.
    ''' </summary>
    Private Sub Display_MonthExcel()
        ' There is one list per series, morning, noon and night, in the same order as the queries.
        ' Each list gets exactly one entry per day, with an empty string where no record exists,
        ' so list index equals day offset.
        Dim arrList As New List(Of String)
        Dim arrList2 As New List(Of String)
        Dim arrList3 As New List(Of String)
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlBooks As Excel.Workbooks = Nothing
        Dim xlApp As Excel.Application
        Dim dataReader1 As OleDbDataReader
        Dim resultString As String
        Dim currentDirectory As String
        Dim ExcelPath As String
        Dim connection1 As New OleDbConnection
        Try
            Dim data1 As Date
            data1 = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)
            Dim sqlc1 As OleDbCommand

            connection1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=..\Release\SAMPLE.MDB;"
            connection1.Open()
            Dim sqltext As String
            Dim sqltext1 As String
            Dim sqltext2 As String
            Dim sqltext3 As String
            Dim sqltext4 As String
            Dim sqltext5 As String
            sqlc1 = connection1.CreateCommand()

            ' The start date is read back from the column header; the parsed picker date above
            ' only makes an invalid date end the method early.
            data1 = Me.DataGridView1.Columns.Item(0).HeaderText
            Dim ii As Integer = 0
            ' ii runs from 0 through 31, so 32 days are read. For a 31-day month starting on the
            ' 1st, index 31 is the first day of the next month.
            Do
                ' Each series uses a count query followed by a value query, in the same
                ' date-literal style as ReloadGridData. The item is selected by its RETU_MEI text
                ' instead of by RETU_ID.
                sqltext = "select count(ATAI) as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI = '血圧値(朝)' AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & data1 & "#"
                sqltext1 = "select count(ATAI) as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI = '血圧値(昼)' AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & data1 & "#"
                sqltext2 = "select count(ATAI) as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI = '血圧値(夜)' AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & data1 & "#"
                sqltext3 = "select ATAI as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI = '血圧値(朝)' AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & data1 & "#"
                sqltext4 = "select ATAI as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI = '血圧値(昼)' AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & data1 & "#"
                sqltext5 = "select ATAI as ATAI from HIYOU_LIST,RETU_HIN where RETU_HIN.RETU_MEI = '血圧値(夜)' AND HIYOU_LIST.LIST_ID = RETU_HIN.RETU_ID AND FORMAT(HIYOU_LIST.TIME_DAT,'YYYY/MM/DD') = #" & data1 & "#"
                sqlc1.CommandText = sqltext
                Dim countMeisaiCnt As Object = sqlc1.ExecuteScalar
                ' A zero count adds an empty entry, so a missing day keeps its place in the list.
                If countMeisaiCnt = 0 Then
                    arrList.Add("")
                Else
                    sqlc1.CommandText = sqltext3
                    dataReader1 = sqlc1.ExecuteReader()
                    dataReader1.Read()
                    Dim resultString1 As String = dataReader1("ATAI").ToString
                    If resultString1 Is Nothing Then
                        resultString1 = ""
                    End If
                    arrList.Add(resultString1)
                    dataReader1.Close()
                End If

                sqlc1.CommandText = sqltext1
                countMeisaiCnt = sqlc1.ExecuteScalar
                If countMeisaiCnt = 0 Then
                    arrList2.Add("")
                Else
                    sqlc1.CommandText = sqltext4
                    dataReader1 = sqlc1.ExecuteReader()
                    dataReader1.Read()
                    Dim resultString2 As String = dataReader1("ATAI").ToString
                    If resultString2 Is Nothing Then
                        resultString2 = ""
                    End If
                    arrList2.Add(resultString2)
                    dataReader1.Close()
                End If

                sqlc1.CommandText = sqltext2
                countMeisaiCnt = sqlc1.ExecuteScalar
                If countMeisaiCnt = 0 Then
                    arrList3.Add("")
                Else
                    sqlc1.CommandText = sqltext5
                    dataReader1 = sqlc1.ExecuteReader()
                    dataReader1.Read()
                    Dim resultString3 As String = dataReader1("ATAI").ToString
                    If resultString3 Is Nothing Then
                        resultString3 = ""
                    End If
                    arrList3.Add(resultString3)
                    dataReader1.Close()
                End If

                ' AddDays rolls across month and year boundaries, so the 32 days may run past the
                ' end of the month.
                data1 = data1.AddDays(1)
                ii += 1
            Loop While ii <= 31
        Catch ex As Exception
            MessageBox.Show(ex.Message, "通知")

            MessageBox.Show("データの読み込みに失敗しました。", "通知")
            If dataReader1 IsNot Nothing Then
                dataReader1.Close()
            End If
            ' No Excel work and no reload happen after a database failure. The Finally block still
            ' closes the connection before the method exits.
            Exit Sub
        Finally
            ' Runs on both paths, so the connection is closed before Excel is started.
            connection1.Close()
        End Try

        ' Excel is created by its ProgId here, unlike the New Excel.Application used for the week
        ' chart.
        xlApp = CreateObject("Excel.Application")
        xlBooks = xlApp.Workbooks
        currentDirectory = System.IO.Directory.GetCurrentDirectory()
        xlApp.Visible = False
        Try

            ExcelPath = currentDirectory + "\エクセルグラフ出力.xls"

            xlBook = xlBooks.Open(ExcelPath)
            Dim BookName As String = xlBook.Name
            ' Each series is split across two macros: indexes 0–14 go to the first and 15–30 to
            ' the second. Only the first macro of the morning series receives the start date.
            resultString = xlApp.Run("'" + BookName + "'!MakeMonthGraph1",
                                     Me.DataGridView1.Columns.Item(0).HeaderText,
                                     arrList.Item(0),
                                     arrList.Item(1),
                                     arrList.Item(2),
                                     arrList.Item(3),
                                     arrList.Item(4),
                                     arrList.Item(5),
                                     arrList.Item(6),
                                     arrList.Item(7),
                                     arrList.Item(8),
                                     arrList.Item(9),
                                     arrList.Item(10),
                                     arrList.Item(11),
                                     arrList.Item(12),
                                     arrList.Item(13),
                                     arrList.Item(14))
            ' Receives the morning series from index 15 through index 30, which is 16 values.
            resultString = xlApp.Run("'" + BookName + "'!MakeMonthGraph2",
                                     arrList.Item(15),
                                     arrList.Item(16),
                                     arrList.Item(17),
                                     arrList.Item(18),
                                     arrList.Item(19),
                                     arrList.Item(20),
                                     arrList.Item(21),
                                     arrList.Item(22),
                                     arrList.Item(23),
                                     arrList.Item(24),
                                     arrList.Item(25),
                                     arrList.Item(26),
                                     arrList.Item(27),
                                     arrList.Item(28),
                                     arrList.Item(29),
                                     arrList.Item(30))

            ' The noon series uses the same 15 + 16 split with the _H macros.
            resultString = xlApp.Run("'" + BookName + "'!MakeMonthGraph1_H",
                                     arrList2.Item(0),
                                     arrList2.Item(1),
                                     arrList2.Item(2),
                                     arrList2.Item(3),
                                     arrList2.Item(4),
                                     arrList2.Item(5),
                                     arrList2.Item(6),
                                     arrList2.Item(7),
                                     arrList2.Item(8),
                                     arrList2.Item(9),
                                     arrList2.Item(10),
                                     arrList2.Item(11),
                                     arrList2.Item(12),
                                     arrList2.Item(13),
                                     arrList2.Item(14))
            resultString = xlApp.Run("'" + BookName + "'!MakeMonthGraph2_H",
                                     arrList2.Item(15),
                                     arrList2.Item(16),
                                     arrList2.Item(17),
                                     arrList2.Item(18),
                                     arrList2.Item(19),
                                     arrList2.Item(20),
                                     arrList2.Item(21),
                                     arrList2.Item(22),
                                     arrList2.Item(23),
                                     arrList2.Item(24),
                                     arrList2.Item(25),
                                     arrList2.Item(26),
                                     arrList2.Item(27),
                                     arrList2.Item(28),
                                     arrList2.Item(29),
                                     arrList2.Item(30))

            ' The night series uses the same split with the _N macros.
            resultString = xlApp.Run("'" + BookName + "'!MakeMonthGraph1_N",
                                     arrList3.Item(0),
                                     arrList3.Item(1),
                                     arrList3.Item(2),
                                     arrList3.Item(3),
                                     arrList3.Item(4),
                                     arrList3.Item(5),
                                     arrList3.Item(6),
                                     arrList3.Item(7),
                                     arrList3.Item(8),
                                     arrList3.Item(9),
                                     arrList3.Item(10),
                                     arrList3.Item(11),
                                     arrList3.Item(12),
                                     arrList3.Item(13),
                                     arrList3.Item(14))
            resultString = xlApp.Run("'" + BookName + "'!MakeMonthGraph2_N",
                                      arrList3.Item(15),
                                      arrList3.Item(16),
                                      arrList3.Item(17),
                                      arrList3.Item(18),
                                      arrList3.Item(19),
                                      arrList3.Item(20),
                                      arrList3.Item(21),
                                      arrList3.Item(22),
                                      arrList3.Item(23),
                                      arrList3.Item(24),
                                      arrList3.Item(25),
                                      arrList3.Item(26),
                                      arrList3.Item(27),
                                      arrList3.Item(28),
                                      arrList3.Item(29),
                                      arrList3.Item(30))

            ' On success the COM references are released but the workbook stays open and Excel is
            ' made visible, so the chart stays on screen for the user.
            If Not xlBook Is Nothing AndAlso Marshal.IsComObject(xlBook) Then Marshal.ReleaseComObject(xlBook)
            If Not xlBooks Is Nothing AndAlso Marshal.IsComObject(xlBooks) Then Marshal.ReleaseComObject(xlBooks)
            xlApp.Visible = True
            If Not xlApp Is Nothing AndAlso Marshal.IsComObject(xlApp) Then Marshal.ReleaseComObject(xlApp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK)
            ' The same cleanup as the week export: close without saving, release, then quit Excel.
            If Not xlBook Is Nothing Then
                xlBook.Close(False)
                ' Excel ブックの解放
                If Marshal.IsComObject(xlBook) Then Marshal.ReleaseComObject(xlBook)

                xlBook = Nothing
            End If

            If Not xlBooks Is Nothing Then
                ' Excel ブック群の解放
                If Marshal.IsComObject(xlBooks) Then Marshal.ReleaseComObject(xlBooks)
                xlBooks = Nothing
            End If
            xlApp.Quit()
            If Marshal.IsComObject(xlApp) Then Marshal.ReleaseComObject(xlApp)
            xlApp = Nothing

        End Try
        ' Runs after the Excel step whether or not the macros succeeded, so the grid is reloaded
        ' from the database.
        ReloadGridData()
    End Sub

    ''' <summary>
    ''' Rewrites the headers from the current picker date without shifting it, then reloads.
    ''' </summary>
    Private Sub date_ValueChanged()
        Try
            Dim tempDate As Date = Date.Parse(nendo.Text & "/" & tukido.Text & "/" & hiduke.Text)

            Me.DataGridView1.Columns.Item(0).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Dim i As Integer

            For i = 1 To 7
                tempDate = tempDate.AddDays(1)
                Me.DataGridView1.Columns.Item(i).HeaderText = tempDate.Year & "/" & tempDate.Month.ToString.PadLeft(2, "0") & "/" & tempDate.Day.ToString.PadLeft(2, "0")
            Next
        Catch ex As Exception
            MessageBox.Show("日付の変換に失敗しました。")
        End Try
        ReloadGridData()
    End Sub

    ''' <summary>
    ''' Runs when the drop-down closes or the picker loses focus after validation, not on every
    ''' ValueChanged. The Value assignments below therefore do not re-enter these handlers.
    ''' </summary>
    Private Sub nendo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nendo.CloseUp, nendo.Validated
        Control_Disable_Set(False)
        ' Copies this picker's full date into all three pickers, so the "year/month/day" join
        ' stays consistent with whichever picker the user changed.
        Dim dateTmp As Date = nendo.Value
        nendo.Value = dateTmp
        tukido.Value = dateTmp
        hiduke.Value = dateTmp
        date_ValueChanged()
        Control_Disable_Set(True)

    End Sub

    ''' <summary>
    ''' The same as nendo_ValueChanged, with tukido as the source.
    ''' </summary>
    Private Sub tukido_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tukido.CloseUp, tukido.Validated
        Control_Disable_Set(False)

        Dim dateTmp As Date = tukido.Value
        nendo.Value = dateTmp
        tukido.Value = dateTmp
        hiduke.Value = dateTmp
        date_ValueChanged()
        Control_Disable_Set(True)

    End Sub

    ''' <summary>
    ''' The same as nendo_ValueChanged, with hiduke as the source.
    ''' </summary>
    Private Sub hiduke_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hiduke.CloseUp, hiduke.Validated
        Control_Disable_Set(False)
        Dim dateTmp As Date = hiduke.Value
        nendo.Value = dateTmp
        tukido.Value = dateTmp
        hiduke.Value = dateTmp
        date_ValueChanged()
        Control_Disable_Set(True)

    End Sub

    ''' <summary>
    ''' Enables or disables the whole form at once. Callers pass False before database or Excel work
    ''' and True afterwards, to block clicks in between.
    ''' </summary>
    Private Sub Control_Disable_Set(ByVal value As Boolean)
        Me.Enabled = value
    End Sub
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating

        ' Checks only cells the user is actually editing. It ignores the new-row placeholder and
        ' cells that are neither dirty nor in edit mode, so programmatic loads are not validated.
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        '新規入力行かチェック
        If e.RowIndex = dgv.NewRowIndex Then
            Return
        End If
        ' Mono never sets IsCurrentCellDirty while a cell is typed into, so a cell in edit mode is
        ' checked as well.
        If dgv.IsCurrentCellDirty = False And dgv.IsCurrentCellInEditMode = False Then
            Return
        End If
        'ピークフローの場合は数字の判定を行う
        If e.RowIndex = 10 Or e.RowIndex = 11 Or e.RowIndex = 12 Then

            ' An empty value is accepted in rows 10–12, so the user can clear a day.
            If e.FormattedValue.ToString.Equals("") Then
                Return
            End If
            '数値以外が入力された場合
            If Not System.Text.RegularExpressions.Regex.IsMatch(e.FormattedValue.ToString, "^[0-9]+$") Then
                ' The pattern accepts only ASCII digits, so "350" passes while "35.0", "-1" and
                ' full-width digits are rejected.
                MessageBox.Show("ピークフロー値は半角数字のみ入力可能です。")
                ' Cancelling keeps focus in the cell until the user enters a valid value or an
                ' empty one.
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows Form2 modally, owned by this form, and disposes it afterwards because a form closed
    ''' from ShowDialog is not disposed automatically.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim dlg As New Form2()
        dlg.ShowDialog(Me)
        dlg.Dispose()

    End Sub

End Class
