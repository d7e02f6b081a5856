' Runs a list of user-written SQL queries over ODBC again and again and keeps every run's results,
' so that successive runs can be compared cell by cell. Each ticked TableGrid row gives a sheet
' name and a query whose %1% to %6% markers are filled from six key boxes. Each run appends its
' rows to a hidden per-row DataGridView in cDgv. The export re-runs the same queries and appends
' their results to one sheet per row in a workbook driven through ExcelSession. A connection from
' NewButton or OpenButton enables the run controls, and a run enables the preview, which writes
' the hidden grids to temporary CSV files.
Option Explicit On
Imports System.Text
Imports System.Security.Cryptography

Namespace Database
Public Class EvidenceForm

    ''' <summary>
    ''' Folder that the preview's temporary CSV files go to. GamenSyokika sets it to the application
    ''' startup folder with a trailing backslash.
    ''' </summary>
    Private gPath As String
    ''' <summary>
    ''' Single connection shared by every query. ConnectDatabase fills in its credentials and opens
    ''' it, and FormClosed closes it.
    ''' </summary>
    Private cDatabase As New OdbcDatabase
    ''' <summary>
    ''' Workbook session. InitializeExcel creates it on the first export after a reset, and later
    ''' exports reuse it until blExcel is cleared.
    ''' </summary>
    Private cExcel As ExcelSession
    ''' <summary>
    ''' Number of runs since the last reset. It is incremented before the queries run, so the first
    ''' run is 1. Each block header shows it, and a value above 1 turns on the comparison with the
    ''' previous run in GetTableData.
    ''' </summary>
    Private gCount As Integer
    ''' <summary>
    ''' True once the export workbook has been built. GamenSyokika and 開く set it back to False, so
    ''' the next export builds a new workbook.
    ''' </summary>
    Private blExcel As Boolean
    ''' <summary>
    ''' One grid per TableGrid row, indexed the same as TableGrid rows and never placed on the form.
    ''' Each grid collects every run of its row's query, and the preview exports it.
    ''' </summary>
    Private cDgv() As DataGridView
    ''' <summary>
    ''' Row count of the latest run for each TableGrid row, indexed like cDgv. GetTableData reads it
    ''' as the previous run's count before overwriting it.
    ''' </summary>
    Private gCntArry() As Integer

    '========================================================================================
    ' データ取得メソッド
    '
    '   [arguments]
    '                   1 : 出力SQL Index
    '========================================================================================
    Private Function GetTableData(ByVal intIndex As Integer) As Boolean

        ' Runs the query of TableGrid row intIndex and appends a block to cDgv(intIndex): a run
        ' header line, a field-name row, the data rows and one blank row. On runs after the first
        ' it tags each data cell against the same position in the previous block. intPrevRow
        ' tracks that position.
        Dim intPrevRow As Integer
        Dim intDataCount As Integer

        Dim intStartRow As Integer
        Dim intRow As Integer

        Dim drdReader As Odbc.OdbcDataReader

        Dim strMsg As String
        Dim strSql As String

        Try
            '------------------------------------------------------------------------------------
            ' リーダー初期化
            '------------------------------------------------------------------------------------
            drdReader = Nothing
            strMsg = String.Empty

            '------------------------------------------------------------------------------------
            ' 実行SQL作成
            '------------------------------------------------------------------------------------
            strSql = ToText(TableGrid(WhereColumn.Name, intIndex).Value)
            ' A blank or all-space key box leaves its marker in the SQL untouched. A filled box
            ' replaces every occurrence with its text as typed, untrimmed. Example: with Key1Box
            ' holding 100, WHERE ID = %1% becomes WHERE ID = 100.
            If Trim(Key1Box.Text) <> String.Empty Then strSql = Replace(strSql, "%1%", Key1Box.Text)
            If Trim(Key2Box.Text) <> String.Empty Then strSql = Replace(strSql, "%2%", Key2Box.Text)
            If Trim(Key3Box.Text) <> String.Empty Then strSql = Replace(strSql, "%3%", Key3Box.Text)
            If Trim(Key4Box.Text) <> String.Empty Then strSql = Replace(strSql, "%4%", Key4Box.Text)
            If Trim(Key5Box.Text) <> String.Empty Then strSql = Replace(strSql, "%5%", Key5Box.Text)
            If Trim(Key6Box.Text) <> String.Empty Then strSql = Replace(strSql, "%6%", Key6Box.Text)

            '------------------------------------------------------------------------------------
            ' SQL実行
            '------------------------------------------------------------------------------------
            If cDatabase.ExecuteReader(strSql, drdReader, strMsg, "", 9999, 0) = False Then
                ' On failure the driver's message is shown and the grid is not touched, so this
                ' run adds no block for this row and gCntArry keeps the older count.
                MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            '------------------------------------------------------------------------------------
            ' データ格納DGV初期設定
            '------------------------------------------------------------------------------------
            intDataCount = 0

            With cDgv(intIndex)
                '------------------------------------------------------------------------------------
                ' 列数増加
                '------------------------------------------------------------------------------------
                For iCnt As Integer = 0 To drdReader.FieldCount - 1
                    ' Columns only grow. If a query returns fewer fields than an earlier run did,
                    ' the extra columns stay and are left empty in this block.
                    If .ColumnCount - 1 < iCnt Then
                        .Columns.Add(intIndex.ToString & "-" & iCnt.ToString, "")
                    End If
                Next

                '------------------------------------------------------------------------------------
                ' 初回のみ1行追加
                '------------------------------------------------------------------------------------
                If .ColumnCount = 1 Then
                    ' Reached when the query has a single field. A second column is added so that
                    ' cell (1, 0), whose Tag collects the run ranges below, always exists.
                    .Columns.Add(intIndex.ToString & "-1", "")
                End If

                '------------------------------------------------------------------------------------
                ' データ出力行指定
                '------------------------------------------------------------------------------------
                .Rows.Add()
                ' The offsets assume the hidden grid keeps its trailing new-entry row, which the
                ' creation code never switches off, so after Rows.Add the added row sits at Count
                ' - 2. The run header goes there, the field names go on the next added row at
                ' intRow - 1, and data starts at intRow.
                intRow = .Rows.Count
                .Item(0, intRow - 2).Value = ToText(gCount) & "回目 " & Format(Now, "yyyy/MM/dd HH:mm:ss")
                .Rows.Add()
                ' intStartRow is the field-name row and opens the range recorded for this run.
                ' Example: on an empty grid intRow is 2, the header goes to row 0, the field names
                ' to row 1 and the data starts at row 2.
                intStartRow = intRow - 1

                '------------------------------------------------------------------------------------
                ' フィールド名出力
                '------------------------------------------------------------------------------------
                For icol As Integer = 0 To drdReader.FieldCount - 1
                    .Item(icol, intRow - 1).Value = ToText(drdReader.GetName(icol))
                Next

                '------------------------------------------------------------------------------------
                ' 前回データ格納行数取得
                '------------------------------------------------------------------------------------
                If gCount > 1 Then intPrevRow = ParseInt(CStr(.Item(0, 0).Tag))

                '------------------------------------------------------------------------------------
                ' シートの最終行を保持
                '------------------------------------------------------------------------------------
                .Item(0, 0).Tag = intRow

                '------------------------------------------------------------------------------------
                ' データ出力
                '------------------------------------------------------------------------------------
                While drdReader.Read

                    .Rows.Add()

                    For icol As Integer = 0 To drdReader.FieldCount - 1

                        .Item(icol, intRow).Value = ToText(drdReader(icol))

                        ' Comparison results go into each cell's Tag, not its value: * for changed
                        ' or new, and empty for unchanged. Nothing is tagged on the first run or
                        ' when the auto check box is off.
                        If gCount > 1 AndAlso AutoCheckBox.Checked = True Then

                            ' Rows beyond the previous run's count have nothing to compare with,
                            ' so they are all marked. Example: previous run 3 rows, this run 5, so
                            ' the 4th and 5th rows read (intDataCount 3 and 4) get *. A grid
                            ' created after the first run has a count of 0, so every cell is
                            ' marked.
                            If gCntArry(intIndex) <= intDataCount Then
                                .Item(icol, intRow).Tag = "*"
                            Else
                                ' Compares with the cell at the same offset in the previous block,
                                ' column by column. Both values are strings made by ToText, so
                                ' this is a text comparison.
                                If .Item(icol, intRow).Value = .Item(icol, intPrevRow).Value Then
                                    .Item(icol, intRow).Tag = ""
                                Else
                                    .Item(icol, intRow).Tag = "*"
                                End If
                            End If

                        End If

                    Next

                    ' The three counters move together. intRow is the row being written, intPrevRow
                    ' is the same position in the previous run, and intDataCount is the number of
                    ' rows read so far.
                    intRow = intRow + 1
                    intPrevRow = intPrevRow + 1
                    intDataCount = intDataCount + 1

                End While

                '------------------------------------------------------------------------------------
                ' 変更個所格納(前回と件数が異なっている場合)
                '------------------------------------------------------------------------------------
                .Item(1, 0).Tag &= intStartRow.ToString & ":" & intRow.ToString & vbTab
                ' Stored only after the loop, so the comparisons above still used the previous
                ' run's count.
                gCntArry(intIndex) = intDataCount

                '------------------------------------------------------------------------------------
                ' 空行追加
                '------------------------------------------------------------------------------------
                .Rows.Add()

            End With

            '------------------------------------------------------------------------------------
            ' リーダー閉じる
            '------------------------------------------------------------------------------------
            drdReader.Close()

        Catch ex As Exception
            ' Errors are shown here, and the caller goes on with the next row.
            ShowError(ex)
        End Try

    End Function


    '========================================================================================
    ' 終了
    '
    '   [arguments]
    '                   1 : ｘ
    '                   2 : ｘ
    '========================================================================================
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Try
            ' Exits the message loop of the current thread, which closes its windows.
            Application.ExitThread()
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try
    End Sub

    '========================================================================================
    ' 保存
    '
    '   [arguments]
    '                   1 : ｘ
    '                   2 : ｘ
    '========================================================================================
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        ' Writes the form's settings and the TableGrid rows to the chosen file as CRLF-ended lines
        ' in Shift-JIS, replacing any existing content. 開く reads the same layout back.
        Dim intCnt As Integer
        Dim strMsg As String

        Try
            SaveDialog.Filter = "Lobsterファイル|*.lob"
            If SaveDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

            strMsg = String.Empty

            ' The line order is the file format Open reads by index: user, password, ODBC name,
            ' auto flag, keys 1 to 6, then one line per grid row. The password is kept encrypted
            ' for the current Windows user, in Base64.
            strMsg = strMsg & UserBox.Text & ControlChars.CrLf
            ' The UTF-8 bytes are protected first, and Base64 then turns the binary result into
            ' plain characters with no CR or LF, so it stays one line in the Shift-JIS file.
            strMsg = strMsg & Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(PasswordBox.Text), Nothing, DataProtectionScope.CurrentUser)) & ControlChars.CrLf
            strMsg = strMsg & OdbcBox.Text & ControlChars.CrLf
            ' Written as True or False, which CBool parses back on load.
            strMsg = strMsg & AutoCheckBox.Checked.ToString & ControlChars.CrLf

            strMsg = strMsg & Key1Box.Text & ControlChars.CrLf
            strMsg = strMsg & Key2Box.Text & ControlChars.CrLf
            strMsg = strMsg & Key3Box.Text & ControlChars.CrLf
            strMsg = strMsg & Key4Box.Text & ControlChars.CrLf
            strMsg = strMsg & Key5Box.Text & ControlChars.CrLf
            strMsg = strMsg & Key6Box.Text & ControlChars.CrLf

            With TableGrid
                ' Rows.Count - 2 leaves out the grid's last row, its new-entry row. The other
                ' loops over TableGrid use the same bound.
                For intCnt = 0 To .Rows.Count - 2
                    ' 開く splits each line only at its first two semicolons, so the SQL may contain
                    ' its own, but a semicolon in the sheet name would move the fields.
                    strMsg = strMsg & ToText(.Item(CheckColumn.Name, intCnt).Value) & ";" _
                                    & ToText(.Item(TableNameColumn.Name, intCnt).Value) & ";" _
                                    & Replace(ToText(.Item(WhereColumn.Name, intCnt).Value), ControlChars.CrLf, ControlChars.Tab) & ControlChars.CrLf
                Next
            End With

            ' False overwrites the file instead of appending to it.
            My.Computer.FileSystem.WriteAllText(SaveDialog.FileName, strMsg, False, Encoding.GetEncoding("Shift-Jis"))

            MessageBox.Show("保存しました", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Sub


    ''' <summary>
    ''' Performs one run: it validates TableGrid, makes sure a hidden grid exists for each row,
    ''' appends each ticked row's query results to its grid, and then updates the count and time
    ''' labels.
    ''' </summary>
    Private Sub StartEvidenceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartEvidenceButton.Click

        Dim intCnt As Integer

        Try

            With Me
                .Cursor = Cursors.WaitCursor

                ' Leaving here still passes through Finally, which restores the cursor set just
                ' above.
                If CheckTableGrid() = False Then Exit Sub

                LicenseCheck.CheckLicenseFile()

                '------------------------------------------------------------------------------------
                ' 回数追加
                '------------------------------------------------------------------------------------
                gCount = gCount + 1

                '------------------------------------------------------------------------------------
                ' 取得中はボタンを赤表示
                '------------------------------------------------------------------------------------
                StartEvidenceButton.BackColor = Color.Red
                ' Repaints at once, so the red button shows while the queries hold the UI thread.
                .Refresh()

                '------------------------------------------------------------------------------------
                ' シート数だけ出力用DGV（非表示）の配列を確保
                '------------------------------------------------------------------------------------
                ReDim Preserve cDgv(TableGrid.Rows.Count - 2)
                ReDim Preserve gCntArry(TableGrid.Rows.Count - 2)

                '------------------------------------------------------------------------------------
                ' DGV配列指定
                '------------------------------------------------------------------------------------
                For intCnt = LBound(cDgv) To UBound(cDgv)
                    ' gCount is 1 only on the first run after GamenSyokika or 開く, and then every
                    ' hidden grid is rebuilt. Later runs only create grids for rows added since.
                    If gCount = 1 Then
                        cDgv(intCnt) = New DataGridView
                        cDgv(intCnt).RowTemplate.ReadOnly = False
                    Else
                        If cDgv(intCnt) Is Nothing Then
                            cDgv(intCnt) = New DataGridView
                            cDgv(intCnt).RowTemplate.ReadOnly = False
                        End If
                    End If
                Next

                '------------------------------------------------------------------------------------
                ' 調査対象項目より出力
                '------------------------------------------------------------------------------------
                With TableGrid
                    For intCnt = 0 To .Rows.Count - 2

                        ' An unticked check cell may hold Nothing, which compares as False here,
                        ' like an explicit False.
                        If .Item(CheckColumn.Name, intCnt).Value = True Then
                            Call GetTableData(intCnt)
                        End If

                    Next
                End With

                '------------------------------------------------------------------------------------
                ' 実行回数設定
                '------------------------------------------------------------------------------------
                CountLabel.Text = ToText(gCount) & "回目"
                LastTimeLabel.Text = Format(Now, "yyyy/MM/dd HH:mm:ss")

                '------------------------------------------------------------------------------------
                ' プレビューボタン活性
                '------------------------------------------------------------------------------------
                PreviewButton.Enabled = True

            End With
        Catch irrEx As Exception
            ShowError(irrEx)
        Finally
            StartEvidenceButton.BackColor = Me.BackColor
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '========================================================================================
    ' エビデンス終了(Excel出力)
    '
    '   [arguments]
    '                   1 : ｘ
    '                   2 : ｘ
    '========================================================================================
    Private Sub EndEvidenceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndEvidenceButton.Click

        ' Exports: it builds the workbook on first use, re-runs each ticked row's query, appends
        ' the results to the sheet of that name, and then makes the workbook visible to the user.
        Dim intCnt As Integer

        Try
            If CheckTableGrid() = False Then Exit Sub

            LicenseCheck.CheckLicenseFile()

            ExcelMessageLabel.Visible = True
            ' Paints the message before the export begins, because the export runs on the UI
            ' thread.
            ExcelMessageLabel.Refresh()

            InitializeExcel()

            With TableGrid
                For intCnt = 0 To .Rows.Count - 2
                    If .Item(CheckColumn.Name, intCnt).Value = True Then
                        ' The SQL is passed with its markers still in it. WriteSheetData fills
                        ' them from the key boxes, as GetTableData does.
                        WriteSheetData(ToText(.Item(TableNameColumn.Name, intCnt).Value), ToText(.Item(WhereColumn.Name, intCnt).Value))
                    End If
                Next
            End With

            '------------------------------------------------------------------------------------
            ' Excelをユーザーに渡す
            '------------------------------------------------------------------------------------
            cExcel.SetExcelVisible(True)

        Catch irrEx As Exception
            ShowError(irrEx)
        Finally
            ExcelMessageLabel.Visible = False
        End Try
    End Sub

    '========================================================================================
    ' エビデンス開始時のチェック処理メソッド
    '
    '   [arguments]
    '                   無し
    '========================================================================================
    Private Function CheckTableGrid() As Boolean

        ' Returns True only when at least one row is ticked, every ticked row has a sheet name and
        ' SQL, and no two rows share a sheet name. At the first problem it shows a message and
        ' returns False. An exception also leaves the result False.
        Dim intCnt As Integer
        Dim intCnt2 As Integer

        Dim boolChk As Boolean

        Try
            CheckTableGrid = False
            boolChk = False

            ' Commits any edit in progress, so a box just ticked or text just typed is counted in
            ' the checks.
            TableGrid.EndEdit()
            With TableGrid
                '------------------------------------------------------------------------------------
                ' 一覧から取得実行対象（チェックON）のシート名、ＳＱＬ文のチェック
                '------------------------------------------------------------------------------------
                For intCnt = 0 To .Rows.Count - 2

                    If .Item(CheckColumn.Name, intCnt).Value = True Then

                        boolChk = True

                        If Trim(ToText(.Item(TableNameColumn.Name, intCnt).Value)) = String.Empty Then

                            ' Selects the offending cell. The message numbers rows from 1.
                            .Item(TableNameColumn.Name, intCnt).Selected = True
                            MessageBox.Show((intCnt + 1) & "行目のシート名を入力して下さい", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Function

                        End If

                        If Trim(ToText(.Item(WhereColumn.Name, intCnt).Value)) = String.Empty Then

                            .Item(WhereColumn.Name, intCnt).Selected = True
                            MessageBox.Show((intCnt + 1) & "行目のSQL文を入力して下さい", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Function

                        End If

                    End If
                Next

                '------------------------------------------------------------------------------------
                ' 一覧のシート名が重複していた場合はエラー終了
                '------------------------------------------------------------------------------------
                For intCnt = 0 To .Rows.Count - 2
                    ' Compares every pair of rows once, ticked or not, after trimming. The first
                    ' duplicate found ends the check.
                    For intCnt2 = intCnt + 1 To .Rows.Count - 2

                        If Trim(ToText(.Item(TableNameColumn.Name, intCnt).Value)) = Trim(ToText(.Item(TableNameColumn.Name, intCnt2).Value)) Then
                            MessageBox.Show(
                                    (intCnt + 1) & "行目と" & (intCnt2 + 1) & "行目のシート名が重複しています" & ControlChars.CrLf & "同一シート名は指定できません" _
                                    , Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Function
                        End If

                    Next
                Next

            End With

            '------------------------------------------------------------------------------------
            ' 取得対象が一つもない場合はエラー終了
            '------------------------------------------------------------------------------------
            If boolChk = False Then
                MessageBox.Show("調査対象の項目にチェックを入れて下さい", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            CheckTableGrid = True

        Catch ex As Exception
        End Try

    End Function

    Private Function WriteSheetData(ByVal strSheet As String, ByVal strSql As String) As Boolean

        ' Runs one query and appends a block to the named sheet: a run header in column B, a 連番
        ' and field-name row with borders and gray fill, then numbered data rows from column C.
        ' Column A is never used for data. A2 holds the row after the last block, and A1 holds the
        ' first data row of the last block.
        Dim intChgCount As Integer
        Dim intRowCnt As Integer
        Dim intLineCnt As Integer
        Dim intTitleNo As Integer

        Dim intStart As Integer
        Dim intPrevRow As Integer
        Dim strStartCell As String
        Dim strEndCell As String

        Dim drdReader As Odbc.OdbcDataReader

        Dim strMsg As String

        Try
            '------------------------------------------------------------------------------------
            ' 戻り値初期化
            '------------------------------------------------------------------------------------
            WriteSheetData = False

            '------------------------------------------------------------------------------------
            ' リーダー初期化
            '------------------------------------------------------------------------------------
            drdReader = Nothing
            strMsg = String.Empty

            ' 実行SQL作成
            '------------------------------------------------------------------------------------
            If Trim(Key1Box.Text) <> String.Empty Then strSql = Replace(strSql, "%1%", Key1Box.Text)
            ' Same substitution as in GetTableData, so a run and an export send the same SQL for
            ' the same key values.
            If Trim(Key2Box.Text) <> String.Empty Then strSql = Replace(strSql, "%2%", Key2Box.Text)
            If Trim(Key3Box.Text) <> String.Empty Then strSql = Replace(strSql, "%3%", Key3Box.Text)
            If Trim(Key4Box.Text) <> String.Empty Then strSql = Replace(strSql, "%4%", Key4Box.Text)
            If Trim(Key5Box.Text) <> String.Empty Then strSql = Replace(strSql, "%5%", Key5Box.Text)
            If Trim(Key6Box.Text) <> String.Empty Then strSql = Replace(strSql, "%6%", Key6Box.Text)

            If cDatabase.ExecuteReader(strSql, drdReader, strMsg, "", 9999, 0) = False Then
                MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            '------------------------------------------------------------------------------------
            ' 出力件数初期化
            '------------------------------------------------------------------------------------
            intChgCount = 0

            With cExcel
                '------------------------------------------------------------------------------------
                ' 出力対象のシートを選択
                '------------------------------------------------------------------------------------
                .SelectSheet(strSheet)

                '------------------------------------------------------------------------------------
                ' データ出力行指定
                '------------------------------------------------------------------------------------
                If .GetRangeText("A2") = String.Empty Then
                    ' An empty A2 means a fresh sheet: the run header goes to row 1, the field
                    ' names to row 2 and the data from row 3.
                    intLineCnt = 2
                Else
                    ' Later blocks leave one blank row. Example: with A2 = 6, the header goes to
                    ' row 7, the field names to row 8 and the data from row 9.
                    intLineCnt = ParseInt(.GetRangeText("A2")) + 2
                End If

                '------------------------------------------------------------------------------------
                ' ヘッダーに取得日時設定
                '------------------------------------------------------------------------------------
                .SetCellValue(intLineCnt - 1, 2, ToText(gCount) & "回目 " & Format(Now, "yyyy/MM/dd HH:mm:ss"))

                '------------------------------------------------------------------------------------
                ' 連番タイトル
                '------------------------------------------------------------------------------------
                .SetCellValue(intLineCnt, 2, "連番")
                .SetFontRange(intLineCnt, 2, "ＭＳ Ｐゴシック", 11, True, False, False)

                '------------------------------------------------------------------------------------
                ' フィールド名出力
                '------------------------------------------------------------------------------------
                intTitleNo = 3
                ' Field names fill columns C onward. intTitleNo ends one past the last column,
                ' hence the - 1 below.
                For icol As Integer = 0 To drdReader.FieldCount - 1
                    .SetCellValue(intLineCnt, intTitleNo, ToText(drdReader.GetName(icol)))
                    intTitleNo = intTitleNo + 1
                Next

                '------------------------------------------------------------------------------------
                ' ヘッダー部分の罫線作成
                '------------------------------------------------------------------------------------
                strStartCell = .GetCellAddress(intLineCnt, 2)
                strEndCell = .GetCellAddress(intLineCnt, intTitleNo - 1)
                .SetRangeBorders(strStartCell & ":" & strEndCell, True, True, True, True, True, True)
                .SetRangeInteriorColor(strStartCell & ":" & strEndCell, ExcelSession.ColorIndex.Gray25)

                '------------------------------------------------------------------------------------
                ' データ出力開始行指定
                '------------------------------------------------------------------------------------
                intLineCnt = intLineCnt + 1

                '------------------------------------------------------------------------------------
                ' データ通番
                '------------------------------------------------------------------------------------
                intRowCnt = 1

                intStart = intLineCnt
                ' A1 holds the previous block's first data row. On a fresh sheet it is empty,
                ' ParseInt gives 0 and nothing is compared. Example: with A1 = 3, the first row
                ' written at row 9 is compared with row 3.
                intPrevRow = ParseInt(.GetRangeText("A1"))

                '------------------------------------------------------------------------------------
                ' データ出力
                '------------------------------------------------------------------------------------
                While drdReader.Read
                    '------------------------------------------------------------------------------------
                    ' 連番
                    '------------------------------------------------------------------------------------
                    .SetCellValue(intLineCnt, 2, ToText(intRowCnt))

                    '------------------------------------------------------------------------------------
                    ' 各セルに値格納
                    '------------------------------------------------------------------------------------
                    intTitleNo = 3
                    For icol As Integer = 0 To drdReader.FieldCount - 1
                        .SetCellValue(intLineCnt, intTitleNo, ToText(drdReader(icol)))

                        '------------------------------------------------------------------------------------
                        ' 前回値と異なる場合はセル色反転(２回目以降処理時のみ)
                        '------------------------------------------------------------------------------------
                        If AutoCheckBox.Checked = True AndAlso intPrevRow <> 0 Then

                            ' Compares the displayed text of the two cells. A difference turns the
                            ' new cell yellow, and equal cells keep their fill.
                            If .GetCellText(intPrevRow, intTitleNo) <> .GetCellText(intLineCnt, intTitleNo) Then
                                .SetCellInteriorColor(intLineCnt, intTitleNo, ExcelSession.ColorIndex.Yellow)
                            End If

                        End If

                        intTitleNo = intTitleNo + 1

                    Next

                    '------------------------------------------------------------------------------------
                    ' 変更点検出行数UP（２回目以降処理時）
                    '------------------------------------------------------------------------------------
                    If intPrevRow <> 0 Then
                        ' Advances only while comparing, so it stays 0 for a sheet's first block.
                        intPrevRow = intPrevRow + 1
                    End If


                    intChgCount = intChgCount + 1

                    ' Refreshing after each row keeps the progress text visible while the loop
                    ' holds the UI thread.
                    StatusLabel.Text = strSheet & "シート出力中...(" & ToText(intChgCount) & "件)"
                    Me.Refresh()

                    '------------------------------------------------------------------------------------
                    ' 連番、出力開始行UP
                    '------------------------------------------------------------------------------------
                    intLineCnt = intLineCnt + 1
                    intRowCnt = intRowCnt + 1
                End While

                drdReader.Close()
                strStartCell = .GetCellAddress(intStart, 2)
                ' intTitleNo is one past the last field column here, whether or not any row was
                ' read. With no rows, the range runs from the first data row back up to the
                ' field-name row.
                strEndCell = .GetCellAddress(intLineCnt - 1, intTitleNo - 1)
                .SetRangeBorders(strStartCell & ":" & strEndCell, True, True, True, True, True, True)
                '------------------------------------------------------------------------------------
                ' 出力件数設定
                '------------------------------------------------------------------------------------
                .SetRangeValue("A2", ToText(intLineCnt))
                .SetRangeValue("A1", ToText(intStart))

            End With

            '------------------------------------------------------------------------------------
            ' メッセージラベル変更
            '------------------------------------------------------------------------------------
            StatusLabel.Text = String.Empty

        Catch ex As Exception
            ' Errors are shown here, and the export goes on with the next ticked row.
            ShowError(ex)
        End Try

    End Function

    Private Function InitializeExcel() As Boolean
        ' Builds the export workbook with one sheet per ticked TableGrid row, named from its sheet
        ' name column. Returns True when it finishes, and False when an exception stops it,
        ' without showing the exception.
        Dim intRowCnt As Integer

        Try

            InitializeExcel = False

            ' The workbook is built once per session, and blExcel is cleared only by GamenSyokika
            ' and 開く.
            ' Sheets are therefore created only for rows ticked when this first runs.
            If blExcel = False Then
                '------------------------------------------------------------------------------------
                ' クラス
                '------------------------------------------------------------------------------------
                cExcel = New ExcelSession

                With cExcel

                    '------------------------------------------------------------------------------------
                    ' メッセージ表示フラグ
                    '------------------------------------------------------------------------------------
                    .MessagesEnabled = False

                    '------------------------------------------------------------------------------------
                    ' 初期化
                    '------------------------------------------------------------------------------------
                    .StartExcel()

                    '------------------------------------------------------------------------------------
                    ' 不要シート削除
                    '------------------------------------------------------------------------------------
                    .DeleteSheet("Sheet2")
                    .DeleteSheet("Sheet3")

                    ' The remaining sheet is kept and renamed WORK, so the workbook still has a
                    ' sheet while the real ones are added. It is deleted once they exist.
                    .RenameSheet("Sheet1", "WORK")
                    ' Stays hidden while being built and written. EndEvidence makes it visible at
                    ' the end.
                    .SetExcelVisible(False)

                    '------------------------------------------------------------------------------------
                    ' 出力シート選択
                    '------------------------------------------------------------------------------------
                    .SelectSheet("WORK")

                    '------------------------------------------------------------------------------------
                    ' 対象シートを作成
                    '------------------------------------------------------------------------------------
                    For intRowCnt = TableGrid.Rows.Count - 1 To 0 Step -1

                        ' The loop starts at Rows.Count - 1, the new-entry row, whose check cell
                        ' is not True, so only ticked real rows add sheets.
                        If TableGrid.Item(CheckColumn.Name, intRowCnt).Value = True Then

                            .AddSheet(CStr(TableGrid.Item(TableNameColumn.Name, intRowCnt).Value))
                            .SelectSheet(ToText(TableGrid.Item(TableNameColumn.Name, intRowCnt).Value))

                        End If

                    Next

                    ' CheckTableGrid has already required at least one ticked row, so at least one
                    ' other sheet exists when WORK goes.
                    .DeleteSheet("WORK")

                End With

                blExcel = True

            End If

            GC.Collect()
            InitializeExcel = True

        Catch ex As Exception
        End Try

    End Function

    Private Function ConnectDatabase() As Boolean

        ' Copies the user, password and ODBC data source name from the form into cDatabase and
        ' opens the connection. On an open failure it shows the driver's message and returns
        ' False, and an exception also returns False.
        Dim dtChk As DataTable
        Dim strMsg As String
        Dim strET As String

        Try
            ConnectDatabase = False

            dtChk = New DataTable
            strMsg = String.Empty
            strET = String.Empty

            '------------------------------------------------------------------------------------
            ' DB接続
            '------------------------------------------------------------------------------------
            With cDatabase
                .UserId = UserBox.Text
                .Password = PasswordBox.Text
                .DataSourceName = OdbcBox.Text
            End With


            If cDatabase.Open(False, strET, "") = False Then
                MessageBox.Show(strET, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ConnectDatabase = True

        Catch ex As Exception
        End Try

    End Function

    '========================================================================================
    ' 開く
    '
    '   [arguments]
    '                   1 : ｘ
    '                   2 : ｘ
    '========================================================================================
    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click

        ' Loads a file written by SaveButton, connects with its credentials, fills the key boxes,
        ' and replaces TableGrid with the saved rows.
        Dim intCnt As Integer
        Dim intLoop As Integer
        Dim strRecord() As String
        Dim strBuf() As String

        Try
            OpenDialog.Filter = "Lobsterファイル|*.lob"
            If OpenDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' Every saved line ends with CRLF, so the split leaves an empty last element that the
            ' row loop stops short of. Example: a file with 2 grid rows gives indexes 0 to 12, and
            ' the rows come from 10 and 11.
            strRecord = Split(My.Computer.FileSystem.ReadAllText(OpenDialog.FileName, Encoding.GetEncoding("Shift-Jis")), ControlChars.CrLf)

            UserBox.Text = strRecord(0)
            Try
                ' Decryption succeeds only for the Windows user who saved the file.
                PasswordBox.Text = Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(strRecord(1)), Nothing, DataProtectionScope.CurrentUser))
            Catch ex As Exception
                ' A file saved before the password was encrypted holds it as typed.
                PasswordBox.Text = strRecord(1)
            End Try
            OdbcBox.Text = strRecord(2)
            ' CBool accepts the True or False text written by SaveButton.
            AutoCheckBox.Checked = CBool(strRecord(3))

            ' Connects at once. The run controls stay disabled if this fails, and Preview stays
            ' off until a run has produced data. The next run counts as the first and the next
            ' export builds a new workbook, as after GamenSyokika.
            If ConnectDatabase() = True Then
                EvidenceGroup.Enabled = True
                PreviewButton.Enabled = False
                gCount = 0
                blExcel = False
            End If

            Key1Box.Text = strRecord(4)
            Key2Box.Text = strRecord(5)
            Key3Box.Text = strRecord(6)
            Key4Box.Text = strRecord(7)
            Key5Box.Text = strRecord(8)
            Key6Box.Text = strRecord(9)


            ' Exits before clearing TableGrid when the split gives at most ten elements, so the
            ' current table stays. A saved file with no grid rows gives eleven elements and ends
            ' with an empty grid.
            If UBound(strRecord) < 10 Then Exit Sub


            With TableGrid
                .Rows.Clear()
                intLoop = 0
                For intCnt = 10 To UBound(strRecord) - 1
                    .Rows.Add()
                    ' Each row is check;name;SQL, with the SQL's line breaks stored as tabs and
                    ' restored below; the SQL keeps any semicolons of its own.
                    strBuf = Split(strRecord(intCnt), ";", 3)
                    ' An empty check field loads as unticked instead of being passed to CBool.
                    .Item(CheckColumn.Name, intLoop).Value = strBuf(0) <> "" AndAlso CBool(strBuf(0))
                    .Item(TableNameColumn.Name, intLoop).Value = strBuf(1)
                    .Item(WhereColumn.Name, intLoop).Value = Replace(strBuf(2), ControlChars.Tab, ControlChars.CrLf)
                    intLoop = intLoop + 1
                Next
            End With

        Catch irrEx As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Puts the form in its start state: empty credentials, auto comparison on, an empty table, a
    ''' run count of 0, no workbook, and run controls disabled until a connection succeeds.
    ''' </summary>
    Private Sub GamenSyokika()

        Try
            UserBox.Text = String.Empty
            PasswordBox.Text = String.Empty
            OdbcBox.Text = String.Empty
            AutoCheckBox.Checked = True

            TableGrid.Rows.Clear()

            CountLabel.Text = "0回"
            LastTimeLabel.Text = String.Empty

            gPath = Application.StartupPath
            ' Ensures a trailing backslash, so the preview can append a sheet name directly.
            If Strings.Right(gPath, 1) <> "\" Then gPath = gPath & "\"

            gCount = 0

            EvidenceGroup.Enabled = False
            StatusLabel.Text = String.Empty

            blExcel = False

        Catch irrEx As Exception
        End Try

    End Sub

    Private Sub EvidenceForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Runs once when the form loads, so the form starts in the same state that the reset
            ' gives.
            Call GamenSyokika()
        Catch irrEx As Exception
        End Try

    End Sub

    '========================================================================================
    ' 終了
    '
    '   [arguments]
    '                   1 : ｘ
    '                   2 : ｘ
    '========================================================================================
    Private Sub EvidenceForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Closes the shared connection when the form closes. Errors are ignored.
            cDatabase.Close("", "")
        Catch ex As Exception
        End Try
    End Sub

    '========================================================================================
    ' 新規
    '
    '   [arguments]
    '                   1 : ｘ
    '                   2 : ｘ
    '========================================================================================
    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Try
            ' Connects with the credentials now in the boxes. Unlike 開く, it keeps gCount and
            ' blExcel, so run numbering and the existing workbook carry on.
            If ConnectDatabase() = True Then
                EvidenceGroup.Enabled = True
                PreviewButton.Enabled = False
            End If

        Catch ex As Exception
        End Try

    End Sub

    '========================================================================================
    ' CSngに変換(NULL判定付き)
    '
    '   [arguments]
    '             1 : 変換元文字列(Object)
    '  [Retuen値] 
    '             1 : 変換先文字列(Single)  *NULLまたは数値変換出来ない場合「0」
    '========================================================================================
    Public Function ParseSingle(ByVal strValue As String) As Single

        ' Returns 0 for Nothing or non-numeric text, and CSng of the text otherwise. Example: 2.5
        ' gives 2.5, and abc gives 0.
        ParseSingle = 0

        Try
            If strValue Is Nothing Then Exit Function
            If IsDBNull(strValue) Then Exit Function
            If IsNumeric(strValue) Then ParseSingle = CSng(strValue)
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function

    '========================================================================================
    ' CIntに変換(NULL判定付き)
    '
    '   [arguments]
    '             1 : 変換元文字列(Object)
    '  [Retuen値] 
    '             1 : 変換先文字列(Integer)  *NULLまたは数値変換出来ない場合「0」
    '========================================================================================
    Public Function ParseInt(ByVal strValue As String) As Integer

        ' Returns 0 for Nothing or non-numeric text. Otherwise CInt rounds to the nearest integer,
        ' ties to even: 3.7 gives 4 and 2.5 gives 2. Text too large for Integer throws, shows the
        ' error dialog and returns 0. GetTableData and WriteSheetData use it to read row markers.
        ParseInt = 0

        Try
            If strValue Is Nothing Then Exit Function
            If IsDBNull(strValue) Then Exit Function
            If IsNumeric(strValue) Then ParseInt = CInt(strValue)
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function

    '========================================================================================
    ' 数値文字列の判定(NULL判定付き)
    '
    '   [arguments]
    '             1 : 変換元文字列(String)
    '  [Retuen値] 
    '             1 : 変換先文字列(String)  *NULLまたは数値でない場合「NULL」
    '========================================================================================
    Public Function ToStringOrNull(ByVal strValue As String) As String

        ' Returns numeric text unchanged and the literal NULL for anything else. Example: 12 gives
        ' 12, while abc and Nothing give NULL.
        ToStringOrNull = "NULL"

        Try
            If strValue Is Nothing Then Exit Function
            If IsDBNull(strValue) Then Exit Function

            If IsNumeric(strValue) Then ToStringOrNull = strValue
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function

    '========================================================================================
    ' CLngに変換(NULL判定付き)
    '
    '   [arguments]
    '             1 : 変換元文字列(Object)
    '  [Retuen値] 
    '             1 : 変換先文字列(Long)   *NULLまたは数値変換出来ない場合「0」
    '========================================================================================
    Public Function ParseLong(ByVal strValue As String) As Long

        ' Same rules as ParseInt, but converts with CLng, so the range is Long's.
        ParseLong = 0

        Try
            If strValue Is Nothing Then Exit Function
            If IsDBNull(strValue) Then Exit Function
            If IsNumeric(strValue) Then ParseLong = CLng(strValue)
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function

    '========================================================================================
    ' CStrに変換(NULL判定付き)
    '
    '   [arguments]
    '             1 : 変換元文字列(Object)
    '  [Retuen値] 
    '             1 : 変換先文字列(String)  *NULLの場合「""」[""]
    '========================================================================================
    Public Function ToText(ByVal strValue As Object) As String

        ' Reads grid cells and reader fields throughout the form. Nothing and DBNull give an empty
        ' string, so SQL NULLs show as empty cells, and other values go through CStr, so True
        ' gives True.
        ToText = String.Empty

        Try
            If strValue Is Nothing Then Exit Function
            If IsDBNull(strValue) Then Exit Function
            ToText = CStr(strValue)
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function

    '========================================================================================
    ' CStrに変換(NULL判定付き)
    '
    '   [arguments]
    '             1 : 変換元文字列(Object)
    '  [Retuen値] 
    '             1 : 変換先文字列(String)  *NULLの場合「NULL」[NULL]
    '========================================================================================
    Public Function ToTextOrNull(ByVal strValue As Object) As String

        ' Same as ToText, except that Nothing or DBNull give the literal NULL.
        ToTextOrNull = "NULL"

        Try
            If strValue Is Nothing Then Exit Function
            If IsDBNull(strValue) Then Exit Function
            ToTextOrNull = CStr(strValue)
        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function


    '========================================================================================
    ' エラー表示をするダイアログを表示するメソッド
    '
    '   [arguments]
    '             1 : エラーオブジェクト
    '========================================================================================
    Public Sub ShowError(ByVal irrEx As Exception)
        ' Shows the message followed by the stack trace, with an OK button only. Most handlers in
        ' the form report their exceptions through it.
        MessageBox.Show(irrEx.Message & ControlChars.CrLf & irrEx.StackTrace, "エラー表示ダイアログ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
    End Sub

    Private Sub TableGrid_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TableGrid.CellClick

        Dim frmWhere As WhereEditorForm

        Try
            ' Opens the editor only for clicks in the button column, and not for the header row,
            ' whose index is -1.
            If e.ColumnIndex <> WhereButtonColumn.Index Then Exit Sub
            If e.RowIndex < 0 Then Exit Sub

            frmWhere = New WhereEditorForm
            With frmWhere
                .StrSql = ToText(TableGrid.Item(WhereColumn.Name, e.RowIndex).Value)
                .ShowDialog()

                ' Writes the edited SQL back only when the editor was not cancelled.
                If .CancelFlg = False Then
                    TableGrid.Item(WhereColumn.Name, e.RowIndex).Value = .StrSql
                End If
                .Close()
            End With


        Catch irrEx As Exception
            ShowError(irrEx)
        End Try
    End Sub

    Private Sub TableGrid_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles TableGrid.DataError
        Try
            ' With this handler attached, the grid does not show its own error dialog when a cell
            ' value fails to convert.
            If e.ColumnIndex = 0 Then Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    Public Function ExportGridToCsv(ByVal dgvSource As DataGridView, ByVal stFile As String) As Boolean

        ' Writes one line of column header texts and one line per grid row in Shift-JIS, replacing
        ' any existing file. Returns True once written, and False when the grid has no columns or
        ' writing fails.
        ExportGridToCsv = False

        Try
            Dim swFile As IO.StreamWriter
            With dgvSource
                '出力するものは何もないので終了
                If .ColumnCount < 1 Then Exit Function

                If My.Computer.FileSystem.FileExists(stFile) Then
                    '既存ファイル削除
                    My.Computer.FileSystem.DeleteFile(stFile)
                End If
                ' True means append, but the file was just deleted, so writing starts on an empty
                ' file.
                swFile = New System.IO.StreamWriter(stFile, True, System.Text.Encoding.GetEncoding("Shift-Jis"))

                Dim strRowBuf As String
                Dim intRowCnt As Integer
                Dim intColCnt As Integer
                strRowBuf = String.Empty

                'ヘッダー出力
                For iCnt As Integer = 0 To .ColumnCount - 1
                    strRowBuf = strRowBuf & ToText(.Columns(iCnt).HeaderText) & ","
                Next

                ' Adding a tab and then removing comma-plus-tab drops only the final comma: a,b,
                ' becomes a,b. The hidden grids' headers are empty, so three columns give a header
                ' line of two commas.
                If strRowBuf <> String.Empty Then
                    strRowBuf = Replace(strRowBuf & ControlChars.Tab, "," & ControlChars.Tab, "")
                End If

                swFile.WriteLine(strRowBuf)

                'データ出力
                For intRowCnt = 0 To .RowCount - 1
                    ' RowCount includes the trailing new-entry row of a grid created in code, so
                    ' the last line written holds only empty quoted values.
                    strRowBuf = String.Empty
                    For intColCnt = 0 To .ColumnCount - 1
                        ' Each value is quoted, its quotes doubled, so commas and line breaks stay in it.
                        strRowBuf = strRowBuf & """" & Replace(ToText(.Item(intColCnt, intRowCnt).Value), """", """""") & ""","
                    Next

                    ' Same trailing-comma removal as the header line: "a","b", becomes "a","b".
                    If strRowBuf <> String.Empty Then
                        strRowBuf = Replace(strRowBuf & ControlChars.Tab, "," & ControlChars.Tab, "")
                    End If

                    swFile.WriteLine(strRowBuf)
                Next

                swFile.Close()

                ExportGridToCsv = True

            End With

        Catch irrEx As Exception
            ShowError(irrEx)
        End Try

    End Function

    Private Sub PreviewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewButton.Click

        ' Exports each ticked row's hidden grid to a file named gPath plus the sheet name, passes
        ' the file list to the preview form, and deletes the files after the form closes.
        Dim intCnt As Integer
        Dim intFileIdx As Integer

        Dim frmPreview As PreviewForm
        Dim strFile() As String
        Dim strBuf As String

        Try
            frmPreview = New PreviewForm
            strFile = Nothing

            LicenseCheck.CheckLicenseFile()
            With TableGrid

                '------------------------------------------------------------------------------------
                ' 出力データ配列のサイズ設定
                '------------------------------------------------------------------------------------
                For intCnt = 0 To .Rows.Count - 2

                    If .Item(CheckColumn.Name, intCnt).Value = True Then

                        strBuf = gPath & ToText(.Item(TableNameColumn.Name, intCnt).Value)
                        ' cDgv is indexed like TableGrid rows, so this exports row intCnt's own
                        ' grid.
                        ExportGridToCsv(cDgv(intCnt), strBuf)

                        ' Grows the list by one entry per ticked row. intFileIdx starts at 0, the
                        ' default of an unassigned Integer.
                        ReDim Preserve strFile(intFileIdx)
                        strFile(intFileIdx) = strBuf

                        intFileIdx = intFileIdx + 1
                    End If

                Next

            End With

            '------------------------------------------------------------------------------------
            ' プレビュー表示
            '------------------------------------------------------------------------------------
            With frmPreview
                .StrFile = strFile
                .ShowDialog()
                .Close()

            End With


            '------------------------------------------------------------------------------------
            ' テキストファイル削除
            '------------------------------------------------------------------------------------
            With My.Computer.FileSystem

                ' Deletes only files that exist, so a file that was never written does not stop
                ' the cleanup.
                For intCnt = 0 To UBound(strFile)

                    If .FileExists(strFile(intCnt)) Then
                        .DeleteFile(strFile(intCnt))
                    End If

                Next
            End With

        Catch irrEX As Exception
            ShowError(irrEX)
        End Try

    End Sub

    Private Sub TableGrid_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TableGrid.CellContentClick

    End Sub
End Class

End Namespace
