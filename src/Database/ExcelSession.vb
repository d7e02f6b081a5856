' Drives a hidden Excel instance through late-bound COM calls so the program can create or open a
' workbook, edit cells, formats, borders, shapes and sheet protection, and then save, print or
' close it. StartExcel or OpenWorkbook must run first, because they fill the shared
' ExcelApplication, Workbooks, Workbook and Worksheets fields that later calls depend on. The
' cell, format and shape methods act on CurrentSheet, which within this class is assigned only by
' SelectSheet, AddSheet, RenameSheet and DeleteSheet. Most failures are caught and passed to
' HandleException and DisplayMessage, which show them only when ShowMessages is True, so callers
' see a False or empty result instead of an exception. Dispose releases the COM references in
' reverse order of acquisition and quits Excel, closing any workbook still open without saving.
Imports System.IO

Namespace Database
''' <summary>
''' The Excel fields are typed Object, so every Excel call in this class is late-bound and its
''' member names are resolved only at run time. The public fields and the property wrappers below
''' share the same storage, so setting either form has the same effect.
''' </summary>
Public Class ExcelSession
    Implements IDisposable

#Region "定数"
    'エラーメッセージのタイトル
    Private Const スタンドアローンエラーメッセージ As String = "エラーメッセージ"
    '定数宣言
    Private Const 図形種別テキストボックス As Byte = 17
    ''' <summary>
    ''' These are the border index and line style numbers passed to Borders and LineStyle. The names
    ''' give the edge each one selects, and 罫線実線 is the solid style written to every edge that is
    ''' chosen.
    ''' </summary>
    Private Const 罫線上 As Integer = 8
    Private Const 罫線下 As Integer = 9
    Private Const 罫線左 As Integer = 7
    Private Const 罫線右 As Integer = 10
    Private Const 罫線内側垂直 As Integer = 11
    Private Const 罫線内側水平 As Integer = 12
    Private Const 罫線実線 As Integer = 1

    'パブリック変数宣言
    Public ShowMessages As Boolean
    ''' <summary>
    ''' OpenWorkbook reads WorkbookPath and hands OpenPassword to Workbooks.Open as its password
    ''' argument. PrintSheet reads PageRange.
    ''' </summary>
    Public WorkbookPath As String 'ファイル名
    Public PageRange As String
    Public OpenPassword As String
    'Excelオブジェクト
    Public ExcelApplication As Object
    ''' <summary>
    ''' StartExcel or OpenWorkbook fills these COM references, and later calls use them.
    ''' ReleaseObject sets each one back to Nothing, which is how Dispose tells what is still held.
    ''' </summary>
    Public Workbooks As Object
    Public Worksheets As Object
    Public Workbook As Object
    Public CurrentSheet As Object
#End Region

