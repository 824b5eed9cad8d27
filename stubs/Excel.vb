' Stand-in for Excel (Microsoft.Office.Interop.Excel), a host program that cannot be had here. It holds
' the workbook's cells in memory and does just what MelraDex asks of them. Nobody can see an invisible
' Excel here: setting Visible to True writes each worksheet to "<sheet name>.csv" in the current folder.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlListObjectSourceType
        xlSrcRange = 1
    End Enum

    Public Enum XlYesNoGuess
        xlYes = 1
    End Enum

    Public Enum XlAutoFillType
        xlFillDefault = 0
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property UserControl As Boolean
        Private _bVisible As Boolean

        Public Property Visible As Boolean
            Get
                Return _bVisible
            End Get
            Set(ByVal value As Boolean)
                _bVisible = value
                If value Then
                    For Each book In Workbooks.Books
                        For Each sheet As Worksheet In book.Worksheets
                            sheet.WriteCsv()
                        Next
                    Next
                End If
            End Set
        End Property
    End Class

    Public Class Workbooks
        Friend ReadOnly Books As New List(Of Workbook)

        ''' <summary>A new workbook with Sheet1, Sheet2 and Sheet3.</summary>
        Public Function Add() As Workbook
            Dim book As New Workbook
            For i = 1 To 3
                book.Worksheets.List.Add(New Worksheet(book.Worksheets, "Sheet" & i))
            Next
            Books.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets
    End Class

    Public Class Sheets
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Worksheet)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                ' Sheets are found by name only: a number such as 1 becomes "1" and gives Nothing,
                ' as an absent name does, where Excel reads a number as a position and raises an
                ' error for an absent name.
                Return List.Find(Function(sheet) sheet.Name = CStr(Index))
            End Get
        End Property

        ' Walks a copy, so that a sheet can be deleted on the way.
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly _sheets As Sheets
        Friend ReadOnly Values As New Dictionary(Of (Row As Integer, Column As Integer), Object)
        Public Property Name As String
        Public ReadOnly Property ListObjects As New ListObjects

        Friend Sub New(ByVal sheets As Sheets, ByVal sName As String)
            _sheets = sheets
            Name = sName
        End Sub

        Public Sub Delete()
            _sheets.List.Remove(Me)
        End Sub

        Public ReadOnly Property Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
            Get
                Return New Range(Me, Row, Column, Row, Column)
            End Get
        End Property

        ''' <summary>The range at an address such as "$B$2:$B$3".</summary>
        Public ReadOnly Property Range(ByVal Cell1 As String) As Range
            Get
                ' Only capital letters are read, while Excel also takes addresses such as "b2".
                Dim cells = Cell1.Replace("$", "").Split(":"c).Select(Function(cell) Me.Cells(
                    CInt(cell.TrimStart("ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray())),
                    cell.TakeWhile(AddressOf Char.IsLetter).Aggregate(0, Function(n, c) n * 26 + AscW(c) - 64))).ToArray()
                Return New Range(Me, cells.First.Row, cells.First.Column, cells.Last.Row, cells.Last.Column)
            End Get
        End Property

        ''' <summary>From A1 to the last row and column that hold a value.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                ' This always starts at A1, where Excel's UsedRange starts at the first used cell.
                Return New Range(Me, 1, 1, Values.Keys.Select(Function(k) k.Row).DefaultIfEmpty(1).Max(),
                                 Values.Keys.Select(Function(k) k.Column).DefaultIfEmpty(1).Max())
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                ' This is just the used range, where Excel's Columns covers every column of the
                ' sheet.
                Return UsedRange
            End Get
        End Property

        Friend Sub WriteCsv()
            Dim used = UsedRange
            Using writer As New StreamWriter(Name & ".csv")
                For Each row In Enumerable.Range(1, used.LastRow)
                    writer.WriteLine(String.Join(",", Enumerable.Range(1, used.LastColumn).Select(
                        Function(column) CsvField(Cells(row, column).Value))))
                Next
            End Using
        End Sub

        Private Shared Function CsvField(ByVal value As Object) As String
            Dim text = Convert.ToString(value, CultureInfo.InvariantCulture)
            If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return text
            Return """" & text.Replace("""", """""") & """"
        End Function
    End Class

    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Friend ReadOnly Row, Column, LastRow, LastColumn As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal iRow As Integer, ByVal iColumn As Integer, ByVal iLastRow As Integer, ByVal iLastColumn As Integer)
            _sheet = sheet
            Row = iRow
            Column = iColumn
            LastRow = iLastRow
            LastColumn = iLastColumn
        End Sub

        ''' <summary>The value of the first cell; setting it sets every cell of the range.</summary>
        Public Property Value As Object
            Get
                Dim cellValue As Object = Nothing
                _sheet.Values.TryGetValue((Row, Column), cellValue)
                Return cellValue
            End Get
            Set(ByVal value As Object)
                ' An array is stored whole in each cell, where Excel spreads its elements across
                ' the cells.
                For r = Row To LastRow
                    For c = Column To LastColumn
                        _sheet.Values((r, c)) = value
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Address As String
            Get
                Dim sAddress = CellAddress(Row, Column)
                Return If(LastRow = Row AndAlso LastColumn = Column, sAddress, sAddress & ":" & CellAddress(LastRow, LastColumn))
            End Get
        End Property

        Private Shared Function CellAddress(ByVal iRow As Integer, ByVal iColumn As Integer) As String
            Dim letters = ""
            While iColumn > 0
                letters = ChrW(65 + (iColumn - 1) Mod 26) & letters
                iColumn = (iColumn - 1) \ 26
            End While
            Return "$" & letters & "$" & iRow
        End Function

        ''' <summary>The first column of the range, one cell a row.</summary>
        Public ReadOnly Property Rows As Range
            Get
                ' Excel's Rows spans every column of each row, so only the row count agrees with
                ' it.
                Return New Range(_sheet, Row, Column, LastRow, Column)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return (LastRow - Row + 1) * (LastColumn - Column + 1)
            End Get
        End Property

        ''' <summary>Cells in memory have no width to fit.</summary>
        Public Sub AutoFit()
        End Sub

        ''' <summary>Writes the records, from the current one to the end, from this cell on.</summary>
        Public Sub CopyFromRecordset(ByVal Data As ADODB.Recordset)
            Dim r = Row
            While Not Data.EOF
                Dim c = Column
                For Each field In Data.Fields
                    _sheet.Cells(r, c).Value = field.Value
                    c += 1
                Next
                Data.MoveNext()
                r += 1
            End While
        End Sub

        ''' <summary>Continues the number series of this range's cells down the destination.</summary>
        Public Sub AutoFill(ByVal Destination As Range, ByVal Type As XlAutoFillType)
            ' Nothing checks that Destination holds this range, which Excel requires, and text in
            ' the source makes CDbl fail where Excel would copy or extend it.
            For c = Destination.Column To Destination.LastColumn
                Dim first = CDbl(_sheet.Cells(Row, c).Value)
                Dim stepValue = If(LastRow > Row, (CDbl(_sheet.Cells(LastRow, c).Value) - first) / (LastRow - Row), 0)
                For r = Destination.Row To Destination.LastRow
                    _sheet.Cells(r, c).Value = first + (r - Row) * stepValue
                Next
            Next
        End Sub
    End Class

    Public Class ListObjects
        Public Function AddEx(Optional ByVal SourceType As XlListObjectSourceType = XlListObjectSourceType.xlSrcRange,
                              Optional ByVal Source As Object = Nothing, Optional ByVal LinkSource As Object = Nothing,
                              Optional ByVal XlListObjectHasHeaders As XlYesNoGuess = XlYesNoGuess.xlYes) As ListObject
            ' Source and the other arguments are ignored and the table is not added to this
            ' collection, unlike Excel, which builds the table over Source.
            Return New ListObject
        End Function
    End Class

    ''' <summary>A table over a range; it changes nothing in the cells.</summary>
    Public Class ListObject
        Public Property Name As String
    End Class

End Namespace
