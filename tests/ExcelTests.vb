''' <summary>
''' Checks the workbook that Export builds and, separately, ExcelSession's own methods. ExcelTests
''' exports twice around a database change and reads sheets, cells and ColorIndex through late-bound
''' calls on the Workbook. Each ExcelSessionTests test starts a session with StartExcel, works on
''' sheets selected by name or by one-based index, and disposes the session at the end. The colour 6
''' that ExcelSession.ColorIndex.Yellow sets is the value checked for the changed cell.
''' </summary>
Public Class ExcelTests

    <Fact>
    Public Sub TwoExportsGiveOneSheetPerTickedRowAndMarkTheChangedCellYellow()
        Sql("DROP TABLE IF EXISTS ev_export", "CREATE TABLE ev_export (id INT, name VARCHAR(20))",
            "INSERT INTO ev_export VALUES (1, 'a'), (2, 'b')")
        Dim frm As EvidenceForm = Connected()
        AddRow(frm, True, "E1", "select id, name from ev_export order by id")
        AddRow(frm, False, "E2", "select 1")
        AddRow(frm, True, "E3", "select count(*) from ev_export")
        Export(frm)
        Sql("UPDATE ev_export SET name = '変更' WHERE id = 2")
        Export(frm)

        Dim book As Object = CType(Field(frm, "cExcel"), ExcelSession).Workbook
        ' Only ticked rows get a sheet, in grid order, and the workbook ends with exactly these
        ' two sheets.
        Assert.Equal(2, book.Worksheets.Count)
        Assert.Equal({"E1", "E3"}, {book.Worksheets.Item(1).Name, book.Worksheets.Item(2).Name})
        Dim sheet As Object = book.Worksheets.Item("E1")
        ' First export: header on row 1, field names on row 2, data from row 3; the second one
        ' starts on row 6 with its data from row 8.
        Assert.Equal({"連番", "id", "name"}, {sheet.Cells(2, 2).Value, sheet.Cells(2, 3).Value, sheet.Cells(2, 4).Value})
        ' Column B holds the row numbers 1 and 2, and the query's columns start at C.
        Assert.Equal({"1", "2", "a", "b"}, {sheet.Cells(3, 2).Value, sheet.Cells(4, 2).Value, sheet.Cells(3, 4).Value, sheet.Cells(4, 4).Value})
        ' The field-name row is coloured 15 in both exports.
        Assert.Equal(15, sheet.Range("B2:D2").Interior.ColorIndex)
        Assert.Equal(15, sheet.Cells(7, 4).Interior.ColorIndex)
        Assert.Equal({"1", "2", "変更"}, {sheet.Cells(8, 2).Value, sheet.Cells(9, 2).Value, sheet.Cells(9, 4).Value})
        ' Only the value that changed between the exports turns yellow, while unchanged cells in
        ' either export keep ColorIndex 0.
        Assert.Equal(6, sheet.Cells(9, 4).Interior.ColorIndex)
        Assert.Equal({0, 0, 0}, {sheet.Cells(8, 4).Interior.ColorIndex, sheet.Cells(9, 3).Interior.ColorIndex, sheet.Cells(4, 4).Interior.ColorIndex})
        ' The count query reads 2, the number of rows in ev_export.
        Assert.Equal("2", book.Worksheets.Item("E3").Cells(7, 3).Value)
        frm.Close()
    End Sub
End Class

''' <summary>
''' Works on a live Excel workbook through ExcelSession, checking the True or False each method
''' returns along with the resulting sheet and cell state.
''' </summary>
Public Class ExcelSessionTests

    <Fact>
    Public Sub OpenWorkbookRefusesAMissingFileAndReopensASavedBook()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls")
        Dim xl As New ExcelSession With {.WorkbookFilePath = path}
        ' A missing file makes OpenWorkbook return False rather than throw.
        Assert.False(xl.OpenWorkbook())

        Assert.True(xl.StartExcel())
        Assert.True(xl.RenameSheet("Sheet2", "明細"))
        ' Row comes before column, so (3, 2) is B3.
        Assert.True(xl.SetCellValue(3, 2, "値" & vbCrLf & "二行"))
        Assert.True(xl.SetRangeInteriorColor("B3", ExcelSession.ColorIndex.Yellow))
        Assert.True(xl.SaveAs(path))
        Assert.True(xl.SaveAndClose())
        xl.Dispose()

        Dim reopened As New ExcelSession With {.WorkbookFilePath = path}
        Assert.True(reopened.OpenWorkbook())
        IO.File.Delete(path)
        ' The new workbook's three sheets are all still there after saving.
        Assert.Equal(3, reopened.GetSheetCount())
        Assert.True(reopened.SelectSheet("明細"))
        Assert.Equal("値" & vbCrLf & "二行", reopened.GetRangeText("B3"))
        Assert.Equal(6, reopened.CurrentSheet.Range("B3").Interior.ColorIndex)
        ' An empty cell reads as an empty string.
        Assert.Equal("", reopened.GetCellText(4, 2))
        reopened.Dispose()
    End Sub

    <Fact>
    Public Sub SheetsAreAddedRenamedSelectedAndDeletedByNameAndByIndex()
        Dim xl As New ExcelSession
        xl.StartExcel()
        Assert.True(xl.SelectSheet(2))
        Assert.True(xl.AddSheet("追加"))
        ' Three default sheets plus the added one.
        Assert.Equal(4, xl.GetSheetCount())
        Assert.True(xl.SelectSheet(1))
        ' The added sheet sits at index 1 even though sheet 2 was selected before adding it.
        Assert.Equal("追加", xl.CurrentSheet.Name)
        Assert.True(xl.RenameSheet("Sheet2", "二"))
        Assert.True(xl.SelectSheet("二"))
        ' After the rename the old name no longer matches, and an out-of-range index or an unknown
        ' name returns False.
        Assert.False(xl.SelectSheet("Sheet2"))
        Assert.False(xl.SelectSheet(9))
        Assert.False(xl.RenameSheet("Sheet9", "九"))

        Assert.True(xl.DeleteSheet("二"))
        Assert.True(xl.DeleteSheet(1))
        ' 4 minus "二" and index 1 ("追加") leaves Sheet1 and Sheet3.
        Assert.Equal(2, xl.GetSheetCount())
        Assert.True(xl.SelectSheet("Sheet1"))
        Assert.False(xl.SelectSheet("追加"))
        xl.DeleteSheet("Sheet1")
        xl.DeleteSheet("Sheet3")
        ' The two results are not asserted; one sheet stays, since an Excel workbook always keeps
        ' at least one.
        Assert.Equal(1, xl.GetSheetCount())
        xl.Dispose()
    End Sub

    <Fact>
    Public Sub ProtectedSheetUnprotectsOnlyWithTheRightPassword()
        Dim xl As New ExcelSession
        xl.StartExcel()
        xl.SelectSheet(1)
        Assert.True(xl.ProtectSheet("pw"))
        Assert.False(xl.UnprotectSheet("wrong"))
        Assert.True(xl.UnprotectSheet("pw"))
        xl.Dispose()
    End Sub

    <Fact>
    Public Sub CellMethodsTakeTheRowBeforeTheColumn()
        Dim xl As New ExcelSession
        xl.StartExcel()
        xl.SelectSheet(1)
        ' Named arguments place column 2 and row 5 explicitly, and the result must land at B5.
        Assert.True(xl.SetCellValue(iColumn:=2, iRow:=5, strValue:="値"))
        Assert.Equal("値", xl.GetRangeText("B5"))
        xl.SetRangeValue("C4", "x")
        Assert.Equal("x", xl.GetCellText(iColumn:=3, iRow:=4))
        Assert.True(xl.SetFontRange(iColumn:=2, iRow:=5, strFontName:="ＭＳ Ｐゴシック", nFontSize:=11, bBold:=True))
        Assert.True(xl.CurrentSheet.Range("B5").Font.Bold)
        Assert.True(xl.SetCellNumberFormat(iColumn:=2, iRow:=5, strFormat:="0.00"))
        ' NumberFormatLocal returns the format exactly as given.
        Assert.Equal("0.00", xl.CurrentSheet.Range("B5").NumberFormatLocal)
        Assert.True(xl.SetCellInteriorColor(iColumn:=2, iRow:=5, eColor:=ExcelSession.ColorIndex.Yellow))
        Assert.Equal(6, xl.CurrentSheet.Range("B5").Interior.ColorIndex)
        xl.Dispose()
    End Sub

    <Fact>
    Public Sub PrintSheetPrintsTheGivenNumberOfCopies()
        Dim xl As New ExcelSession
        xl.StartExcel()
        xl.SelectSheet(1)
        Dim printed As New IO.StringWriter
        Dim standardOutput As IO.TextWriter = Console.Out
        ' PrintSheet's output is caught on Console, and each copy writes the sheet name once.
        Console.SetOut(printed)
        Try
            Assert.True(xl.PrintSheet(2, 1, 1))
        Finally
            ' Console output is restored in Finally so that later tests still write to standard
            ' output.
            Console.SetOut(standardOutput)
        End Try
        ' Two copies give three pieces when split on "[Sheet1]", so Length - 1 is 2.
        Assert.Equal(2, Split(printed.ToString(), "[Sheet1]").Length - 1)
        xl.Dispose()
    End Sub

    <Fact>
    Public Sub GetCellAddressClampsZeroAndNegativeRowAndColumnToOne()
        Dim xl As New ExcelSession
        xl.StartExcel()
        xl.SelectSheet(1)
        Assert.Equal("B3", xl.GetCellAddress(3, 2))
        ' Values below 1 are raised to 1: (0, -4) gives A1, (5, 0) gives A5 and (-1, 3) gives C1.
        Assert.Equal("A1", xl.GetCellAddress(0, -4))
        Assert.Equal("A5", xl.GetCellAddress(5, 0))
        Assert.Equal("C1", xl.GetCellAddress(-1, 3))
        xl.Dispose()
    End Sub
End Class
