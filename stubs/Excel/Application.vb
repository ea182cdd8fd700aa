' Stand-in for Microsoft Excel's automation object, which FixExcel reaches late-bound through
' CreateObject("Excel.Application"). There is no Excel or COM here: this class library reads the
' .xls file itself through ExcelDataReader and offers only the members that FixExcel calls.
<ProgId("Excel.Application")>
Public Class Application
    Public Property Visible As Boolean
    Public ReadOnly Property Workbooks As New Workbooks

    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Public Function Open(ByVal filename As String) As Workbook
        Return New Workbook(filename)
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property Worksheets As New Sheets

    ' Reads every worksheet of the file at once, so the file is not held open afterwards.
    Public Sub New(ByVal filename As String)
        Using stream = File.Open(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using reader = ExcelDataReader.ExcelReaderFactory.CreateBinaryReader(stream)
                Do
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        ' GetValues is not supported under Mono, so each cell is read alone.
                        Dim row(reader.FieldCount - 1) As Object
                        For column = 0 To reader.FieldCount - 1
                            row(column) = reader.GetValue(column)
                        Next
                        rows.Add(row)
                    End While
                    Worksheets.Add(New Worksheet(rows))
                Loop While reader.NextResult()
            End Using
        End Using
    End Sub

    Public Sub Close(ByVal SaveChanges As Boolean)
    End Sub
End Class

Public Class Sheets
    Inherits List(Of Worksheet)

    ' Excel numbers its worksheets from 1.
    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Worksheet
        Get
            Return MyBase.Item(index - 1)
        End Get
    End Property
End Class

Public Class Worksheet
    ' cells(row - 1)(column - 1) is the cell as read from the file; Range gives it as Excel's Value.
    Private ReadOnly cells As List(Of Object())

    Public ReadOnly Property UsedRange As Range

    Public Sub New(ByVal cells As List(Of Object()))
        Me.cells = cells
        ' The used range runs from the first to the last non-empty row and column.
        Dim firstRow = 0, lastRow = 0, firstColumn = 0, lastColumn = 0
        For row = 1 To cells.Count
            For column = 1 To cells(row - 1).Length
                If Not IsEmpty(cells(row - 1)(column - 1)) Then
                    If firstRow = 0 Then firstRow = row
                    lastRow = row
                    If firstColumn = 0 OrElse column < firstColumn Then firstColumn = column
                    If column > lastColumn Then lastColumn = column
                End If
            Next
        Next
        UsedRange = New Range(Nothing, lastRow - firstRow + 1, lastColumn - firstColumn + 1)
    End Sub

    ' address is one cell in A1 form, such as "H12".
    Public Function Range(ByVal address As String) As Range
        Dim letters = address.TrimEnd("0123456789".ToCharArray())
        Dim row = Integer.Parse(address.Substring(letters.Length))
        Dim column = 0
        For Each letter In letters.ToUpperInvariant()
            column = column * 26 + AscW(letter) - AscW("A"c) + 1
        Next
        Dim value As Object = Nothing
        If row <= cells.Count AndAlso column <= cells(row - 1).Length Then value = cells(row - 1)(column - 1)
        If IsEmpty(value) Then value = Nothing
        Return New Range(value, 1, 1)
    End Function

    Private Shared Function IsEmpty(ByVal value As Object) As Boolean
        Return value Is Nothing OrElse value Is DBNull.Value OrElse (TypeOf value Is String AndAlso CStr(value).Length = 0)
    End Function
End Class

Public Class Range
    Public ReadOnly Property Value As Object
    Public ReadOnly Property Rows As Counted
    Public ReadOnly Property Columns As Counted

    Public Sub New(ByVal value As Object, ByVal rowCount As Integer, ByVal columnCount As Integer)
        Me.Value = value
        Rows = New Counted(rowCount)
        Columns = New Counted(columnCount)
    End Sub
End Class

Public Class Counted
    Public ReadOnly Property Count As Integer

    Public Sub New(ByVal count As Integer)
        Me.Count = count
    End Sub
End Class