#Region "IDisposable の実装"
    ''' <summary>
    ''' The sheet is released before the collections, and the workbook before the application.
    ''' Close(False) discards unsaved changes. Fields already set to Nothing by SaveAndClose or
    ''' SaveAndQuit are skipped, so Dispose never closes or quits them a second time. There is no
    ''' Try block here, so an error from Close or Quit reaches the caller and skips the releases
    ''' after it.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If CurrentSheet IsNot Nothing Then
            ReleaseObject(CurrentSheet)
        End If
        If Worksheets IsNot Nothing Then
            ReleaseObject(Worksheets)
        End If
        If Workbook IsNot Nothing Then
            Workbook.Close(False)
            ReleaseObject(Workbook)
        End If
        If Workbooks IsNot Nothing Then
            ReleaseObject(Workbooks)
        End If
        If ExcelApplication IsNot Nothing Then
            ExcelApplication.Quit()
            ReleaseObject(ExcelApplication)
        End If
    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Builds a new 2 x 41 table on each read. Row 0 holds each ColorIndex value as its number in
    ''' text, and row 1 holds the display name in the same column, in the enum's declaration order
    ''' rather than numeric order. For example, column 2 pairs "53" with 茶色 and column 40 pairs "2"
    ''' with 白, so a picker can show row 1 and convert row 0 back to a ColorIndex.
    ''' </summary>
    Public ReadOnly Property ColorPalette() As String(,)
        Get
            Dim strarrRet(1, 40) As String

            strarrRet(0, 0) = ColorIndex.None
            strarrRet(0, 1) = ColorIndex.Black
            strarrRet(0, 2) = ColorIndex.Brown
            strarrRet(0, 3) = ColorIndex.Olive
            strarrRet(0, 4) = ColorIndex.DarkGreen
            strarrRet(0, 5) = ColorIndex.DarkTeal
            strarrRet(0, 6) = ColorIndex.DarkBlue
            strarrRet(0, 7) = ColorIndex.Indigo
            strarrRet(0, 8) = ColorIndex.Gray80
            strarrRet(0, 9) = ColorIndex.DarkRed
            strarrRet(0, 10) = ColorIndex.Orange
            strarrRet(0, 11) = ColorIndex.DarkYellow
            strarrRet(0, 12) = ColorIndex.Green
            strarrRet(0, 13) = ColorIndex.Teal
            strarrRet(0, 14) = ColorIndex.Blue
            strarrRet(0, 15) = ColorIndex.BlueGray
            strarrRet(0, 16) = ColorIndex.Gray50
            strarrRet(0, 17) = ColorIndex.Red
            strarrRet(0, 18) = ColorIndex.LightOrange
            strarrRet(0, 19) = ColorIndex.Lime
            strarrRet(0, 20) = ColorIndex.SeaGreen
            strarrRet(0, 21) = ColorIndex.Aqua
            strarrRet(0, 22) = ColorIndex.LightBlue
            strarrRet(0, 23) = ColorIndex.Purple
            strarrRet(0, 24) = ColorIndex.Gray40
            strarrRet(0, 25) = ColorIndex.Pink
            strarrRet(0, 26) = ColorIndex.Gold
            strarrRet(0, 27) = ColorIndex.Yellow
            strarrRet(0, 28) = ColorIndex.BrightGreen
            strarrRet(0, 29) = ColorIndex.Cyan
            strarrRet(0, 30) = ColorIndex.SkyBlue
            strarrRet(0, 31) = ColorIndex.Plum
            strarrRet(0, 32) = ColorIndex.Gray25
            strarrRet(0, 33) = ColorIndex.Rose
            strarrRet(0, 34) = ColorIndex.Tan
            strarrRet(0, 35) = ColorIndex.LightYellow
            strarrRet(0, 36) = ColorIndex.LightGreen
            strarrRet(0, 37) = ColorIndex.LightTurquoise
            strarrRet(0, 38) = ColorIndex.PaleBlue
            strarrRet(0, 39) = ColorIndex.Lavender
            strarrRet(0, 40) = ColorIndex.White

            strarrRet(1, 0) = "無し"
            strarrRet(1, 1) = "黒"
            strarrRet(1, 2) = "茶色"
            strarrRet(1, 3) = "オリーブ"
            strarrRet(1, 4) = "濃い緑"
            strarrRet(1, 5) = "濃い青緑"
            strarrRet(1, 6) = "濃い青"
            strarrRet(1, 7) = "インディゴ"
            strarrRet(1, 8) = "灰色80%"
            strarrRet(1, 9) = "濃い赤"
            strarrRet(1, 10) = "オレンジ"
            strarrRet(1, 11) = "濃い黄色"
            strarrRet(1, 12) = "緑"
            strarrRet(1, 13) = "青緑"
            strarrRet(1, 14) = "青"
            strarrRet(1, 15) = "ブルーグレー"
            strarrRet(1, 16) = "灰色50%"
            strarrRet(1, 17) = "赤"
            strarrRet(1, 18) = "薄いオレンジ"
            strarrRet(1, 19) = "ライム"
            strarrRet(1, 20) = "シーグリーン"
            strarrRet(1, 21) = "アクア"
            strarrRet(1, 22) = "薄い青"
            strarrRet(1, 23) = "紫"
            strarrRet(1, 24) = "灰色40%"
            strarrRet(1, 25) = "ピンク"
            strarrRet(1, 26) = "ゴールド"
            strarrRet(1, 27) = "黄色"
            strarrRet(1, 28) = "明るい緑"
            strarrRet(1, 29) = "水色"
            strarrRet(1, 30) = "スカイブルー"
            strarrRet(1, 31) = "プラム"
            strarrRet(1, 32) = "灰色25%"
            strarrRet(1, 33) = "ローズ"
            strarrRet(1, 34) = "ベージュ"
            strarrRet(1, 35) = "薄い黄色"
            strarrRet(1, 36) = "薄い緑"
            strarrRet(1, 37) = "薄い水色"
            strarrRet(1, 38) = "パールブルー"
            strarrRet(1, 39) = "ラベンダー"
            strarrRet(1, 40) = "白"

            Return strarrRet
        End Get
    End Property

    ''' <summary>
    ''' This property and the three below are plain accessors over the matching public fields.
    ''' Nothing is validated on set, and the methods that need these values read the fields
    ''' directly.
    ''' </summary>
    Public Property PageRangeSpec() As String
        Get
            Return PageRange
        End Get
        Set(ByVal Value As String)
            PageRange = Value
        End Set
    End Property

    Public Property OpenPasswordValue() As String
        Get
            Return OpenPassword
        End Get
        Set(ByVal Value As String)
            OpenPassword = Value
        End Set
    End Property

    Public Property MessagesEnabled() As Boolean
        Get
            Return ShowMessages
        End Get
        Set(ByVal Value As Boolean)
            ShowMessages = Value
        End Set
    End Property

    Public Property WorkbookFilePath() As String
        Get
            Return WorkbookPath
        End Get
        Set(ByVal Value As String)
            WorkbookPath = Value
        End Set
    End Property
#End Region

#Region "ブック操作"
    ''' <summary>
    ''' メモリ上にワークブックを作成する(常に新規作成)
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function StartExcel() As Boolean
        ' Always creates a new, unsaved workbook with Excel's default sheets. It returns False,
        ' the Boolean default, if any step fails. A failed CreateObject shows its dialog through
        ' MessageBox directly, so that dialog appears even when ShowMessages is False.
        Try
            '新規ブックを生成
            Try
                ExcelApplication = CreateObject("Excel.Application")
            Catch ex As Exception
                MessageBox.Show("Excelの起動に失敗しました" & vbNewLine & "このコンピュータにExcelが正常にインストールされているか確認して下さい", "Excel起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End Try
            ' Hiding the window and its taskbar entry keeps the automation out of the user's view.
            ' DisplayAlerts False stops Excel from raising modal prompts, such as the
            ' confirmations for deleting a sheet or overwriting a file, which would otherwise wait
            ' on a hidden window.
            ExcelApplication.ShowWindowsInTaskbar = False
            ExcelApplication.Visible = False
            ExcelApplication.DisplayAlerts = False
            Workbooks = ExcelApplication.Workbooks
            Workbook = Workbooks.Add
            Worksheets = Workbook.Worksheets
            StartExcel = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたファイルのワークブックを開く
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function OpenWorkbook() As Boolean
        ' Both file checks run before Excel is started, so a missing or locked file never starts
        ' an Excel process. Each check reports through DisplayMessage and returns False.
        Try
            OpenWorkbook = False
            'ファイルが存在しない場合はエラーとする
            If File.Exists(WorkbookPath) = False Then
                DisplayMessage("対象ファイルが存在しません。", スタンドアローンエラーメッセージ, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Function
            End If
            'ファイルをオープンできる状態にあるかチェック
            '他のアプリケーションによって開かれている場合は終了
            Try
                ' Moving the file onto its own path changes nothing on disk. The code treats any
                ' exception from this move as the file being held by another program.
                File.Move(WorkbookPath, WorkbookPath)
            Catch subEx As Exception
                DisplayMessage("対象のファイルは他のアプリケーションによって開かれています", スタンドアローンエラーメッセージ, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Function
            End Try

            Try
                ExcelApplication = CreateObject("Excel.Application")
            Catch ex As Exception
                MessageBox.Show("Excelの起動に失敗しました" & vbNewLine & "このコンピュータにExcelが正常にインストールされているか確認して下さい", "Excel起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End Try
            ExcelApplication.ShowWindowsInTaskbar = False
            ExcelApplication.Visible = False
            ExcelApplication.DisplayAlerts = False
            Workbooks = ExcelApplication.Workbooks
            ' The fifth positional argument of Workbooks.Open is Password, and the empty positions
            ' leave UpdateLinks, ReadOnly and Format at Excel's defaults. If opening fails, for
            ' example because of a wrong password, the outer Catch reports it and ExcelApplication
            ' stays running until Dispose.
            Workbook = Workbooks.Open(WorkbookPath, , , , OpenPassword)
            Worksheets = Workbook.Worksheets

            OpenWorkbook = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' ワークブックを保存済みとして閉じる
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function SaveAndClose() As Boolean
        Try
            ' Marking the workbook as Saved makes Close discard changes without a prompt, so
            ' anything not already written by SaveWorkbook or SaveAs is lost. ReleaseObject then
            ' sets Workbook to Nothing. Excel keeps running, and Worksheets and CurrentSheet still
            ' hold their references.
            SaveAndClose = False
            Workbook.Saved = True
            Workbook.Close()
            ReleaseObject(Workbook)
            SaveAndClose = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' ワークブックを保存済みとして閉じ、Excelを終了する
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function SaveAndQuit() As Boolean
        Try
            SaveAndQuit = False
            ' Same as SaveAndClose: nothing is written, and the application is quit as well. The
            ' sheet and collection references stay held until Dispose releases them.
            Workbook.Saved = True
            Workbook.Close()
            ReleaseObject(Workbook)
            ' Both Workbook and ExcelApplication end up as Nothing here, so a later Dispose skips
            ' both Close and Quit.
            ExcelApplication.Quit()
            ReleaseObject(ExcelApplication)
            SaveAndQuit = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定したファイルパスに名前をつけてワークブックを保存する
    ''' </summary>
    ''' <param name="strBookName">保存するファイルパスおよびファイル名</param>
    ''' <returns>処理結果</returns>
    Public Function SaveAs(ByVal strBookName As String) As Boolean
        Try
            ' With DisplayAlerts off, an existing file at strBookName is replaced without
            ' confirmation. No FileFormat is passed, so Excel chooses the format. After success
            ' the workbook's path becomes strBookName, so later SaveWorkbook calls write there.
            SaveAs = False
            Workbook.SaveAs(strBookName)
            SaveAs = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' Excelアプリケーションの画面が生成されるかを切り替える
    ''' （主にメモリ上にわざわざ画面を生成しなくてもよい場合など）
    ''' </summary>
    ''' <param name="blndisplay">画面を生成するかどうか</param>
    ''' <returns>処理結果</returns>
    Public Function SetExcelVisible(ByVal blndisplay As Boolean) As Boolean
        Try
            ' Visibility and the taskbar entry are switched together. Passing False hides the
            ' window again without closing the workbook or Excel.
            SetExcelVisible = False
            ExcelApplication.Visible = blndisplay
            ExcelApplication.ShowWindowsInTaskbar = blndisplay
            SetExcelVisible = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function
