' STAND-IN for Microsoft Excel's automation (Microsoft.Office.Interop.Excel), which these machines
' lack. Only the members that the program calls are here. Workbooks are real Excel 97-2003 files,
' written with NPOI.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlWorkbookNormal = -4143
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Quit only forgets the open workbooks here; real Excel ends its process.
        ''' </summary>
        Public Sub Quit()
            Workbooks.Open.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Open As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return Open.Count
            End Get
        End Property

        ''' <summary>
        ''' A new workbook holds one empty sheet, "Sheet1".
        ''' </summary>
        Public Function Add() As Workbook
            Dim book As New Workbook(Me)
            Open.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _owner As Workbooks
        Friend ReadOnly Book As New HSSFWorkbook

        Friend Sub New(owner As Workbooks)
            _owner = owner
            Book.CreateSheet("Sheet1")
        End Sub

        Public ReadOnly Property Sheets(index As Object) As Worksheet
            Get
                Dim sheet As ISheet = If(TypeOf index Is String, Book.GetSheet(CStr(index)), Book.GetSheetAt(CInt(index) - 1))
                If sheet Is Nothing Then Throw New ArgumentException("No sheet " & index.ToString)
                Return New Worksheet(Me, sheet)
            End Get
        End Property

        ''' <summary>
        ''' FileFormat and the other options are ignored, so the file is always an Excel 97-2003
        ''' workbook, unlike Excel, which saves in the format asked for.
        ''' </summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                          Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing)
            Using file As New System.IO.FileStream(CStr(Filename), System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Book.Write(file)
            End Using
        End Sub

        ''' <summary>
        ''' SaveChanges and Filename are ignored and nothing is written, unlike Excel, which saves
        ''' when SaveChanges is True.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            _owner.Open.Remove(Me)
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly _book As Workbook
        Private _sheet As ISheet

        Friend Sub New(book As Workbook, sheet As ISheet)
            _book = book
            _sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return _sheet.SheetName
            End Get
            Set(value As String)
                _book.Book.SetSheetName(_book.Book.GetSheetIndex(_sheet), value)
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(_sheet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' All the cells of a sheet; Item reads and sets one cell by 1-based row and column.
    ''' </summary>
    Public Class Range
        Private ReadOnly _sheet As ISheet

        Friend Sub New(sheet As ISheet)
            _sheet = sheet
        End Sub

        ''' <summary>
        ''' Reading gives the cell's text or Nothing rather than a Range as in Excel, and every
        ''' value set is stored as text, where Excel keeps numbers numeric.
        ''' </summary>
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Dim cell As ICell = _sheet.GetRow(CInt(RowIndex) - 1)?.GetCell(CInt(ColumnIndex) - 1)
                Return If(cell Is Nothing, Nothing, cell.ToString)
            End Get
            Set(value As Object)
                Dim row As IRow = If(_sheet.GetRow(CInt(RowIndex) - 1), _sheet.CreateRow(CInt(RowIndex) - 1))
                row.CreateCell(CInt(ColumnIndex) - 1).SetCellValue(If(value Is Nothing, "", value.ToString))
            End Set
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Widens each used column to its longest text.
        ''' </summary>
        Public Sub AutoFit()
            Dim widths As New Dictionary(Of Integer, Integer)
            For r As Integer = 0 To _sheet.LastRowNum
                Dim row As IRow = _sheet.GetRow(r)
                If row Is Nothing Then Continue For
                For Each cell As ICell In row.Cells
                    Dim chars As Integer = cell.ToString.Length
                    If Not widths.ContainsKey(cell.ColumnIndex) OrElse widths(cell.ColumnIndex) < chars Then widths(cell.ColumnIndex) = chars
                Next
            Next
            For Each col In widths
                _sheet.SetColumnWidth(col.Key, Math.Min(255, col.Value + 2) * 256)
            Next
        End Sub
    End Class
End Namespace
