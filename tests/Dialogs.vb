''' <summary>
''' Test helper: runs a UI action while a timer answers the modal dialogs it opens. Message boxes
''' are recorded and closed; any other dialog goes to the next handler in order.
''' </summary>
Friend Module Dialogs

    Public Const Dsn As String = "lobster"
    Public Const User As String = "lobster"
    Public Const Password As String = "lobster"

    ''' <summary>
    ''' While act runs, a 100 ms WinForms timer keeps ticking on the message loop that a modal
    ''' ShowDialog inside act pumps. Each tick handles every visible modal form not seen before.
    ''' Message boxes are matched by runtime type name, and their text is read from a non-public
    ''' field, recorded and the box closed. Every other dialog goes to the next handler in argument
    ''' order, so handlers must be listed in the order the dialogs open.
    ''' </summary>
    Function Run(ByVal act As Action, ParamArray handlers() As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        ' A dialog that is still closing at the next tick stays in OpenForms, so handled forms are
        ' remembered here.
        Dim seen As New HashSet(Of Form)
        Dim nextHandler As Integer = 0
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Taking a snapshot lets the loop continue while closing a form
                                   ' removes it from OpenForms.
                                   For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                                       If Not f.Visible OrElse Not f.Modal OrElse seen.Contains(f) Then Continue For
                                       seen.Add(f)
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           messages.Add(CStr(Field(f, "msgbox_text")))
                                           f.Close()
                                       Else
                                           handlers(nextHandler)(f)
                                           nextHandler += 1
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            act()
        Finally
            ' The timer is stopped in Finally so that an exception from act cannot leave it
            ' answering the dialogs of later tests.
            timer.Stop()
            timer.Dispose()
        End Try
        ' Texts come in the order the boxes appeared, and an empty list means no message box was
        ' shown.
        Return messages
    End Function

    ''' <summary>Answers a file dialog with the given path.</summary>
    Function ChooseFile(ByVal dialog As FileDialog, ByVal path As String) As Action(Of Form)
        ' The fields are read from the dialog given here, not from the form the timer passes in,
        ' and the click ends the dialog as if the user had picked the path.
        Return Sub(f)
                   CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = path
                   CType(Field(dialog, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Climbs BaseType until some type declares the field, because GetField with these flags does
    ''' not return private fields of base classes; a name that no type declares runs out of base
    ''' types and throws.
    ''' </summary>
    Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim t As Type = target.GetType()
        While t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public) Is Nothing
            t = t.BaseType
        End While
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(target)
    End Function

    ''' <summary>
    ''' Unlike Field, this looks only at the runtime type, so the field must be declared on that
    ''' class itself.
    ''' </summary>
    Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    ''' <summary>
    ''' The method must be declared on the runtime type, and args must match its parameters.
    ''' </summary>
    Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>The main form as the program shows it, filled with the local test DSN.</summary>
    Function ShowEvidenceForm() As EvidenceForm
        Dim frm As New EvidenceForm
        ' The boxes are filled after Show, so they hold these values once the form's Load has run.
        frm.Show()
        frm.UserBox.Text = User
        frm.PasswordBox.Text = Password
        frm.OdbcBox.Text = Dsn
        Return frm
    End Function

    Function Connected() As EvidenceForm
        Dim frm As EvidenceForm = ShowEvidenceForm()
        ' Clicking New with the test settings must show no message box, which is what marks the
        ' connection as open.
        Assert.Empty(Run(Sub() frm.NewButton.PerformClick()))
        Return frm
    End Function

    ''' <summary>Runs SQL on the test database through the program's own OdbcDatabase.</summary>
    Sub Sql(ByVal ParamArray statements() As String)
        ' Uses its own connection, apart from any form's, and asserts each statement so a failed
        ' setup step stops the test with the driver's message.
        Dim db As New OdbcDatabase With {.UserId = User, .Password = Password, .DataSourceName = Dsn}
        Dim msg As String = ""
        Assert.True(db.Open(False, msg), msg)
        For Each s As String In statements
            Assert.True(db.ExecuteNonQuery(s, 0, msg), msg)
        Next
        db.Close()
    End Sub

    Sub AddRow(ByVal frm As EvidenceForm, ByVal check As Boolean, ByVal name As String, ByVal sqlText As String)
        ' Rows.Add returns the new row's index, and cells are reached by column name, so column
        ' order does not matter.
        Dim i As Integer = frm.TableGrid.Rows.Add()
        frm.TableGrid.Item(frm.CheckColumn.Name, i).Value = check
        frm.TableGrid.Item(frm.TableNameColumn.Name, i).Value = name
        frm.TableGrid.Item(frm.WhereColumn.Name, i).Value = sqlText
    End Sub

    ''' <summary>
    ''' エビデンス取得 from behind the licence check, which no key passes on this machine: the steps
    ''' StartEvidenceButton_Click takes after CheckLicenseFile.
    ''' </summary>
    Sub Capture(ByVal frm As EvidenceForm)
        Dim count As Integer = CInt(Field(frm, "gCount")) + 1
        ' Rows.Count includes the grid's empty new row, so the last data row is Count - 2; with
        ' one added row, last is 0.
        Dim last As Integer = frm.TableGrid.Rows.Count - 2
        Dim grids() As DataGridView = Field(frm, "cDgv")
        Dim counts() As Integer = Field(frm, "gCntArry")
        ReDim Preserve grids(last)
        ReDim Preserve counts(last)
        For i As Integer = 0 To last
            ' The first run gives every row a fresh grid, while later runs only fill empty slots,
            ' so each grid keeps the rows of earlier runs.
            If count = 1 OrElse grids(i) Is Nothing Then grids(i) = New DataGridView
        Next
        ' The arrays are written back because ReDim Preserve creates new arrays that the form's
        ' fields would not otherwise refer to.
        SetField(frm, "gCount", count)
        SetField(frm, "cDgv", grids)
        SetField(frm, "gCntArry", counts)
        For i As Integer = 0 To last
            ' This comparison is late-bound, so a tick cell left as Nothing is not True and its
            ' row is skipped.
            If frm.TableGrid.Item(frm.CheckColumn.Name, i).Value = True Then Invoke(frm, "GetTableData", i)
        Next
    End Sub

    ''' <summary>エビデンス終了 from behind the licence check: the steps EndEvidenceButton_Click takes after it.</summary>
    Sub Export(ByVal frm As EvidenceForm)
        Invoke(frm, "InitializeExcel")
        For i As Integer = 0 To frm.TableGrid.Rows.Count - 2
            If frm.TableGrid.Item(frm.CheckColumn.Name, i).Value = True Then
                Invoke(frm, "WriteSheetData", frm.TableGrid.Item(frm.TableNameColumn.Name, i).Value, frm.TableGrid.Item(frm.WhereColumn.Name, i).Value)
            End If
        Next
        CType(Field(frm, "cExcel"), ExcelSession).SetExcelVisible(True)
    End Sub
End Module
