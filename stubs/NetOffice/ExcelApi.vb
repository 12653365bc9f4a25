' Stand-in for NetOffice's Excel API. Excel is a host program that can't run here, so these classes
' do its work on the workbook files themselves through NPOI (.xls and .xlsx). Only the members that
' the two programs call are here, and they behave as Excel's do where the programs rely on it.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NetOffice.ExcelApi.Enums

Namespace NetOffice.ExcelApi

    Public Class Application
        Implements IDisposable

        ''' <summary>The range that Copy last put on the clipboard, for PasteSpecial.</summary>
        Friend Clipboard As Range

        ''' <summary>
        ''' These four properties only store what is set, unlike Excel, where they show the window,
        ''' silence prompts, pause redrawing and lock out the user.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean
        Public Property ScreenUpdating As Boolean
        Public Property Interactive As Boolean
        Public ReadOnly Property ActiveWindow As New Window
        Public ReadOnly Property Workbooks As New Workbooks(Me)

        ''' <summary>
        ''' Reads one cell of a closed workbook named by an external reference 'dir\[file]sheet'!RrCc.
        ''' An empty cell reads 0 and a missing sheet #REF!, as in Excel.
        ''' </summary>
        Public Function Evaluate(ByVal Name As Object) As Object
            ' Only this external-reference form is read, unlike Excel's Evaluate, which takes any
            ' formula or defined name.
            Dim reference = Regex.Match(CStr(Name), "^'(.*)\[(.*)\](.*)'!R(\d+)C(\d+)$")
            Dim book As New Workbook(Me, reference.Groups(1).Value & reference.Groups(2).Value)
            Dim sheet = book.Book.GetSheet(reference.Groups(3).Value)
            If sheet Is Nothing Then Return Range.ErrorValue(FormulaError.REF.Code)
            Dim value = New Worksheet(book, sheet).Cells(reference.Groups(4).Value, reference.Groups(5).Value).Value
            Return If(value, 0.0)
        End Function

        Public Function ExecuteExcel4Macro(ByVal [String] As String) As Object
            Return Evaluate([String])
        End Function

        ''' <summary>
        ''' Does nothing, unlike Excel, where Quit closes the program.
        ''' </summary>
        Public Sub Quit()
        End Sub

        ''' <summary>
        ''' Does nothing, unlike NetOffice, whose Dispose releases the COM object behind the proxy.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Window
        ''' <summary>
        ''' Only stored, so setting it resizes no window, unlike Excel.
        ''' </summary>
        Public Property WindowState As XlWindowState
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public Function Open(ByVal Filename As String) As Workbook
            Return New Workbook(app, Filename)
        End Function
    End Class

    Public Class Workbook
        Implements IDisposable

        Friend ReadOnly Application As Application
        Friend ReadOnly Book As IWorkbook
        Private ReadOnly path As String
        Private ReadOnly evaluator As IFormulaEvaluator

        Friend Sub New(ByVal app As Application, ByVal path As String)
            Application = app
            Me.path = path
            Using stream = File.OpenRead(path)
                Book = WorkbookFactory.Create(stream)
            End Using
            evaluator = Book.GetCreationHelper().CreateFormulaEvaluator()
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        ''' <summary>A cell's value, or a formula's result against the workbook as it stands now; Nothing when blank.</summary>
        Friend Function Calculate(ByVal cell As ICell) As CellValue
            evaluator.ClearAllCachedResultValues()
            Return evaluator.Evaluate(cell)
        End Function

        ''' <summary>Writes the workbook back to its file, formulas with their calculated values.</summary>
        Public Sub Save()
            evaluator.ClearAllCachedResultValues()
            evaluator.EvaluateAll()
            Using stream = File.Create(path)
                Book.Write(stream)
            End Using
        End Sub

        ''' <summary>Nothing is held open, so closing only drops the workbook; changes not saved are lost.</summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly workbook As Workbook

        Friend Sub New(ByVal workbook As Workbook)
            Me.workbook = workbook
        End Sub

        ''' <summary>A sheet by its name, or by its 1-based position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return Wrap(workbook.Book.GetSheet(CStr(Index)))
                Return Wrap(workbook.Book.GetSheetAt(CInt(Index) - 1))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return workbook.Book.NumberOfSheets
            End Get
        End Property

        ''' <summary>As in Excel, the new sheet goes before the active sheet and becomes the active one.</summary>
        Public Function Add() As Worksheet
            Dim active = workbook.Book.ActiveSheetIndex
            Dim sheet = workbook.Book.CreateSheet()
            workbook.Book.SetSheetOrder(sheet.SheetName, active)
            workbook.Book.SetActiveSheet(active)
            Return New Worksheet(workbook, sheet)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Worksheet)
            For i = 1 To Count
                list.Add(Item(i))
            Next
            Return list.GetEnumerator()
        End Function

        Private Function Wrap(ByVal sheet As ISheet) As Worksheet
            If sheet Is Nothing Then Throw New ArgumentException("No such sheet")
            Return New Worksheet(workbook, sheet)
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Workbook As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal workbook As Workbook, ByVal sheet As ISheet)
            Me.Workbook = workbook
            Me.Sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(ByVal value As String)
                Workbook.Book.SetSheetName(Workbook.Book.GetSheetIndex(Sheet), value)
            End Set
        End Property

        ''' <summary>One cell, or with no arguments every cell of the sheet.</summary>
        Public ReadOnly Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                If RowIndex Is Nothing Then
                    Dim version = Workbook.Book.SpreadsheetVersion
                    Return New Range(Me, 1, 1, version.MaxRows, version.MaxColumns)
                End If
                Return New Range(Me, CInt(RowIndex), CInt(ColumnIndex), CInt(RowIndex), CInt(ColumnIndex))
            End Get
        End Property

        ''' <summary>An A1-style address such as "A1:N1", or the block between two such cells.</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim area = CellRangeAddress.ValueOf(CStr(Cell1))
                If Cell2 IsNot Nothing Then
                    Dim last = New CellReference(CStr(Cell2))
                    area = New CellRangeAddress(area.FirstRow, last.Row, area.FirstColumn, last.Col)
                End If
                Return New Range(Me, area.FirstRow + 1, area.FirstColumn + 1, area.LastRow + 1, area.LastColumn + 1)
            End Get
        End Property

        ''' <summary>The block from the first used cell; A1 on an empty sheet, as in Excel.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim row = Sheet.GetRow(Sheet.FirstRowNum)
                If row Is Nothing OrElse row.FirstCellNum < 0 Then Return New Range(Me, 1, 1, 1, 1)
                ' Columns come from the first used row only, so cells further right in later rows
                ' fall outside, unlike Excel's UsedRange, which spans every used cell.
                Return New Range(Me, Sheet.FirstRowNum + 1, row.FirstCellNum + 1, Sheet.LastRowNum + 1, row.LastCellNum)
            End Get
        End Property

        Public Sub Delete()
            Workbook.Book.RemoveSheetAt(Workbook.Book.GetSheetIndex(Sheet))
        End Sub
    End Class

    ''' <summary>A block of cells, rows and columns counted from 1.</summary>
    Public Class Range
        Friend ReadOnly Worksheet As Worksheet
        Friend ReadOnly Row1, Column1, Row2, Column2 As Integer

        Friend Sub New(ByVal worksheet As Worksheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer)
            Me.Worksheet = worksheet
            Me.Row1 = row1
            Me.Column1 = column1
            Me.Row2 = row2
            Me.Column2 = column2
        End Sub

        ''' <summary>Excel's error number for a formula error, an Integer as COM hands it over (#DIV/0! is -2146826281).</summary>
        Friend Shared Function ErrorValue(ByVal code As Integer) As Integer
            Return &H800A07D0 + code
        End Function

        ''' <summary>
        ''' Reads the first cell: Nothing when empty, a formula's calculated result, an error as its
        ''' number. Writing stores text that reads as a number as a number, and text beginning with
        ''' "=" as a formula; a lone "=" is refused as an invalid formula, as in Excel.
        ''' </summary>
        Public Property Value As Object
            Get
                ' For a block of several cells Excel's Value gives a two-dimensional array, but
                ' this stub reads only the first cell.
                Dim cell = Worksheet.Sheet.GetRow(Row1 - 1)?.GetCell(Column1 - 1)
                Dim result = If(cell Is Nothing, Nothing, Worksheet.Workbook.Calculate(cell))
                Select Case result?.CellType
                    Case CellType.Numeric
                        Return result.NumberValue
                    Case CellType.String
                        Return result.StringValue
                    Case CellType.Boolean
                        Return result.BooleanValue
                    Case CellType.Error
                        Return ErrorValue(result.ErrorValue)
                End Select
                Return Nothing
            End Get
            Set(ByVal value As Object)
                Dim text = TryCast(value, String)
                Dim number As Double
                For Each cell In Cells()
                    If value Is Nothing OrElse "".Equals(text) Then
                        cell.SetCellType(CellType.Blank)
                    ElseIf text Is Nothing Then
                        If TypeOf value Is Boolean Then cell.SetCellValue(CBool(value)) Else cell.SetCellValue(CDbl(value))
                    ElseIf text = "=" Then
                        Throw New ArgumentException("Invalid formula: =")
                    ElseIf text.StartsWith("=") Then
                        cell.SetCellFormula(text.Substring(1))
                    ElseIf Double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, number) Then
                        cell.SetCellValue(number)
                    Else
                        cell.SetCellValue(text)
                    End If
                Next
            End Set
        End Property

        ''' <summary>Addresses are counted from A1, as on Worksheet.Cells.</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Return Worksheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>Takes XlHAlign.xlHAlignCenter.</summary>
        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal value As Object)
                ' Any other value is ignored, unlike Excel, which applies every alignment
                ' constant.
                If CInt(value) = XlHAlign.xlHAlignCenter Then SetStyle(CellUtil.ALIGNMENT, NPOI.SS.UserModel.HorizontalAlignment.Center)
            End Set
        End Property

        ''' <summary>Takes centre (-4108, whether written as XlHAlign or XlVAlign).</summary>
        Public WriteOnly Property VerticalAlignment As Object
            Set(ByVal value As Object)
                ' Any other value is ignored, unlike Excel, which applies every alignment
                ' constant.
                If CInt(value) = XlHAlign.xlHAlignCenter Then SetStyle(CellUtil.VERTICAL_ALIGNMENT, NPOI.SS.UserModel.VerticalAlignment.Center)
            End Set
        End Property

        ''' <summary>Across merges each row of the block on its own.</summary>
        Public Sub Merge(Optional ByVal Across As Object = Nothing)
            If Across IsNot Nothing AndAlso CBool(Across) Then
                For row = Row1 To Row2
                    AddMerge(row, row)
                Next
            Else
                AddMerge(Row1, Row2)
            End If
        End Sub

        Public WriteOnly Property MergeCells As Object
            Set(ByVal value As Object)
                ' False is ignored, whereas setting MergeCells to False in Excel unmerges the
                ' cells.
                If CBool(value) Then AddMerge(Row1, Row2)
            End Set
        End Property

        ''' <summary>The merged block holding the first cell, or that cell alone.</summary>
        Public ReadOnly Property MergeArea As Range
            Get
                For i = 0 To Worksheet.Sheet.NumMergedRegions - 1
                    Dim area = Worksheet.Sheet.GetMergedRegion(i)
                    If area.IsInRange(Row1 - 1, Column1 - 1) Then
                        Return New Range(Worksheet, area.FirstRow + 1, area.FirstColumn + 1, area.LastRow + 1, area.LastColumn + 1)
                    End If
                Next
                Return New Range(Worksheet, Row1, Column1, Row1, Column1)
            End Get
        End Property

        Public ReadOnly Property Rows As Rows
            Get
                Return New Rows(Row2 - Row1 + 1)
            End Get
        End Property

        Public WriteOnly Property ColumnWidth As Object
            Set(ByVal value As Object)
                For column = Column1 To Column2
                    Worksheet.Sheet.SetColumnWidth(column - 1, CInt(CDbl(value) * 256))
                Next
            End Set
        End Property

        Public Sub Copy()
            ' Only remembers this range on the Application, unlike Excel's Copy, which puts the
            ' cells on the system clipboard.
            Worksheet.Workbook.Application.Clipboard = Me
        End Sub

        ''' <summary>Puts the copied block's values and styles here, from this block's first cell.</summary>
        Public Sub PasteSpecial()
            ' Formulas are copied as their text without shifting relative references, and merged
            ' areas are not carried over, both unlike Excel's PasteSpecial with its default of
            ' pasting everything.
            Dim source = Worksheet.Workbook.Application.Clipboard
            For row = source.Row1 To Math.Min(source.Row2, source.Worksheet.Sheet.LastRowNum + 1)
                Dim from = source.Worksheet.Sheet.GetRow(row - 1)
                If from Is Nothing Then Continue For
                For Each cell In from.Cells
                    Dim column = cell.ColumnIndex + 1
                    If column < source.Column1 OrElse column > source.Column2 Then Continue For
                    Dim target = CellUtil.GetCell(CellUtil.GetRow(Row1 + row - source.Row1 - 1, Worksheet.Sheet), Column1 + column - source.Column1 - 1)
                    target.CellStyle = cell.CellStyle
                    Select Case cell.CellType
                        Case CellType.Numeric
                            target.SetCellValue(cell.NumericCellValue)
                        Case CellType.String
                            target.SetCellValue(cell.StringCellValue)
                        Case CellType.Boolean
                            target.SetCellValue(cell.BooleanCellValue)
                        Case CellType.Formula
                            target.SetCellFormula(cell.CellFormula)
                    End Select
                Next
            Next
        End Sub

        Friend Function Cells() As IEnumerable(Of ICell)
            Dim list As New List(Of ICell)
            For row = Row1 To Row2
                For column = Column1 To Column2
                    list.Add(CellUtil.GetCell(CellUtil.GetRow(row - 1, Worksheet.Sheet), column - 1))
                Next
            Next
            Return list
        End Function

        Friend Sub SetStyle(ByVal name As String, ByVal value As Object)
            For Each cell In Cells()
                CellUtil.SetCellStyleProperty(cell, name, value)
            Next
        End Sub

        ''' <summary>Excel ignores merging a single cell.</summary>
        Private Sub AddMerge(ByVal first As Integer, ByVal last As Integer)
            If first = last AndAlso Column1 = Column2 Then Return
            Worksheet.Sheet.AddMergedRegion(New CellRangeAddress(first - 1, last - 1, Column1 - 1, Column2 - 1))
        End Sub
    End Class

    Public Class Rows
        Public ReadOnly Property Count As Integer

        Friend Sub New(ByVal count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly range As Range

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        ''' <summary>Excel's colour index 1 to 56 is the .xls palette's index 8 to 63.</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(ByVal value As Object)
                range.SetStyle(CellUtil.FILL_FOREGROUND_COLOR, CShort(CInt(value) + 7))
                range.SetStyle(CellUtil.FILL_PATTERN, FillPattern.SolidForeground)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        Public WriteOnly Property Bold As Object
            Set(ByVal value As Object)
                Dim book = range.Worksheet.Workbook.Book
                For Each cell In range.Cells()
                    Dim plain = cell.CellStyle.GetFont(book)
                    Dim found = book.FindFont(CBool(value), plain.Color, CShort(plain.FontHeight), plain.FontName, plain.IsItalic, plain.IsStrikeout, plain.TypeOffset, plain.Underline)
                    If found Is Nothing Then
                        found = book.CreateFont()
                        found.IsBold = CBool(value)
                        found.Color = plain.Color
                        found.FontHeight = plain.FontHeight
                        found.FontName = plain.FontName
                        found.IsItalic = plain.IsItalic
                        found.IsStrikeout = plain.IsStrikeout
                        found.TypeOffset = plain.TypeOffset
                        found.Underline = plain.Underline
                    End If
                    CellUtil.SetFont(cell, found)
                Next
            End Set
        End Property
    End Class
End Namespace

Namespace NetOffice.ExcelApi.Enums
    Public Enum XlWindowState
        xlMaximized = -4137
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum
End Namespace
