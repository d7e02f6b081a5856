' A stand-in for Microsoft Excel, which cannot be had on this machine; it is not Excel. It serves
' CreateObject("Excel.Application") for App.Database.ExcelSession and has only the members that
' ExcelSession calls. Books live in memory; Save and SaveAs write them in a plain text form of this
' stand-in's own, which Workbooks.Open reads back. Where Excel would show something to a person
' (Visible set True, PrintOut once per copy, PrintPreview) the sheets are written to standard output.

''' <summary>The application object that CreateObject("Excel.Application") creates.</summary>
<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class Application
    ''' <summary>
    ''' This has no effect in this stub, whereas in Excel it controls whether each open book gets
    ''' its own taskbar button.
    ''' </summary>
    Public ShowWindowsInTaskbar As Boolean = True
    Public DisplayAlerts As Boolean = True
    Public ReadOnly Workbooks As Workbooks
    ''' <summary>The range last selected with Range.Select.</summary>
    Public Selection As Range
    Private blVisible As Boolean

    Public Sub New()
        Workbooks = New Workbooks(Me)
    End Sub

    ''' <summary>Setting it True shows every open book: its sheets go to standard output.</summary>
    Public Property Visible As Boolean
        Get
            Return blVisible
        End Get
        Set(ByVal value As Boolean)
            blVisible = value
            If value Then
                For Each book As Workbook In Workbooks.Books
                    For Each sheet As Worksheet In book.Worksheets.List
                        sheet.Print()
                    Next
                Next
            End If
        End Set
    End Property

    Public Sub Run(ByVal Macro As String)
        ' Only writes the macro name to standard output, whereas Excel would run the named macro.
        Console.WriteLine("Run " & Macro)
    End Sub

    Public Sub Quit()
        ' Only drops the open books, without saving or prompting. Excel closes the whole
        ' application and, with DisplayAlerts on, asks about unsaved changes.
        Workbooks.Books.Clear()
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly App As Application
    Friend ReadOnly Books As New List(Of Workbook)

    Friend Sub New(ByVal app As Application)
        Me.App = app
    End Sub

    ''' <summary>A new book with Sheet1, Sheet2 and Sheet3, Sheet1 active.</summary>
    Public Function Add() As Workbook
        Dim book As New Workbook(App)
        For i As Integer = 1 To 3
            book.Worksheets.List.Add(New Worksheet(book, "Sheet" & i))
        Next
        book.SheetNumber = 3
        book.Worksheets.Active = book.Worksheets.List(0)
        Books.Add(book)
        Return book
    End Function

    ''' <summary>Reads a book written by Save or SaveAs. The stand-in's books carry no open password.</summary>
    Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing,
                         Optional ByVal Format As Object = Nothing, Optional ByVal Password As Object = Nothing) As Workbook
        ' UpdateLinks, ReadOnly, Format and Password are ignored here, and Filename must be a file
        ' in this stub's own text form. Excel applies those arguments and opens real workbook
        ' files.
        Dim book As New Workbook(App) With {.Path = Filename}
        Dim sheet As Worksheet = Nothing
        For Each line As String In IO.File.ReadAllLines(Filename)
            Dim f() As String = line.Split(ControlChars.Tab).Select(AddressOf Unescape).ToArray()
            Select Case f(0)
                Case "sheet"
                    sheet = New Worksheet(book, f(1)) With {.ProtectPassword = f(2), .IsProtected = f(3) = "1"}
                    book.Worksheets.List.Add(sheet)
                Case "merge"
                    sheet.Merges.Add(f(1))
                Case "shape"
                    sheet.Shapes.List.Add(New Shape(sheet.Shapes) With {.Name = f(1), .Type = CInt(f(2)), .Visible = f(3) = "1"})
                    sheet.Shapes.List.Last().Line.Visible = f(4) = "1"
                Case "cell"
                    Dim c As Cell = sheet.GetCell(CInt(f(1)), CInt(f(2)))
                    For i As Integer = 3 To f.Length - 1
                        Dim name As String = f(i).Substring(0, f(i).IndexOf("="))
                        Dim member As Reflection.FieldInfo = GetType(Cell).GetField(name)
                        member.SetValue(c, Convert.ChangeType(f(i).Substring(name.Length + 1), member.FieldType, Globalization.CultureInfo.InvariantCulture))
                    Next
            End Select
        Next
        book.SheetNumber = book.Worksheets.List.Count
        book.Worksheets.Active = book.Worksheets.List(0)
        Books.Add(book)
        Return book
    End Function

    Friend Shared Function Escape(ByVal text As String) As String
        Return If(text, "").Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Friend Shared Function Unescape(ByVal text As String) As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer = 0
        While i < text.Length
            If text(i) = "\"c AndAlso i + 1 < text.Length Then
                i += 1
                sb.Append(If(text(i) = "t"c, vbTab, If(text(i) = "r"c, vbCr, If(text(i) = "n"c, vbLf, text(i).ToString()))))
            Else
                sb.Append(text(i))
            End If
            i += 1
        End While
        Return sb.ToString()
    End Function
End Class

Public Class Workbook
    Friend ReadOnly App As Application
    Public ReadOnly Worksheets As Worksheets
    Public Saved As Boolean = True
    Friend Path As String
    ''' <summary>Number of the last SheetN name given.</summary>
    Friend SheetNumber As Integer

    Friend Sub New(ByVal app As Application)
        Me.App = app
        Worksheets = New Worksheets(Me)
    End Sub

    Public Sub Save()
        ' Excel saves a never-saved book under its default name, whereas this stub throws instead.
        If String.IsNullOrEmpty(Path) Then Throw New InvalidOperationException("The book has no file name yet; use SaveAs.")
        Dim lines As New List(Of String)
        For Each sheet As Worksheet In Worksheets.List
            lines.Add(Join({"sheet", sheet.Name, sheet.ProtectPassword, If(sheet.IsProtected, "1", "0")}))
            lines.AddRange(sheet.Merges.Select(Function(m) Join({"merge", m})))
            lines.AddRange(sheet.Shapes.List.Select(Function(s) Join({"shape", s.Name, CStr(s.Type), If(s.Visible, "1", "0"), If(s.Line.Visible, "1", "0")})))
            Dim blank As New Cell
            For Each pair As KeyValuePair(Of Tuple(Of Integer, Integer), Cell) In sheet.Grid
                Dim fields As New List(Of String) From {"cell", CStr(pair.Key.Item1), CStr(pair.Key.Item2)}
                For Each member As Reflection.FieldInfo In GetType(Cell).GetFields()
                    Dim value As Object = member.GetValue(pair.Value)
                    If value IsNot Nothing AndAlso Not value.Equals(member.GetValue(blank)) Then
                        fields.Add(member.Name & "=" & Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                    End If
                Next
                lines.Add(Join(fields.ToArray()))
            Next
        Next
        IO.File.WriteAllLines(Path, lines)
        Saved = True
    End Sub

    Private Shared Function Join(ByVal fields() As String) As String
        Return String.Join(vbTab, fields.Select(AddressOf Workbooks.Escape))
    End Function

    ''' <summary>With DisplayAlerts off, as ExcelSession sets it, an existing file is overwritten.</summary>
    Public Sub SaveAs(ByVal Filename As String)
        ' With DisplayAlerts on, Excel asks whether to replace an existing file, whereas this stub
        ' throws an IOException instead.
        If IO.File.Exists(Filename) AndAlso App.DisplayAlerts Then Throw New IO.IOException("The file already exists: " & Filename)
        Path = Filename
        Save()
    End Sub

    ''' <summary>As in Excel, a book that is already closed cannot be closed again.</summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        If Not App.Workbooks.Books.Contains(Me) Then Throw New InvalidOperationException("The workbook is already closed.")
        ' An omitted SaveChanges closes the book without saving here, whereas Excel would ask the
        ' user whether to save a changed book.
        If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
        App.Workbooks.Books.Remove(Me)
    End Sub
End Class

Public Class Worksheets
    Friend ReadOnly Book As Workbook
    Friend ReadOnly List As New List(Of Worksheet)
    Friend Active As Worksheet

    Friend Sub New(ByVal book As Workbook)
        Me.Book = book
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>A sheet by name or by 1-based index; a missing one fails.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then
                Dim sheet As Worksheet = List.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If sheet Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(Index))
                Return sheet
            End If
            If CInt(Index) < 1 OrElse CInt(Index) > List.Count Then Throw New ArgumentOutOfRangeException("Index")
            Return List(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Inserts a new SheetN before the given sheet, else before the active sheet, and makes it active.</summary>
    Public Function Add(Optional ByVal Before As Object = Nothing) As Worksheet
        Book.SheetNumber += 1
        Dim sheet As New Worksheet(Book, "Sheet" & Book.SheetNumber)
        List.Insert(Math.Max(0, List.IndexOf(If(CType(Before, Worksheet), Active))), sheet)
        Active = sheet
        Return sheet
    End Function
End Class

Public Class Worksheet
    Friend ReadOnly Book As Workbook
    Public Name As String
    Public ReadOnly Shapes As New Shapes
    Friend ReadOnly Grid As New SortedDictionary(Of Tuple(Of Integer, Integer), Cell)
    Friend ReadOnly Merges As New List(Of String)
    Friend ProtectPassword As String = ""
    Friend IsProtected As Boolean

    Friend Sub New(ByVal book As Workbook, ByVal name As String)
        Me.Book = book
        Me.Name = name
    End Sub

    Friend Function GetCell(ByVal row As Integer, ByVal column As Integer) As Cell
        Dim key As Tuple(Of Integer, Integer) = Tuple.Create(row, column)
        If Not Grid.ContainsKey(key) Then Grid(key) = New Cell
        Return Grid(key)
    End Function

    Public Sub [Select]()
        Book.Worksheets.Active = Me
    End Sub

    ''' <summary>Deleting the only sheet fails, as a book keeps at least one.</summary>
    Public Sub Delete()
        Dim list As List(Of Worksheet) = Book.Worksheets.List
        If list.Count = 1 Then Throw New InvalidOperationException("A workbook must contain at least one sheet.")
        Dim index As Integer = list.IndexOf(Me)
        list.Remove(Me)
        If Book.Worksheets.Active Is Me Then Book.Worksheets.Active = list(Math.Min(index, list.Count - 1))
    End Sub

    Public Function Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
        Return New Range(Me, Row, Column, Row, Column)
    End Function

    ''' <summary>Range("B3"), Range("B2:F9") or Range(corner, corner).</summary>
    Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        ' Only A1-style text addresses are parsed. Excel also accepts defined names, and Range
        ' objects as the two corners, which fail to convert here.
        Dim spec As String = CStr(Cell1) & If(Cell2 Is Nothing, "", ":" & CStr(Cell2))
        Dim corners() As String = spec.Replace("$", "").Split(":"c)
        Dim first() As Integer = ParseCell(corners(0))
        Dim last() As Integer = ParseCell(corners(corners.Length - 1))
        Return New Range(Me, Math.Min(first(0), last(0)), Math.Min(first(1), last(1)), Math.Max(first(0), last(0)), Math.Max(first(1), last(1)))
    End Function

    ''' <summary>Whole rows, as Rows("5:5").</summary>
    Public Function Rows(ByVal Index As Object) As Range
        Dim bounds() As String = CStr(Index).Split(":"c)
        Return New Range(Me, CInt(bounds(0)), 1, CInt(bounds(bounds.Length - 1)), Integer.MaxValue)
    End Function

    Private Shared Function ParseCell(ByVal address As String) As Integer()
        Dim letters As Integer = address.TakeWhile(AddressOf Char.IsLetter).Count()
        Dim column As Integer = 0
        For Each ch As Char In address.Substring(0, letters).ToUpperInvariant()
            column = column * 26 + (AscW(ch) - AscW("A"c) + 1)
        Next
        Return {CInt(address.Substring(letters)), column}
    End Function

    Public Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal DrawingObjects As Object = Nothing, Optional ByVal Contents As Object = Nothing,
                       Optional ByVal Scenarios As Object = Nothing, Optional ByVal UserInterfaceOnly As Object = Nothing, Optional ByVal AllowFormattingCells As Object = Nothing,
                       Optional ByVal AllowFormattingColumns As Object = Nothing, Optional ByVal AllowFormattingRows As Object = Nothing, Optional ByVal AllowInsertingColumns As Object = Nothing,
                       Optional ByVal AllowInsertingRows As Object = Nothing, Optional ByVal AllowInsertingHyperlinks As Object = Nothing, Optional ByVal AllowDeletingColumns As Object = Nothing,
                       Optional ByVal AllowDeletingRows As Object = Nothing, Optional ByVal AllowSorting As Object = Nothing, Optional ByVal AllowFiltering As Object = Nothing,
                       Optional ByVal AllowUsingPivotTables As Object = Nothing)
        ' Only Password is kept: the other options are ignored, and protection blocks no writes
        ' here. Excel enforces those options and rejects changes to locked cells on a protected
        ' sheet.
        ProtectPassword = If(CStr(Password), "")
        IsProtected = True
    End Sub

    ''' <summary>A wrong password fails and leaves the sheet protected.</summary>
    Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
        If IsProtected AndAlso If(CStr(Password), "") <> ProtectPassword Then Throw New UnauthorizedAccessException("The password you supplied is not correct.")
        IsProtected = False
    End Sub

    Public Sub PrintOut(Optional ByVal From As Object = Nothing, Optional ByVal [To] As Object = Nothing, Optional ByVal Copies As Object = Nothing,
                        Optional ByVal Preview As Object = Nothing, Optional ByVal ActivePrinter As Object = Nothing)
        ' From, To, Preview and ActivePrinter are ignored, whereas Excel uses them to pick pages,
        ' show a preview and choose the printer.
        For copy As Integer = 1 To If(Copies Is Nothing, 1, CInt(Copies))
            Print()
        Next
    End Sub

    Public Sub PrintPreview(Optional ByVal EnableChanges As Object = Nothing)
        Print()
    End Sub

    ''' <summary>The sheet's name, then each used cell's address, value and fill colour index where set.</summary>
    Friend Sub Print()
        Console.WriteLine("[" & Name & "]")
        For Each pair As KeyValuePair(Of Tuple(Of Integer, Integer), Cell) In Grid
            If pair.Value.Value Is Nothing AndAlso pair.Value.ColorIndex = 0 Then Continue For
            Console.WriteLine(Global.Excel.Range.ColumnName(pair.Key.Item2) & pair.Key.Item1 & vbTab & pair.Value.Value &
                              If(pair.Value.ColorIndex = 0, "", vbTab & pair.Value.ColorIndex))
        Next
    End Sub
End Class

''' <summary>What one cell holds; Save writes the fields that differ from a new cell.</summary>
Public Class Cell
    Public Value As String
    Public FontName As String
    Public FontSize As Double
    Public Bold As Boolean
    Public Italic As Boolean
    Public Underline As Boolean
    Public ColorIndex As Integer
    Public BorderTop As Integer
    Public BorderBottom As Integer
    Public BorderLeft As Integer
    Public BorderRight As Integer
    Public HorizontalAlignment As Integer
    Public VerticalAlignment As Integer
    Public Locked As Boolean = True
    Public NumberFormatLocal As String
    Public PhoneticCharacters As String

    Friend Function Clone() As Cell
        Return CType(MemberwiseClone(), Cell)
    End Function
End Class

''' <summary>A rectangle of cells, rows Top to Bottom and columns Left to Right (1-based).</summary>
Public Class Range
    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly Top, Left, Bottom, Right As Integer

    Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
        Me.Sheet = sheet
        Me.Top = top
        Me.Left = left
        Me.Bottom = bottom
        Me.Right = right
    End Sub

    Friend Shared Function ColumnName(ByVal column As Integer) As String
        Dim name As String = ""
        While column > 0
            name = ChrW(AscW("A"c) + (column - 1) Mod 26) & name
            column = (column - 1) \ 26
        End While
        Return name
    End Function

    ''' <summary>The upper-left cell, which property reads return.</summary>
    Friend ReadOnly Property First As Cell
        Get
            Return Sheet.GetCell(Top, Left)
        End Get
    End Property

    ''' <summary>Applies a setting to every cell; whole rows touch only the cells in use.</summary>
    Friend Sub Apply(ByVal setting As Action(Of Cell, Integer, Integer))
        If Right = Integer.MaxValue Then
            For Each pair As KeyValuePair(Of Tuple(Of Integer, Integer), Cell) In Sheet.Grid.Where(Function(p) p.Key.Item1 >= Top AndAlso p.Key.Item1 <= Bottom).ToList()
                setting(pair.Value, pair.Key.Item1, pair.Key.Item2)
            Next
            Return
        End If
        For row As Integer = Top To Bottom
            For column As Integer = Left To Right
                setting(Sheet.GetCell(row, column), row, column)
            Next
        Next
    End Sub

    ''' <summary>Setting "" empties the cells, as in Excel.</summary>
    Public Property Value As Object
        Get
            ' Returns the upper-left cell's text even for a larger range, and numbers come back as
            ' strings. Excel returns an array for a multi-cell range and a Double for a number.
            Return First.Value
        End Get
        Set(ByVal v As Object)
            Dim text As String = If(v Is Nothing, Nothing, Convert.ToString(v))
            If text = "" Then text = Nothing
            Apply(Sub(c, r, k) c.Value = text)
        End Set
    End Property

    Public ReadOnly Property Address As String
        Get
            Dim corner As String = "$" & ColumnName(Left) & "$" & Top
            If Top = Bottom AndAlso Left = Right Then Return corner
            Return corner & ":$" & ColumnName(Right) & "$" & Bottom
        End Get
    End Property

    ''' <summary>Copies values and settings to the same shape of cells at the destination's corner.</summary>
    Public Sub Copy(ByVal Destination As Object)
        ' Excel copies to the clipboard when Destination is omitted, but here an omitted
        ' Destination fails. Merged areas are not copied, unlike in Excel.
        Dim target As Range = CType(Destination, Range)
        Dim copies As New List(Of Tuple(Of Integer, Integer, Cell))
        Apply(Sub(c, r, k) copies.Add(Tuple.Create(r - Top, k - Left, c.Clone())))
        For Each item As Tuple(Of Integer, Integer, Cell) In copies
            target.Sheet.Grid(Tuple.Create(target.Top + item.Item1, target.Left + item.Item2)) = item.Item3
        Next
    End Sub

    ''' <summary>Keeps only the upper-left value, as Excel does.</summary>
    Public Sub Merge()
        Apply(Sub(c, r, k)
                  If r <> Top OrElse k <> Left Then c.Value = Nothing
              End Sub)
        Sheet.Merges.Add(Address)
    End Sub

    ''' <summary>Removes the range's rows from its columns; the cells below move up.</summary>
    Public Sub Delete()
        ' Cells always shift up, and merged areas keep their old addresses. With no Shift
        ' argument, Excel may shift cells left depending on the range's shape.
        Dim height As Integer = Bottom - Top + 1
        For Each pair As KeyValuePair(Of Tuple(Of Integer, Integer), Cell) In Sheet.Grid.ToList()
            If pair.Key.Item1 < Top OrElse pair.Key.Item2 < Left OrElse pair.Key.Item2 > Right Then Continue For
            Sheet.Grid.Remove(pair.Key)
            If pair.Key.Item1 > Bottom Then Sheet.Grid(Tuple.Create(pair.Key.Item1 - height, pair.Key.Item2)) = pair.Value
        Next
    End Sub

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(Me)
        End Get
    End Property

    Public ReadOnly Property Borders(ByVal Index As Integer) As Border
        Get
            Return New Border(Me, Index)
        End Get
    End Property

    Public Property HorizontalAlignment As Object
        Get
            Return First.HorizontalAlignment
        End Get
        Set(ByVal v As Object)
            Apply(Sub(c, r, k) c.HorizontalAlignment = CInt(v))
        End Set
    End Property

    Public Property VerticalAlignment As Object
        Get
            Return First.VerticalAlignment
        End Get
        Set(ByVal v As Object)
            Apply(Sub(c, r, k) c.VerticalAlignment = CInt(v))
        End Set
    End Property

    Public Property Locked As Object
        Get
            Return First.Locked
        End Get
        Set(ByVal v As Object)
            Apply(Sub(c, r, k) c.Locked = CBool(v))
        End Set
    End Property

    Public Property NumberFormatLocal As Object
        Get
            Return First.NumberFormatLocal
        End Get
        Set(ByVal v As Object)
            Apply(Sub(c, r, k) c.NumberFormatLocal = CStr(v))
        End Set
    End Property

    ''' <summary>The reading is kept on the range's upper-left cell.</summary>
    Public Function Characters(Optional ByVal Start As Object = Nothing, Optional ByVal Length As Object = Nothing) As Characters
        ' Start and Length are ignored, so the reading always covers the whole upper-left cell.
        ' Excel applies it to the given span of characters.
        Return New Characters(Me)
    End Function

    ''' <summary>As in Excel, only a range on the active sheet can be selected.</summary>
    Public Sub [Select]()
        If Sheet.Book.Worksheets.Active IsNot Sheet Then Throw New InvalidOperationException("Select method of Range class failed")
        Sheet.Book.App.Selection = Me
    End Sub
End Class

Public Class Font
    Private ReadOnly R As Range

    Friend Sub New(ByVal range As Range)
        R = range
    End Sub

    Public Property Name As Object
        Get
            Return R.First.FontName
        End Get
        Set(ByVal v As Object)
            R.Apply(Sub(c, row, k) c.FontName = CStr(v))
        End Set
    End Property

    Public Property Size As Object
        Get
            Return R.First.FontSize
        End Get
        Set(ByVal v As Object)
            R.Apply(Sub(c, row, k) c.FontSize = CDbl(v))
        End Set
    End Property

    Public Property Bold As Object
        Get
            Return R.First.Bold
        End Get
        Set(ByVal v As Object)
            R.Apply(Sub(c, row, k) c.Bold = CBool(v))
        End Set
    End Property

    Public Property Italic As Object
        Get
            Return R.First.Italic
        End Get
        Set(ByVal v As Object)
            R.Apply(Sub(c, row, k) c.Italic = CBool(v))
        End Set
    End Property

    Public Property Underline As Object
        Get
            Return R.First.Underline
        End Get
        Set(ByVal v As Object)
            R.Apply(Sub(c, row, k) c.Underline = CBool(v))
        End Set
    End Property
End Class

Public Class Interior
    Private ReadOnly R As Range

    Friend Sub New(ByVal range As Range)
        R = range
    End Sub

    Public Property ColorIndex As Object
        Get
            Return R.First.ColorIndex
        End Get
        Set(ByVal v As Object)
            R.Apply(Sub(c, row, k) c.ColorIndex = CInt(v))
        End Set
    End Property
End Class

''' <summary>
''' One edge of a range by Excel's border index: 7 left, 8 top, 9 bottom, 10 right, 11 inside
''' vertical, 12 inside horizontal.
''' </summary>
Public Class Border
    Private ReadOnly R As Range
    Private ReadOnly Index As Integer

    Friend Sub New(ByVal range As Range, ByVal index As Integer)
        R = range
        Me.Index = index
    End Sub

    Public Property LineStyle As Object
        Get
            Dim c As Cell = R.First
            Return If(Index = 8, c.BorderTop, If(Index = 9, c.BorderBottom, If(Index = 10, c.BorderRight, c.BorderLeft)))
        End Get
        Set(ByVal v As Object)
            Dim style As Integer = CInt(v)
            R.Apply(Sub(c, row, k)
                        If (Index = 8 AndAlso row = R.Top) OrElse (Index = 12 AndAlso row > R.Top) Then c.BorderTop = style
                        If (Index = 9 AndAlso row = R.Bottom) OrElse (Index = 12 AndAlso row < R.Bottom) Then c.BorderBottom = style
                        If (Index = 7 AndAlso k = R.Left) OrElse (Index = 11 AndAlso k > R.Left) Then c.BorderLeft = style
                        If (Index = 10 AndAlso k = R.Right) OrElse (Index = 11 AndAlso k < R.Right) Then c.BorderRight = style
                    End Sub)
        End Set
    End Property
End Class

Public Class Characters
    Private ReadOnly R As Range

    Friend Sub New(ByVal range As Range)
        R = range
    End Sub

    Public Property PhoneticCharacters As Object
        Get
            Return R.First.PhoneticCharacters
        End Get
        Set(ByVal v As Object)
            R.First.PhoneticCharacters = CStr(v)
        End Set
    End Property
End Class

Public Class Shapes
    Friend ReadOnly List As New List(Of Shape)

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>A shape by name or by 1-based index; a missing one fails.</summary>
    Public Function Item(ByVal Index As Object) As Shape
        If TypeOf Index Is String Then
            Dim shape As Shape = List.Find(Function(s) s.Name = CStr(Index))
            If shape Is Nothing Then Throw New ArgumentException("No shape named " & CStr(Index))
            Return shape
        End If
        Return List(CInt(Index) - 1)
    End Function
End Class

Public Class Shape
    Private ReadOnly Owner As Shapes
    Public Name As String
    ''' <summary>Excel's shape type number; 17 is a text box.</summary>
    Public Type As Integer
    Public Visible As Boolean = True
    Public ReadOnly Line As New ShapeLine

    Friend Sub New(ByVal owner As Shapes)
        Me.Owner = owner
    End Sub

    Public Sub Delete()
        Owner.List.Remove(Me)
    End Sub
End Class

Public Class ShapeLine
    Public Visible As Boolean = True
End Class
