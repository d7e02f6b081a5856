''' <summary>
''' Drives EvidenceForm the way a user would, pressing its buttons with PerformClick inside Run so
''' that message boxes are collected and file or editor dialogs are answered. Each test then checks
''' the form's controls, grid cells or non-public fields. Tests that need data first build their
''' tables with Sql and start from Connected. Capture and Export reach the capture and export steps
''' without the licence check, and every test closes the forms it opened.
''' </summary>
Public Class EvidenceFormTests

    <Fact>
    Public Sub NewConnectsWithGoodSettingsAndShowsTheDriverMessageOnAWrongPassword()
        Dim frm As EvidenceForm = ShowEvidenceForm()
        frm.PasswordBox.Text = "wrong"
        ' A wrong password gives exactly one message box, and its text must contain the driver's
        ' error.
        Assert.Contains("Access denied", Run(Sub() frm.NewButton.PerformClick()).Single())
        Assert.False(frm.EvidenceGroup.Enabled)

        frm.PasswordBox.Text = Password
        Assert.Empty(Run(Sub() frm.NewButton.PerformClick()))
        ' After a good connection the evidence group is enabled, but Preview is not.
        Assert.True(frm.EvidenceGroup.Enabled)
        Assert.False(frm.PreviewButton.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SaveThenOpenCarriesSettingsAndRowsBackAndConnects()
        ' A unique temp name keeps repeated or parallel runs from sharing a settings file.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".lob")
        Dim frm As EvidenceForm = ShowEvidenceForm()
        frm.AutoCheckBox.Checked = False
        Dim keys() As TextBox = {frm.Key1Box, frm.Key2Box, frm.Key3Box, frm.Key4Box, frm.Key5Box, frm.Key6Box}
        For i As Integer = 0 To 5
            keys(i).Text = "k" & (i + 1)
        Next
        AddRow(frm, True, "顧客", "select *" & vbCrLf & "from customer")
        ' T2's 対象 cell is left as a typed row leaves it (Nothing).
        Dim typed As Integer = frm.TableGrid.Rows.Add()
        frm.TableGrid.Item(frm.TableNameColumn.Name, typed).Value = "T2"
        frm.TableGrid.Item(frm.WhereColumn.Name, typed).Value = "select 1"
        AddRow(frm, False, "T3", "select 3")
        ' Save first opens the file dialog, which ChooseFile answers, and then shows one
        ' confirming message box.
        Assert.Equal({"保存しました"}, Run(Sub() frm.SaveButton.PerformClick(), ChooseFile(frm.SaveDialog, path)))
        ' The file's second line must not hold the password exactly as it was typed.
        Assert.NotEqual(Password, IO.File.ReadAllLines(path)(1))
        frm.Close()

        Dim opened As New EvidenceForm
        opened.Show()
        Assert.Empty(Run(Sub() opened.OpenButton.PerformClick(), ChooseFile(opened.OpenDialog, path)))
        IO.File.Delete(path)
        Assert.Equal({User, Password, Dsn}, {opened.UserBox.Text, opened.PasswordBox.Text, opened.OdbcBox.Text})
        Assert.False(opened.AutoCheckBox.Checked)
        Assert.Equal({"k1", "k2", "k3", "k4", "k5", "k6"}, {opened.Key1Box.Text, opened.Key2Box.Text, opened.Key3Box.Text, opened.Key4Box.Text, opened.Key5Box.Text, opened.Key6Box.Text})
        Dim grid As DataGridView = opened.TableGrid
        ' Three data rows plus the grid's empty new row.
        Assert.Equal(4, grid.Rows.Count)
        ' T2's tick, never set before saving, comes back as False rather than Nothing.
        Assert.Equal({True, False, False}, {grid.Item(0, 0).Value, grid.Item(0, 1).Value, grid.Item(0, 2).Value})
        Assert.Equal({"顧客", "T2", "T3"}, {grid.Item(1, 0).Value, grid.Item(1, 1).Value, grid.Item(1, 2).Value})
        ' The CRLF inside the first SQL survives the save and open cycle.
        Assert.Equal({"select *" & vbCrLf & "from customer", "select 1", "select 3"}, {grid.Item(2, 0).Value, grid.Item(2, 1).Value, grid.Item(2, 2).Value})
        ' Opening the file also connects, so the evidence group is enabled without pressing New.
        Assert.True(opened.EvidenceGroup.Enabled)
        opened.Close()
    End Sub

    <Fact>
    Public Sub ZoomOkWritesTheSqlBackAndCancelKeepsIt()
        Dim frm As EvidenceForm = ShowEvidenceForm()
        AddRow(frm, True, "T1", "select 1")
        ' OnCellClick is protected, so it is invoked by reflection to click row 0's button cell,
        ' which opens the editor modally.
        Dim zoom As Action = Sub() GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(frm.TableGrid, {New DataGridViewCellEventArgs(frm.WhereButtonColumn.Index, 0)})
        Dim shown As String = Nothing

        Run(zoom, Sub(f)
                      Dim editor As WhereEditorForm = f
                      shown = editor.SqlBox.Text
                      editor.SqlBox.Text = "select 2" & vbCrLf & "from dual"
                      editor.OkButton.PerformClick()
                  End Sub)
        ' The editor opened with the cell's current SQL.
        Assert.Equal("select 1", shown)
        Assert.Equal("select 2" & vbCrLf & "from dual", frm.TableGrid.Item(frm.WhereColumn.Name, 0).Value)

        Run(zoom, Sub(f)
                      Dim editor As WhereEditorForm = f
                      editor.SqlBox.Text = "select 3"
                      editor.CancelDialogButton.PerformClick()
                  End Sub)
        ' Cancel leaves the cell as the last OK wrote it, even though the editor's text changed.
        Assert.Equal("select 2" & vbCrLf & "from dual", frm.TableGrid.Item(frm.WhereColumn.Name, 0).Value)
        frm.Close()
    End Sub

    <Fact>
    Public Sub StartEvidenceRefusesRowsThatCannotBeCaptured()
        Dim frm As EvidenceForm = Connected()
        ' Each refusal shows exactly one message, and the checks run in order: any ticked row,
        ' then sheet name, then SQL, then duplicate names.
        Dim start As Func(Of List(Of String)) = Function() Run(Sub() frm.StartEvidenceButton.PerformClick())
        AddRow(frm, False, "T1", "select 1")
        Assert.Equal({"調査対象の項目にチェックを入れて下さい"}, start())

        ' A name of only a space counts as missing, and the message gives the row number counting
        ' from one.
        AddRow(frm, True, " ", "select 1")
        Assert.Equal({"2行目のシート名を入力して下さい"}, start())

        frm.TableGrid.Item(frm.TableNameColumn.Name, 1).Value = "T2"
        frm.TableGrid.Item(frm.WhereColumn.Name, 1).Value = ""
        Assert.Equal({"2行目のSQL文を入力して下さい"}, start())

        frm.TableGrid.Item(frm.WhereColumn.Name, 1).Value = "select 2"
        ' "T1 " clashes with "T1", so a trailing space does not make a sheet name distinct.
        frm.TableGrid.Item(frm.TableNameColumn.Name, 1).Value = "T1 "
        Assert.Equal({"1行目と2行目のシート名が重複しています" & vbCrLf & "同一シート名は指定できません"}, start())
        ' gCount still at 0 shows that no refused click started a run.
        Assert.Equal(0, Field(frm, "gCount"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub TwoCapturesKeepBothRunsAndMarkTheChangedValue()
        Sql("DROP TABLE IF EXISTS ev_capture", "CREATE TABLE ev_capture (id INT, name VARCHAR(20))",
            "INSERT INTO ev_capture VALUES (1, 'a'), (2, 'b'), (3, 'c')")
        Dim frm As EvidenceForm = Connected()
        frm.Key1Box.Text = "2"
        ' %1% takes Key1Box's text, so the query becomes id >= 2 and returns ids 2 and 3.
        AddRow(frm, True, "T1", "select id, name from ev_capture where id >= %1% order by id")
        Capture(frm)
        Sql("UPDATE ev_capture SET name = '変更' WHERE id = 3")
        Capture(frm)

        Dim grid As DataGridView = CType(Field(frm, "cDgv"), DataGridView())(0)
        ' Run 1 uses rows 0 to 3: a label, the field names, then two data rows. Run 2's label
        ' follows at row 5, so its data rows are 7 and 8.
        Assert.StartsWith("1回目 ", grid.Item(0, 0).Value)
        Assert.Equal({"id", "name", "2", "b", "3", "c"}, {grid.Item(0, 1).Value, grid.Item(1, 1).Value, grid.Item(0, 2).Value, grid.Item(1, 2).Value, grid.Item(0, 3).Value, grid.Item(1, 3).Value})
        Assert.StartsWith("2回目 ", grid.Item(0, 5).Value)
        Assert.Equal({"b", "変更"}, {grid.Item(1, 7).Value, grid.Item(1, 8).Value})
        ' Only the cell whose value differs from the run before is tagged "*", while the others
        ' carry an empty tag.
        Assert.Equal({"", "", "", "*"}, {grid.Item(0, 7).Tag, grid.Item(1, 7).Tag, grid.Item(0, 8).Tag, grid.Item(1, 8).Tag})

        ' 開く of a settings file starts the session's runs and workbook anew.
        Export(frm)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".lob")
        Run(Sub() frm.SaveButton.PerformClick(), ChooseFile(frm.SaveDialog, path))
        Assert.Empty(Run(Sub() frm.OpenButton.PerformClick(), ChooseFile(frm.OpenDialog, path)))
        IO.File.Delete(path)
        ' After Open the Excel flag is cleared, and the next Capture counts as run 1 again.
        Assert.False(Field(frm, "blExcel"))
        Capture(frm)
        Assert.Equal(1, Field(frm, "gCount"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PreviewShowsTheCsvWrittenFromTheHiddenGrid()
        Sql("DROP TABLE IF EXISTS ev_preview", "CREATE TABLE ev_preview (id INT, name VARCHAR(20))",
            "INSERT INTO ev_preview VALUES (1, '山田'), (2, NULL), (3, 'x,y\nz')")
        Dim frm As EvidenceForm = Connected()
        AddRow(frm, True, "顧客", "select id, name from ev_preview order by id")
        Capture(frm)
        ' The file is named after the sheet, and the preview tab takes that name.
        Dim path As String = Field(frm, "gPath") & "顧客"
        Assert.True(frm.ExportGridToCsv(CType(Field(frm, "cDgv"), DataGridView())(0), path))

        Dim preview As New PreviewForm With {.StrFile = {path}}
        preview.Show()
        ' The file is deleted right after Show, so the preview must read it while it is being
        ' shown.
        IO.File.Delete(path)
        Dim tab As TabPage = preview.SheetTabs.TabPages.Cast(Of TabPage).Single()
        Assert.Equal("顧客", tab.Text)
        Dim grid As DataGridView = tab.Controls(0)
        Assert.StartsWith("1回目 ", grid.Item(0, 0).Value)
        ' NULL comes back as an empty string.
        Assert.Equal({"id", "name", "1", "山田", "2", ""}, {grid.Item(0, 1).Value, grid.Item(1, 1).Value, grid.Item(0, 2).Value, grid.Item(1, 2).Value, grid.Item(0, 3).Value, grid.Item(1, 3).Value})
        Assert.Equal({"3", "x,y" & vbLf & "z"}, {grid.Item(0, 4).Value, grid.Item(1, 4).Value})
        preview.Close()
        frm.Close()
    End Sub

    <Fact>
    Public Sub LicenseFormRefusesAWrongKeyAndWritesNoLicenceFile()
        Dim licenceFile As String = Application.StartupPath & "\ULicense"
        Dim frm As New LicenseForm With {.LicenseText = "12345"}
        frm.Show()
        Assert.Equal("12345", frm.LicenseBox.Text)
        Assert.Contains("ライセンスキーが正しくありません", Run(Sub() frm.RegisterButton.PerformClick()))
        Assert.True(frm.Visible)
        ' The refused key leaves the form open and writes nothing at the licence path.
        Assert.False(IO.File.Exists(licenceFile))
        ' Closing it without a key would end the test run, as it ends the program.
        frm.Hide()
    End Sub
End Class