#End Region

#Region "シート操作"
    ''' <summary>
    ''' 指定したシートをアクティブにする
    ''' </summary>
    ''' <param name="strSheetName">アクティブにするシート名</param>
    ''' <returns>処理結果</returns>
    Public Function SelectSheet(ByVal strSheetName As String) As Boolean
        Try
            ' Excel's Worksheets.Item looks up the sheet by name. An unknown name makes Item
            ' throw, and the inner Catch turns that into a "sheet does not exist" message and a
            ' False result, with CurrentSheet unchanged. If Item succeeds but Select fails,
            ' CurrentSheet already points at the new sheet even though False is returned.
            SelectSheet = False
            Try
                CurrentSheet = Worksheets.Item(strSheetName)
                CurrentSheet.Select()
            Catch subEx As Exception
                DisplayMessage("指定されたシートは存在しません", スタンドアローンエラーメッセージ, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Function
            End Try
            SelectSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定したシートをアクティブにする
    ''' </summary>
    ''' <param name="index">アクティブにするシートインデックス(1始まり)</param>
    ''' <returns>処理結果</returns>
    Public Function SelectSheet(ByVal index As Integer) As Boolean
        Try
            ' Same flow by 1-based position, where index 1 is the leftmost worksheet. An index of
            ' 0, or one above GetSheetCount, makes Item throw and returns False.
            SelectSheet = False
            Try
                CurrentSheet = Worksheets.Item(index)
                CurrentSheet.Select()
            Catch subEx As Exception
                DisplayMessage("指定されたシートは存在しません", スタンドアローンエラーメッセージ, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Function
            End Try
            SelectSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 新規ワークシートを追加する
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function AddSheet(ByVal strSheetName As String) As Boolean
        Try
            AddSheet = False
            '新規シートの追加
            CurrentSheet = Worksheets.Add(Before:=Worksheets.Item(1))
            CurrentSheet = Worksheets.Item(1)
            CurrentSheet.Name = strSheetName
            AddSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 既存のシートの名称を変更する
    ''' </summary>
    ''' <param name="strSheetName">現在のシート名</param>
    ''' <param name="strNewName">変更されるシート名</param>
    ''' <returns>処理結果</returns>
    Public Function RenameSheet(ByVal strSheetName As String, ByVal strNewName As String) As Boolean
        Try
            RenameSheet = False
            ' As a side effect, CurrentSheet moves to the renamed sheet, so later cell calls act
            ' on it.
            CurrentSheet = Worksheets.Item(strSheetName)
            CurrentSheet.Name = strNewName
            RenameSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたシートを削除する
    ''' </summary>
    ''' <param name="strSheetName">削除するシート名</param>
    ''' <returns>処理結果</returns>
    Public Function DeleteSheet(ByVal strSheetName As String) As Boolean
        Try
            ' No False preset is needed here, because the result keeps the Boolean default unless
            ' the delete succeeds. DisplayAlerts False suppresses Excel's delete confirmation.
            ' Excel refuses to delete the only visible sheet, and that error ends in
            ' HandleException. After a delete, CurrentSheet still refers to the removed sheet, so
            ' call SelectSheet before any cell method.
            CurrentSheet = Worksheets.Item(strSheetName)
            CurrentSheet.Delete()
            DeleteSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたシートを削除する
    ''' </summary>
    ''' <param name="index">削除するシートインデックス(1始まり)</param>
    ''' <returns>処理結果</returns>
    Public Function DeleteSheet(ByVal index As Integer) As Boolean
        Try
            ' Sheets to the right move down one position after a delete. For example, deleting
            ' index 2 of 4 turns the former sheet 3 into sheet 2.
            CurrentSheet = Worksheets.Item(index)
            CurrentSheet.Delete()
            DeleteSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' ブックに含まれるシートの数を返す
    ''' </summary>
    ''' <returns>ブック内のシート数</returns>
    Public Function GetSheetCount() As Integer
        Try
            ' Returns 0, the Integer default, when Worksheets is not set or the call fails. Chart
            ' sheets are not in the Worksheets collection, so they are not counted.
            GetSheetCount = Worksheets.Count
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' セルに値を設定する
    ''' </summary>
    ''' <param name="iRow">設定するセルの行番号</param>
    ''' <param name="iColumn">設定するセルの列番号</param>
    ''' <param name="strValue">設定する値</param>
    ''' <returns>処理結果</returns>
    Public Function SetCellValue(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal strValue As String) As Boolean
        Try
            SetCellValue = False
            ' Rows and columns are 1-based, as in Excel's Cells, so (2, 3) writes to C2. A zero or
            ' negative index throws, and the result is False.
            CurrentSheet.Cells(iRow, iColumn).Value = strValue
            SetCellValue = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' セルに値を設定する
    ''' </summary>
    ''' <param name="strCell">値を設定するセル(A1形式)</param>
    ''' <param name="strValue">設定する値</param>
    ''' <returns>処理結果</returns>
    Public Function SetRangeValue(ByVal strCell As String, ByVal strValue As String) As Boolean
        Try
            SetRangeValue = False
            ' strCell may be any address that Range accepts, such as "B3" or "B3:D5". For a
            ' multi-cell range, every cell receives the same value.
            CurrentSheet.Range(strCell).Value = strValue
            SetRangeValue = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' セルにふりがなを設定する
    ''' </summary>
    ''' <param name="strCell">ふりがなを設定するセル(A1形式)</param>
    ''' <param name="strValue">設定するふりがな</param>
    ''' <param name="nLength">長さ</param>
    ''' <param name="nStartPos">開始位置（通常は1）</param>
    ''' <returns>処理結果</returns>
    Public Function SetPhoneticCharacters(ByVal strCell As String, ByVal strValue As String, Optional ByVal nLength As Short = 1, Optional ByVal nStartPos As Short = 1) As Boolean
        Try
            SetPhoneticCharacters = False
            ' Characters(start, length) picks the part of the cell text, counted from 1, that
            ' receives the reading. With the default length of 1, only the first character is
            ' covered. For a four-character name, the caller passes nLength 4 and nStartPos 1 to
            ' attach strValue to the whole text.
            CurrentSheet.Range(strCell).Characters(nStartPos, nLength).PhoneticCharacters = strValue
            SetPhoneticCharacters = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定したセルの値を返す
    ''' </summary>
    ''' <param name="iRow">取得するセルの行番号</param>
    ''' <param name="iColumn">取得するセルの列番号</param>
    ''' <returns>指定されたセルの値</returns>
    Public Function GetCellText(ByVal iRow As Integer, ByVal iColumn As Integer) As String
        ' An empty cell's Value is Nothing, which gives an empty string. Numbers and dates are
        ' turned into text with .NET ToString, so a stored 3 becomes "3". A failure also returns
        ' an empty string, so the caller can only tell it from an empty cell through the message.
        GetCellText = String.Empty
        Try
            If CurrentSheet.Cells(iRow, iColumn).Value IsNot Nothing Then
                GetCellText = CurrentSheet.Cells(iRow, iColumn).Value.ToString
            End If
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定したセルの値を返す
    ''' </summary>
    ''' <param name="strCell">取得するセル(A1形式)</param>
    ''' <returns>指定されたセルの値</returns>
    Public Function GetRangeText(ByVal strCell As String) As String
        ' Same result rules as GetCellText, but the cell is addressed in A1 form.
        GetRangeText = String.Empty
        Try
            If CurrentSheet.Range(strCell).Value IsNot Nothing Then
                GetRangeText = CurrentSheet.Range(strCell).Value.ToString
            End If
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルを別のセルにコピーする
    ''' </summary>
    ''' <param name="strTargetCell">コピー元のセル(A1形式)</param>
    ''' <param name="strDestCell">コピー先のセル(A1形式)</param>
    ''' <returns>処理結果</returns>
    Public Function CopyRange(ByVal strTargetCell As String, ByVal strDestCell As String) As Boolean
        Try
            CopyRange = False
            ' Passing the destination to Copy sends values and formatting straight to strDestCell
            ' without the clipboard. A single destination cell is taken as the top-left corner of
            ' the copied block.
            CurrentSheet.Range(strTargetCell).Copy(CurrentSheet.Range(strDestCell))
            CopyRange = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 矩形範囲で指定されたセルを結合する
    ''' </summary>
    ''' <param name="strLeftUpCell">開始位置となるセル(A1形式)</param>
    ''' <param name="strRightDownCell">終了位置となるセル(A1形式)</param>
    ''' <returns>処理結果</returns>
    Public Function MergeRange(ByVal strLeftUpCell As String, ByVal strRightDownCell As String) As Boolean
        Try
            MergeRange = False
            ' The two corners span a rectangle, so "A1" and "C2" merge six cells into one. With
            ' DisplayAlerts off, Excel keeps only the upper-left value without asking when several
            ' cells hold data.
            CurrentSheet.Range(strLeftUpCell, strRightDownCell).Merge()
            MergeRange = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの横位置を設定する
    ''' </summary>
    ''' <param name="strCell">設定するセル(A1形式)</param>
    ''' <param name="nHorizontal">横位置</param>
    ''' <returns>処理結果</returns>
    Public Function SetRangeHorizontalAlignment(ByVal strCell As String, ByVal nHorizontal As ExcelSession.HorizontalAlignment) As Boolean
        Try
            SetRangeHorizontalAlignment = False
            ' The enum values match Excel's own alignment constants, so they are passed through
            ' unchanged.
            CurrentSheet.Range(strCell).HorizontalAlignment = nHorizontal
            SetRangeHorizontalAlignment = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの縦位置を設定する
    ''' </summary>
    ''' <param name="strCell">設定するセル(A1形式)</param>
    ''' <param name="nVertical">縦位置</param>
    ''' <returns>処理結果</returns>
    Public Function SetRangeVerticalAlignment(ByVal strCell As String, ByVal nVertical As ExcelSession.VerticalAlignment) As Boolean
        Try
            SetRangeVerticalAlignment = False
            ' The values are Excel's vertical alignment constants and are passed through as they
            ' are.
            CurrentSheet.Range(strCell).VerticalAlignment = nVertical
            SetRangeVerticalAlignment = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルに罫線を設定する
    ''' ※将来的に罫線の種類等に応じて細かく設定できるようにする必要あり
    ''' </summary>
    ''' <param name="iRow">罫線を設定するセルの行</param>
    ''' <param name="iColumn">罫線を設定するセルの列</param>
    ''' <param name="bTop">上に罫線を設定するか否か</param>
    ''' <param name="bBottom">下に罫線を設定するか否か</param>
    ''' <param name="bLeft">左に罫線を設定するか否か</param>
    ''' <param name="bRight">右に罫線を設定するか否か</param>
    ''' <returns>処理結果</returns>
    Public Function SetCellBorders(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal bTop As Boolean, ByVal bBottom As Boolean, ByVal bLeft As Boolean, ByVal bRight As Boolean) As Boolean
        Try
            SetCellBorders = False
            ' Only edges whose flag is True are written. A False flag leaves any existing border
            ' on that edge in place rather than removing it. For example, (3, 2, True, True,
            ' False, False) draws solid lines above and below B3.
            With CurrentSheet.Cells(iRow, iColumn)
                If bTop Then .Borders(罫線上).LineStyle = 罫線実線
                If bBottom Then .Borders(罫線下).LineStyle = 罫線実線
                If bLeft Then .Borders(罫線左).LineStyle = 罫線実線
                If bRight Then .Borders(罫線右).LineStyle = 罫線実線
            End With
            SetCellBorders = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルのアドレス(A1形式)を返す
    ''' </summary>
    ''' <param name="iRow">セルの行(0以下は1とみなす)</param>
    ''' <param name="iColumn">セルの列(0以下は1とみなす)</param>
    ''' <returns>セルのアドレス</returns>
    Public Function GetCellAddress(ByVal iRow As Integer, ByVal iColumn As Integer) As String
        Dim strAddress As String = String.Empty
        Try
            Dim nRow As Integer
            ' A row or column below 1 is clamped to 1 instead of failing. Address returns an
            ' absolute reference such as "$AB$1", and the dollar signs are removed, so (0, 28)
            ' returns "AB1". An error returns an empty string.
            If iRow <= 0 Then
                nRow = 1
            Else
                nRow = iRow
            End If
            Dim nColumn As Integer
            If iColumn <= 0 Then
                nColumn = 1
            Else
                nColumn = iColumn
            End If
            strAddress = Replace(CurrentSheet.Cells(nRow, nColumn).Address, "$", "")      '絶対参照の$を取り除く
        Catch Exc As Exception
            HandleException(Exc)
        End Try
        Return strAddress
    End Function
#End Region

#Region "罫線・図形操作"
    ''' <summary>
    ''' 指定されたセル領域に罫線を設定する
    ''' </summary>
    ''' <param name="strCell">罫線を設定する対象セル(A1形式)</param>
    ''' <param name="bTop">上に罫線を設定するか否か</param>
    ''' <param name="bBottom">下に罫線を設定するか否か</param>
    ''' <param name="bLeft">左に罫線を設定するか否か</param>
    ''' <param name="bRight">右に罫線を設定するか否か</param>
    ''' <param name="bInsideVert">罫線内側垂直</param>
    ''' <param name="bInsideHoriz">罫線内側水平</param>
    ''' <returns>処理結果</returns>
    Public Function SetRangeBorders(ByVal strCell As String, ByVal bTop As Boolean, ByVal bBottom As Boolean, ByVal bLeft As Boolean, ByVal bRight As Boolean, Optional ByVal bInsideVert As Boolean = False, Optional ByVal bInsideHoriz As Boolean = False) As Boolean
        Try
            SetRangeBorders = False
            ' The outer flags draw the edges of the whole range, and the two optional inside flags
            ' draw the lines between its cells. For example, "A1:C3" with all six flags True gives
            ' a full 3 x 3 grid. As in SetCellBorders, a False flag never clears a line.
            With CurrentSheet.Range(strCell)
                If bTop Then .Borders(罫線上).LineStyle = 罫線実線
                If bBottom Then .Borders(罫線下).LineStyle = 罫線実線
                If bLeft Then .Borders(罫線左).LineStyle = 罫線実線
                If bRight Then .Borders(罫線右).LineStyle = 罫線実線
                If bInsideVert Then .Borders(罫線内側垂直).LineStyle = 罫線実線
                If bInsideHoriz Then .Borders(罫線内側水平).LineStyle = 罫線実線
            End With
            SetRangeBorders = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定された図形とその枠線の表示を切り替える
    ''' </summary>
    ''' <param name="strName">図形名</param>
    ''' <param name="bVisible">図形を表示するか否か</param>
    ''' <param name="bLineVisible">枠線を表示するか否か</param>
    ''' <returns>処理結果</returns>
    Public Function SetShapeVisibility(ByVal strName As String, Optional ByVal bVisible As Boolean = True, Optional ByVal bLineVisible As Boolean = True) As Boolean
        Try
            SetShapeVisibility = False
            With CurrentSheet
                ' The shape is looked up by name on CurrentSheet for each property. An unknown
                ' name throws at the first lookup, so neither property changes. A call with only a
                ' name uses the defaults and shows both the shape and its outline.
                .Shapes.Item(strName).Visible = bVisible
                .Shapes.Item(strName).Line.Visible = bLineVisible
            End With
            SetShapeVisibility = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定された図形を削除する
    ''' </summary>
    ''' <param name="strName">図形名</param>
    ''' <returns>処理結果</returns>
    Public Function DeleteShape(ByVal strName As String) As Boolean
        Try
            DeleteShape = False
            ' The shape is found by name on CurrentSheet only. An unknown name throws, and the
            ' result is False.
            CurrentSheet.Shapes.Item(strName).Delete()
            DeleteShape = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' ワークシート上のすべての図形の枠線を非表示にする
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function HideShapeLines() As Boolean
        Try
            HideShapeLines = False
            With CurrentSheet
                ' Shapes are indexed from 1 to Count, and each shape's outline is hidden whatever
                ' its Type. An exception on any shape ends the loop and leaves the later shapes
                ' unchanged.
                For nLoop As Integer = 1 To .Shapes.Count
                    If .Shapes.Item(nLoop).Type = 図形種別テキストボックス Then
                        .Shapes.Item(nLoop).Line.Visible = False
                    Else
                        .Shapes.Item(nLoop).Line.Visible = False
                    End If
                Next nLoop
            End With
            HideShapeLines = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function
#End Region

#Region "フォーマット設定"
    ''' <summary>
    ''' 指定されたセルのフォントを設定する
    ''' </summary>
    ''' <param name="strCell">設定対象のセル(A1形式)</param>
    ''' <param name="strFontName">フォント名</param>
    ''' <param name="nFontSize">ポイント数</param>
    ''' <param name="bBold">太字にするか否か</param>
    ''' <param name="bItalic">斜体にするか否か</param>
    ''' <param name="bUnderline">下線を付けるか否か</param>
    ''' <returns>処理結果</returns>
    Public Function SetFont(ByVal strCell As String, ByVal strFontName As String, ByVal nFontSize As Integer, Optional ByVal bBold As Boolean = False, Optional ByVal bItalic As Boolean = False, Optional ByVal bUnderline As Boolean = False) As Boolean
        Try
            SetFont = False
            ' Every font property is written on each call, so optional flags left out turn off any
            ' bold, italic or underline the cells already had. The Boolean underline value is
            ' handed to Excel as is.
            With CurrentSheet.Range(strCell).Font
                .Name = strFontName
                .Size = nFontSize
                .Bold = bBold
                .Italic = bItalic
                .Underline = bUnderline
            End With
            SetFont = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルのフォントを設定する
    ''' </summary>
    ''' <param name="iRow">設定するセルの行番号</param>
    ''' <param name="iColumn">設定するセルの列番号</param>
    ''' <param name="strFontName">フォント名</param>
    ''' <param name="nFontSize">ポイント数</param>
    ''' <param name="bBold">太字にするか否か</param>
    ''' <param name="bItalic">斜体にするか否か</param>
    ''' <param name="bUnderline">下線を付けるか否か</param>
    ''' <returns>処理結果</returns>
    Public Function SetFontRange(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal strFontName As String, ByVal nFontSize As Integer, Optional ByVal bBold As Boolean = False, Optional ByVal bItalic As Boolean = False, Optional ByVal bUnderline As Boolean = False) As Boolean
        Try
            SetFontRange = False
            ' Same as SetFont, but the cell is addressed by 1-based row and column.
            With CurrentSheet.Cells(iRow, iColumn).Font
                .Name = strFontName
                .Size = nFontSize
                .Bold = bBold
                .Italic = bItalic
                .Underline = bUnderline
            End With
            SetFontRange = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの表示書式を設定する
    ''' </summary>
    ''' <param name="iRow">設定するセルの行番号</param>
    ''' <param name="iColumn">設定するセルの列番号</param>
    ''' <param name="strFormat">設定する書式</param>
    ''' <returns>処理結果</returns>
    Public Function SetCellNumberFormat(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal strFormat As String) As Boolean
        Try
            SetCellNumberFormat = False
            ' The sheet is activated before the cell is selected, because selecting a cell on an
            ' inactive sheet fails. The format is then written through Selection.
            ' NumberFormatLocal expects the format in the user's locale notation. As a side
            ' effect, the sheet stays active and the cell stays selected.
            CurrentSheet.Select()
            CurrentSheet.Cells(iRow, iColumn).Select()
            ExcelApplication.Selection.NumberFormatLocal = strFormat
            SetCellNumberFormat = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの表示書式を設定する
    ''' </summary>
    ''' <param name="strCell">設定対象のセル</param>
    ''' <param name="strFormat">設定する書式</param>
    ''' <returns>処理結果</returns>
    Public Function SetRangeNumberFormat(ByVal strCell As String, ByVal strFormat As String) As Boolean
        Try
            SetRangeNumberFormat = False
            ' Same steps with an A1 address. Every cell in the range receives the format.
            CurrentSheet.Select()
            CurrentSheet.Range(strCell).Select()
            ExcelApplication.Selection.NumberFormatLocal = strFormat
            SetRangeNumberFormat = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルを選択状態にする
    ''' </summary>
    ''' <param name="strCell">設定対象のセル</param>
    ''' <returns>処理結果</returns>
    Public Function SelectRange(ByVal strCell As String) As Boolean
        Try
            SelectRange = False
            ' CurrentSheet is activated first for the same reason as in SetCellNumberFormat.
            CurrentSheet.Select()
            CurrentSheet.Range(strCell).Select()
            SelectRange = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの背景色を設定する
    ''' </summary>
    ''' <param name="iRow">設定するセルの行番号</param>
    ''' <param name="iColumn">設定するセルの列番号</param>
    ''' <param name="eColor">設定する内容</param>
    ''' <returns>処理結果</returns>
    Public Function SetCellInteriorColor(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal eColor As ExcelSession.ColorIndex) As Boolean
        Try
            SetCellInteriorColor = False
            ' The enum value is handed to Interior.ColorIndex as a palette number, so
            ' ColorIndex.Yellow sends 6.
            CurrentSheet.Cells(iRow, iColumn).Interior.ColorIndex = eColor
            SetCellInteriorColor = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの背景色を設定する
    ''' </summary>
    ''' <param name="strCell">設定するセル(A1形式)</param>
    ''' <param name="eColor">設定する内容</param>
    ''' <returns>処理結果</returns>
    Public Function SetRangeInteriorColor(ByVal strCell As String, ByVal eColor As ExcelSession.ColorIndex) As Boolean
        Try
            SetRangeInteriorColor = False
            ' Same as SetCellInteriorColor, but for an A1 address or range.
            CurrentSheet.Range(strCell).Interior.ColorIndex = eColor
            SetRangeInteriorColor = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定されたセルの操作を許可するかを設定する
    ''' </summary>
    ''' <param name="strCell">設定するセル(A1形式)</param>
    ''' <param name="bLockFlg">操作を許可しない状態にするフラグ</param>
    ''' <returns>処理結果</returns>
    Public Function LockRange(ByVal strCell As String, ByVal bLockFlg As Boolean) As Boolean
        Try
            LockRange = False
            ' Locked only restricts editing once the sheet is protected with ProtectSheet. Set it
            ' on cells before protecting to decide which of them stay editable.
            CurrentSheet.Range(strCell).Locked = bLockFlg
            LockRange = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 指定行を削除する
    ''' </summary>
    ''' <param name="iRow">削除する行番号</param>
    ''' <returns>処理結果</returns>
    Public Function DeleteRows(ByVal iRow As Integer) As Boolean
        Try
            DeleteRows = False
            ' Builds a whole-row reference, such as "5:5" for row 5. Rows below move up by one, so
            ' after row 5 is deleted, the former row 6 is addressed as row 5.
            CurrentSheet.Rows(CStr(iRow) & ":" & CStr(iRow)).Delete()
            DeleteRows = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function
#End Region

#Region "ワークシート処理"
    ''' <summary>
    ''' 現在操作対象としているシートにプロテクトをかける
    ''' </summary>
    ''' <param name="strPassword">パスワード</param>
    ''' <param name="bDrawingObjects">描画オブジェクトに対して制限を設定する</param>
    ''' <param name="bScenarios">シナリオを編集する場合にパスワードの入力を求める</param>
    ''' <param name="bAllowFormattingCells">セルの書式設定を許可する</param>
    ''' <param name="bAllowFormattingColumns">列の幅や非表示の操作を許可する</param>
    ''' <param name="bAllowFormattingRows">行の高さや非表示の操作を許可する</param>
    ''' <param name="bAllowInsertingColumns">列の挿入を許可する</param>
    ''' <param name="bAllowInsertingRows">行の挿入を許可する</param>
    ''' <param name="bAllowInsertingHyperlinks">ハイパーリンクの設定を許可する</param>
    ''' <param name="bAllowDeletingColumns">列の削除を許可する</param>
    ''' <param name="bAllowDeletingRows">行の削除を許可する</param>
    ''' <param name="bAllowSorting">並べ替えを許可する</param>
    ''' <param name="bAllowFiltering">オートフィルタの使用を許可する</param>
    ''' <param name="bAllowUsingPivotTables">ピボットテーブルのレポートの設定の変更を許可する</param>
    ''' <returns>処理結果</returns>
    Public Function ProtectSheet(Optional ByVal strPassword As String = "", Optional ByVal bDrawingObjects As Boolean = True, Optional ByVal bScenarios As Boolean = True _
                      , Optional ByVal bAllowFormattingCells As Boolean = True, Optional ByVal bAllowFormattingColumns As Boolean = True, Optional ByVal bAllowFormattingRows As Boolean = True _
                      , Optional ByVal bAllowInsertingColumns As Boolean = True, Optional ByVal bAllowInsertingRows As Boolean = True, Optional ByVal bAllowInsertingHyperlinks As Boolean = True, Optional ByVal bAllowDeletingColumns As Boolean = True, Optional ByVal bAllowDeletingRows As Boolean = True _
                      , Optional ByVal bAllowSorting As Boolean = True, Optional ByVal bAllowFiltering As Boolean = True, Optional ByVal bAllowUsingPivotTables As Boolean = True) As Boolean
        Try
            ProtectSheet = False
            ' Contents and UserInterfaceOnly are always True. Cells are locked against the user,
            ' while UserInterfaceOnly lets macros and this automation keep changing the sheet, and
            ' Excel does not keep that setting when the file is reopened. Every Allow flag
            ' defaults to True, so a call with no arguments blocks content edits but still permits
            ' formatting, inserting, deleting, sorting, filtering and pivot changes, with an empty
            ' password.
            CurrentSheet.Protect(Password:=strPassword, DrawingObjects:=bDrawingObjects, Contents:=True, Scenarios:=bScenarios, UserInterfaceOnly:=True, AllowFormattingCells:=bAllowFormattingCells, AllowFormattingColumns:=bAllowFormattingColumns, AllowFormattingRows:=bAllowFormattingRows, AllowInsertingColumns:=bAllowInsertingColumns, AllowInsertingRows:=bAllowInsertingRows, AllowInsertingHyperlinks:=bAllowInsertingHyperlinks, AllowDeletingColumns:=bAllowDeletingColumns, AllowDeletingRows:=bAllowDeletingRows, AllowSorting:=bAllowSorting, AllowFiltering:=bAllowFiltering, AllowUsingPivotTables:=bAllowUsingPivotTables)
            ProtectSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 現在操作対象としているシートのプロテクトを解除する
    ''' </summary>
    ''' <param name="strPassword">パスワード</param>
    ''' <returns>処理結果</returns>
    Public Function UnprotectSheet(Optional ByVal strPassword As String = "") As Boolean
        Try
            UnprotectSheet = False
            ' The password must match the one given to ProtectSheet. A mismatch makes Unprotect
            ' throw, and False is returned.
            CurrentSheet.Unprotect(Password:=strPassword)
            UnprotectSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function
#End Region

#Region "シート操作 - その他"
    ''' <summary>
    ''' ワークブックを上書き保存する
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function SaveWorkbook() As Boolean
        Try
            SaveWorkbook = False
            ' Writes to the workbook's current file. For a book opened by OpenWorkbook that file
            ' is WorkbookPath, and after SaveAs it is the new name.
            Workbook.Save()
            SaveWorkbook = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 印刷プレビューを表示する
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function PrintPreview() As Boolean
        Try
            PrintPreview = False
            ' Previews only CurrentSheet, not the whole workbook.
            CurrentSheet.PrintPreview()
            PrintPreview = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' 現在のシートの設定で印刷を行う
    ''' </summary>
    ''' <returns>処理結果</returns>
    Public Function PrintSheet(ByVal iCopies As Integer, Optional ByVal iFrom As Integer = 0, Optional ByVal iTo As Integer = 1 _
                       ) As Boolean
        Try
            PrintSheet = False
            ' Trim treats Nothing, an empty string and all spaces in PageRange as unset, which
            ' chooses the shorter PrintOut calls. Arguments go by position: From, To, Copies, an
            ' omitted Preview, and PageRange as the fifth. With the defaults, PrintSheet(2) prints
            ' through page 1 twice.
            If Trim(PageRange) = String.Empty Then
                ' An iFrom of 0 means the first PrintOut argument (From) is left out, so Excel uses
                ' its default for it.
                If iFrom = 0 Then
                    CurrentSheet.PrintOut(, iTo, iCopies)
                Else
                    CurrentSheet.PrintOut(iFrom, iTo, iCopies)
                End If
            Else
                If iFrom = 0 Then
                    CurrentSheet.PrintOut(, iTo, iCopies, , PageRange)
                Else
                    CurrentSheet.PrintOut(iFrom, iTo, iCopies, , PageRange)
                End If
            End If
            PrintSheet = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function

    ''' <summary>
    ''' マクロを実行する
    ''' </summary>
    ''' <param name="strMacroName">実行するマクロ名</param>
    ''' <returns>処理結果</returns>
    Public Function RunMacro(ByVal strMacroName As String) As Boolean
        Try
            RunMacro = False
            ' Application.Run finds the macro by name among the open workbooks and passes it no
            ' arguments. An error raised inside the macro ends up in HandleException.
            ExcelApplication.Run(strMacroName)
            RunMacro = True
        Catch Exc As Exception
            HandleException(Exc)
        End Try
    End Function
#End Region

#Region "メンバ関数"
    ''' <summary>
    ''' 指定されたオブジェクトを破棄する。
    ''' </summary>
    ''' <param name="objTarget">破棄オブジェクト</param>
    Private Sub ReleaseObject(ByRef objTarget As Object)
        Try
            ' ReleaseComObject returns the count that remains on the runtime wrapper, so looping
            ' until it reaches 0 drops every reference this process holds through that wrapper.
            ' Nothing and non-COM values are skipped. Errors are swallowed, and Finally still
            ' clears the caller's variable, which works because the parameter is ByRef and callers
            ' pass the class fields.
            If objTarget IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(objTarget) Then
                While ( _
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(objTarget) > 0 _
                    )
                End While
            End If
        Catch ex As Exception
        Finally
            objTarget = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' メッセージ表示が有効な場合にダイアログボックスを表示する
    ''' </summary>
    ''' <param name="strMessage">メッセージ</param>
    Private Sub DisplayMessage(ByVal strMessage As String, _
        Optional ByVal strCaption As String = "", _
        Optional ByVal eButtons As MessageBoxButtons = MessageBoxButtons.OK, _
        Optional ByVal eIcon As MessageBoxIcon = MessageBoxIcon.None, _
        Optional ByVal eDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1)

        Try
            ' ShowMessages is a plain Boolean field, so it starts as False and no dialogs appear
            ' until a caller turns it on.
            If ShowMessages Then
                MessageBox.Show(strMessage, strCaption, eButtons, eIcon, eDefaultButton)
            End If
        Catch Exc As Exception
            ' Not passed to HandleException, which would call this method again.
        End Try
    End Sub

    ''' <summary>
    ''' 例外を処理して画面上に表示する
    ''' </summary>
    ''' <param name="subEx">例外</param>
    Private Sub HandleException(ByVal subEx As Exception)
        ' The dialog includes the exception text and stack trace. Because it goes through
        ' DisplayMessage, nothing is shown when ShowMessages is False, and the caller sees only
        ' the False or empty result.
        DisplayMessage("Excelアプリケーション操作時にエラーが発生しました。" & vbNewLine _
            & "システム管理者に連絡して下さい。" & vbNewLine _
            & vbNewLine & subEx.Message _
            & vbNewLine & vbNewLine & subEx.StackTrace _
            , スタンドアローンエラーメッセージ, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub
#End Region

#Region "列挙体の定義"
    ''' <summary>セルに設定できる色の列挙体</summary>
    Public Enum ColorIndex
        ''' <summary>
        ''' The numbers are Excel palette indexes used for Interior.ColorIndex. The declaration
        ''' order, not the numeric order, sets the column order in ColorPalette.
        ''' </summary>
        None = 0
        Black = 1
        Brown = 53
        Olive = 52
        DarkGreen = 51
        DarkTeal = 49
        DarkBlue = 11
        Indigo = 55
        Gray80 = 56
        DarkRed = 9
        Orange = 46
        DarkYellow = 12
        Green = 10
        Teal = 14
        Blue = 5
        BlueGray = 47
        Gray50 = 16
        Red = 3
        LightOrange = 45
        Lime = 43
        SeaGreen = 50
        Aqua = 42
        LightBlue = 41
        Purple = 13
        Gray40 = 48
        Pink = 7
        Gold = 44
        Yellow = 6
        BrightGreen = 4
        Cyan = 8
        SkyBlue = 33
        Plum = 54
        Gray25 = 15
        Rose = 38
        Tan = 40
        LightYellow = 36
        LightGreen = 35
        LightTurquoise = 34
        PaleBlue = 37
        Lavender = 39
        White = 2
    End Enum

    ''' <summary>
    ''' The values are Excel's own window state constants.
    ''' </summary>
    Public Enum WindowState
        Maximized = -4137
        Minimized = -4140
        Normal = -4143
    End Enum

    ''' <summary>
    ''' The values are Excel's own alignment constants. Center shares its number with
    ''' VerticalAlignment.Center.
    ''' </summary>
    Public Enum HorizontalAlignment
        Center = -4108
        Left = -4131
        Right = -4152
    End Enum

    Public Enum VerticalAlignment
        Center = -4108
        Bottom = -4107
        Top = -4160
    End Enum
#End Region

End Class
End Namespace
