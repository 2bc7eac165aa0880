' Stand-in for the spreadsheet host's COM server "Excel.Application", which this machine lacks.
' SaveAsExcelFile (FormNumber.32.vb) makes it through CreateObject, which under Mono finds this
' class by its ProgId. It has only the members that code calls and writes a real .xls workbook
' through the NPOI package.

<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication
    Public ReadOnly Property Workbooks As New ExcelWorkbooks

    Public Sub Quit()
    End Sub
End Class

Public Class ExcelWorkbooks
    Public Function Add() As ExcelWorkbook
        Return New ExcelWorkbook
    End Function

    Public Sub Close()
    End Sub
End Class

Public Class ExcelWorkbook
    Private ReadOnly Book As New NPOI.HSSF.UserModel.HSSFWorkbook

    ''' <summary>The sheet with the 1-based index, made when the book does not have it yet.</summary>
    Public Function Sheets(ByVal index As Integer) As ExcelWorksheet
        Do While Book.NumberOfSheets < index
            Book.CreateSheet()
        Loop
        Return New ExcelWorksheet(Book.GetSheetAt(index - 1))
    End Function

    Public Sub SaveAs(ByVal fileName As String)
        Using File As IO.FileStream = IO.File.Create(fileName)
            Book.Write(File)
        End Using
    End Sub
End Class

Public Class ExcelWorksheet
    Private ReadOnly Sheet As NPOI.SS.UserModel.ISheet

    Public Sub New(ByVal Sheet As NPOI.SS.UserModel.ISheet)
        Me.Sheet = Sheet
    End Sub

    ''' <summary>The cell at the 1-based row and column; numbers stay numbers, anything else is text.</summary>
    Public Property Cells(ByVal row As Integer, ByVal column As Integer) As Object
        Get
            Dim r As NPOI.SS.UserModel.IRow = Sheet.GetRow(row - 1)
            Dim c As NPOI.SS.UserModel.ICell = If(r Is Nothing, Nothing, r.GetCell(column - 1))
            If c Is Nothing Then Return Nothing
            If c.CellType = NPOI.SS.UserModel.CellType.Numeric Then Return c.NumericCellValue
            Return c.StringCellValue
        End Get
        Set(ByVal value As Object)
            Dim r As NPOI.SS.UserModel.IRow = If(Sheet.GetRow(row - 1), Sheet.CreateRow(row - 1))
            Dim c As NPOI.SS.UserModel.ICell = r.CreateCell(column - 1)
            If TypeOf value Is Double Then c.SetCellValue(CDbl(value)) Else c.SetCellValue(CStr(value))
        End Set
    End Property
End Class
