' Stand-in for the Infragistics Excel document library: only the members SyveRen and its callers use.
' The workbook hands on to NPOI, so Save writes a real .xls file.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Infragistics.Documents.Excel

    Public Class Workbook
        Friend ReadOnly Book As New HSSFWorkbook

        Public ReadOnly Property Worksheets As New WorksheetCollection(Me)

        Public Sub Save(fileName As String)
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
                Book.Write(fs)
            End Using
        End Sub
    End Class

    Public Class WorksheetCollection
        Implements IEnumerable(Of Worksheet)
        Private ReadOnly _owner As Workbook
        Private ReadOnly _list As New List(Of Worksheet)

        Friend Sub New(owner As Workbook)
            _owner = owner
        End Sub

        Public Function Add(name As String) As Worksheet
            Dim ws As New Worksheet(_owner, _owner.Book.CreateSheet(name))
            _list.Add(ws)
            Return ws
        End Function

        Default Public ReadOnly Property Item(index As Integer) As Worksheet
            Get
                Return _list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Worksheet
            Get
                Return _list.First(Function(w) w.Name = name)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Worksheet) Implements IEnumerable(Of Worksheet).GetEnumerator
            Return _list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Owner As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(owner As Workbook, sheet As ISheet)
            Me.Owner = owner
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Sheet.SheetName
            End Get
        End Property

        Public ReadOnly Property Rows(index As Integer) As WorksheetRow
            Get
                Return New WorksheetRow(Me, If(Sheet.GetRow(index), Sheet.CreateRow(index)))
            End Get
        End Property
    End Class

    Public Class WorksheetRow
        Private ReadOnly _ws As Worksheet
        Private ReadOnly _row As IRow

        Friend Sub New(ws As Worksheet, row As IRow)
            _ws = ws
            _row = row
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return _row.RowNum
            End Get
        End Property

        Public ReadOnly Property Cells(index As Integer) As WorksheetCell
            Get
                Return New WorksheetCell(_ws, If(_row.GetCell(index), _row.CreateCell(index)))
            End Get
        End Property
    End Class

    Public Class WorksheetCell
        Private ReadOnly _ws As Worksheet
        Private ReadOnly _cell As ICell

        Friend Sub New(ws As Worksheet, cell As ICell)
            _ws = ws
            _cell = cell
        End Sub

        ''' <summary>Numbers, dates, booleans and text are stored as such; Nothing empties the cell.</summary>
        Public Property Value As Object
            Get
                Select Case _cell.CellType
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(_cell) Then Return _cell.DateCellValue
                        Return _cell.NumericCellValue
                    Case CellType.Boolean : Return _cell.BooleanCellValue
                    Case CellType.String : Return _cell.StringCellValue
                    ' A formula cell gives back its formula text here, unlike Infragistics, whose
                    ' Value on a formula cell gives the formula's calculated result.
                    Case CellType.Formula : Return _cell.CellFormula
                    Case Else : Return Nothing
                End Select
            End Get
            Set(v As Object)
                If v Is Nothing OrElse IsDBNull(v) Then
                    _cell.SetBlank()
                ElseIf TypeOf v Is Date Then
                    _cell.SetCellValue(CDate(v))
                    If Not DateUtil.IsCellDateFormatted(_cell) Then CellFormat.FormatString = "dd/MM/yyyy"
                ElseIf TypeOf v Is Boolean Then
                    _cell.SetCellValue(CBool(v))
                ElseIf IsNumeric(v) AndAlso Not TypeOf v Is String Then
                    _cell.SetCellValue(CDbl(v))
                Else
                    _cell.SetCellValue(v.ToString())
                End If
            End Set
        End Property

        Public ReadOnly Property CellFormat As New WorksheetCellFormat(Me)

        Public Class WorksheetCellFormat
            Private ReadOnly _owner As WorksheetCell

            Friend Sub New(owner As WorksheetCell)
                _owner = owner
            End Sub

            ''' <summary>An Excel number format such as "###,##0.00" or "dd/MM/yyyy".</summary>
            Public Property FormatString As String
                Get
                    Return _owner._cell.CellStyle.GetDataFormatString()
                End Get
                Set(value As String)
                    Dim book = _owner._ws.Owner.Book
                    Dim style = book.CreateCellStyle()
                    style.CloneStyleFrom(_owner._cell.CellStyle)
                    style.DataFormat = book.CreateDataFormat().GetFormat(value)
                    _owner._cell.CellStyle = style
                End Set
            End Property
        End Class
    End Class

End Namespace
