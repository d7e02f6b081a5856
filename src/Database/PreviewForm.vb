Imports System.Text

Namespace Database
''' <summary>
''' Shows the CSV files written by EvidenceForm.ExportGridToCsv, one tab per file named after it.
''' The first record of a file holds the column headers and each later record one grid row; a
''' quoted value may hold commas and line breaks.
''' </summary>
Public Class PreviewForm

    ''' <summary>
    ''' Full paths of the CSV files to show, set before the form loads. If it is Nothing, the form
    ''' opens with no tabs.
    ''' </summary>
    Public StrFile() As String

    Private Sub PreviewForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strValue() As String
        Dim dgvSheet As DataGridView
        Dim tabSheet As TabPage

        If StrFile Is Nothing Then Exit Sub

        ' Each path gets its own tab and read-only grid, titled with the text after the last
        ' backslash: C:\out\Sheet1.csv gives a tab named Sheet1.csv.
        For Each strPath As String In StrFile
            '------------------------------------------------------------------------------------
            ' シート名のタブ作成
            '------------------------------------------------------------------------------------
            tabSheet = New TabPage(Mid(strPath, InStrRev(strPath, "\") + 1))
            dgvSheet = New DataGridView
            dgvSheet.Dock = DockStyle.Fill
            dgvSheet.AllowUserToAddRows = False
            dgvSheet.ReadOnly = True
            tabSheet.Controls.Add(dgvSheet)
            SheetTabs.TabPages.Add(tabSheet)

            '------------------------------------------------------------------------------------
            ' CSV読込(1行目はヘッダー)
            '------------------------------------------------------------------------------------
            Using csvReader As New FileIO.TextFieldParser(strPath, Encoding.GetEncoding("Shift-Jis"))
                csvReader.SetDelimiters(",")
                csvReader.HasFieldsEnclosedInQuotes = True
                ' Spaces around values are kept exactly as written in the file.
                csvReader.TrimWhiteSpace = False
                Dim intRow As Integer = 0
                While Not csvReader.EndOfData
                    strValue = csvReader.ReadFields()
                    ' Records may differ in length, so columns are added until the widest record
                    ' so far fits. Each new column is named by its index, and a header record
                    ' shorter than later rows leaves the extra columns with empty header text.
                    While dgvSheet.ColumnCount < strValue.Length
                        dgvSheet.Columns.Add(CStr(dgvSheet.ColumnCount), "")
                    End While
                    ' Only the first record sets header texts. Each later record is added as a
                    ' row, and a record shorter than the column count leaves its trailing cells
                    ' empty.
                    If intRow = 0 Then
                        For intCol As Integer = 0 To UBound(strValue)
                            dgvSheet.Columns(intCol).HeaderText = strValue(intCol)
                        Next
                    Else
                        dgvSheet.Rows.Add(strValue)
                    End If
                    intRow = intRow + 1
                End While
            End Using
        Next

    End Sub
End Class

End Namespace
