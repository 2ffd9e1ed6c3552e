' Stand-in for Excel's interop assembly (Excel and COM don't run here): only the members that
' Form1.OutToExcel calls, writing a real .xls workbook through NPOI.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

''' <summary>
''' Imitates the few Excel interop members the export calls, on an NPOI workbook that Workbooks.Add
''' creates with one sheet and SaveCopyAs writes in the .xls format.
''' </summary>
Public Enum XlWBATemplate
    xlWBATWorksheet
End Enum

Public Enum XlHAlign
    xlHAlignCenter = HorizontalAlignment.Center
    xlHAlignLeft = HorizontalAlignment.Left
End Enum

Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks

    Public Sub Quit()
        For Each workbook In Workbooks.Opened
            workbook.Book.Close()
        Next
        Workbooks.Opened.Clear()
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly Opened As New List(Of Workbook)

    ''' <summary>The template xlWBATWorksheet gives a workbook with one worksheet.</summary>
    Public Function Add(ByVal template As XlWBATemplate) As Workbook
        Dim workbook As New Workbook
        workbook.Book.CreateSheet()
        Opened.Add(workbook)
        Return workbook
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Book As New HSSFWorkbook
    Public Property Saved As Boolean

    ''' <summary>Worksheets are numbered from 1.</summary>
    Public ReadOnly Property Worksheets(ByVal index As Integer) As Worksheet
        Get
            Return New Worksheet(Book.GetSheetAt(index - 1))
        End Get
    End Property

    Public Sub SaveCopyAs(ByVal filename As String)
        Using stream = File.Create(filename)
            Book.Write(stream)
        End Using
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly _sheet As ISheet

    Friend Sub New(ByVal sheet As ISheet)
        _sheet = sheet
    End Sub

    ''' <summary>Rows and columns are numbered from 1; setting it writes the cell's value.</summary>
    Public Property Cells(ByVal row As Integer, ByVal column As Integer) As Object
        Get
            Return New Range(_sheet, row - 1, column - 1, row - 1, column - 1)
        End Get
        Set(ByVal value As Object)
            ' Every value is written as a text cell through CStr; Excel keeps a number assigned to
            ' a cell as a number.
            Cell(_sheet, row - 1, column - 1).SetCellValue(CStr(value))
        End Set
    End Property

    Public Function Range(ByVal cell1 As Range, ByVal cell2 As Range) As Range
        Return New Range(_sheet, cell1.FirstRow, cell1.FirstColumn, cell2.LastRow, cell2.LastColumn)
    End Function

    Friend Shared Function Cell(ByVal sheet As ISheet, ByVal row As Integer, ByVal column As Integer) As ICell
        Dim sheetRow = If(sheet.GetRow(row), sheet.CreateRow(row))
        Return If(sheetRow.GetCell(column), sheetRow.CreateCell(column))
    End Function
End Class

Public Class Range
    Friend ReadOnly Sheet As ISheet
    Friend ReadOnly FirstRow, FirstColumn, LastRow, LastColumn As Integer

    Friend Sub New(ByVal sheet As ISheet, ByVal firstRow As Integer, ByVal firstColumn As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer)
        Me.Sheet = sheet
        Me.FirstRow = firstRow
        Me.FirstColumn = firstColumn
        Me.LastRow = lastRow
        Me.LastColumn = lastColumn
    End Sub

    ''' <summary>In characters, as in Excel.</summary>
    Public WriteOnly Property ColumnWidth As Double
        Set(ByVal value As Double)
            For column = FirstColumn To LastColumn
                Sheet.SetColumnWidth(column, CInt(value * 256))
            Next
        End Set
    End Property

    Public WriteOnly Property HorizontalAlignment As XlHAlign
        Set(ByVal value As XlHAlign)
            Restyle(Sub(style) style.Alignment = value)
        End Set
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public Sub Merge()
        Sheet.AddMergedRegion(New CellRangeAddress(FirstRow, LastRow, FirstColumn, LastColumn))
    End Sub

    ''' <summary>Gives each cell of the range its own copy of its style, changed by change.</summary>
    Friend Sub Restyle(ByVal change As Action(Of ICellStyle))
        For row = FirstRow To LastRow
            For column = FirstColumn To LastColumn
                Dim target = Worksheet.Cell(Sheet, row, column)
                Dim style = Sheet.Workbook.CreateCellStyle()
                style.CloneStyleFrom(target.CellStyle)
                change(style)
                target.CellStyle = style
            Next
        Next
    End Sub
End Class

Public Class Font
    Private ReadOnly _range As Range

    Friend Sub New(ByVal range As Range)
        _range = range
    End Sub

    Public WriteOnly Property Bold As Boolean
        Set(ByVal value As Boolean)
            ' Each cell gets a new default font with only bold set, so the cell loses its earlier
            ' font's name and size; Excel's Bold changes only the weight.
            _range.Restyle(Sub(style)
                               Dim font = _range.Sheet.Workbook.CreateFont()
                               font.IsBold = value
                               style.SetFont(font)
                           End Sub)
        End Set
    End Property
End Class
