' Stand-in for Microsoft.Office.Interop.Excel (the Excel host program): an in-memory workbook model
' with the members the suite calls, early or late bound. Workbooks are ClosedXML workbooks; SaveAs/Save
' write a real .xlsx file and Workbooks.Open reads one. Nothing is shown on screen (Visible is kept only).
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

#Region "Application"
    ''' <summary>
    ''' The Excel application: its open workbooks and the active sheet.
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly Prop_Workbooks As New Workbooks(Me)
        Public Property DisplayAlerts() As Boolean = True
        Public Property Visible() As Boolean
        Public Property ScreenUpdating() As Boolean = True

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return Prop_Workbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook() As Workbook
            Get
                Return Prop_Workbooks.Active
            End Get
        End Property

        ''' <summary>
        ''' The active sheet of the active workbook (Nothing without a workbook).
        ''' </summary>
        Public ReadOnly Property ActiveSheet() As Worksheet
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        ''' <summary>
        ''' A range of the active sheet, e.g. Range("A1") or Range("A3", "Z3").
        ''' </summary>
        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Return ActiveSheet.Range(Cell1, Cell2)
        End Function

        ''' <summary>
        ''' Closes every workbook without saving.
        ''' </summary>
        Public Sub Quit()
            Prop_Workbooks.Close()
        End Sub
    End Class

    ''' <summary>
    ''' The application class that interop code creates with New (the same application).
    ''' </summary>
    Public Class ApplicationClass
        Inherits Application
    End Class
#End Region

#Region "Workbooks"
    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly Prop_Application As Application
        Private ReadOnly Prop_List As New List(Of Workbook)

        Friend Sub New(ByVal App As Application)
            Prop_Application = App
        End Sub

        Friend ReadOnly Property Active() As Workbook
            Get
                If Prop_List.Count = 0 Then Return Nothing
                Return Prop_List(Prop_List.Count - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Prop_List.Count
            End Get
        End Property

        ''' <summary>
        ''' 1-based.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                Return Prop_List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' A new workbook with one sheet, "Sheet1".
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim Book As New XLWorkbook()
            Book.Worksheets.Add("Sheet1")
            Return Track(New Workbook(Me, Book, String.Empty))
        End Function

        ''' <summary>
        ''' Reads an .xlsx file (whatever its extension); a "file:" address is taken as its local path.
        ''' </summary>
        Public Function Open(ByVal Filename As String) As Workbook
            Dim Path_Name As String = Workbook.Local_Path(Filename)
            Dim Input As New MemoryStream(File.ReadAllBytes(Path_Name))
            Return Track(New Workbook(Me, New XLWorkbook(Input), Path_Name))
        End Function

        Private Function Track(ByVal Book As Workbook) As Workbook
            Prop_List.Add(Book)
            Return Book
        End Function

        Friend Sub Remove(ByVal Book As Workbook)
            Prop_List.Remove(Book)
        End Sub

        Public Sub Close()
            For Each Book As Workbook In Prop_List.ToArray()
                Book.Close()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Prop_List.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' One workbook, held in memory until it is saved.
    ''' </summary>
    Public Class Workbook
        Private ReadOnly Prop_Owner As Workbooks
        Private ReadOnly Prop_Sheets As Sheets
        Private Prop_FullName As String
        Friend ReadOnly Book As XLWorkbook

        Friend Sub New(ByVal Owner As Workbooks, ByVal XL_Book As XLWorkbook, ByVal File_Name As String)
            Prop_Owner = Owner
            Book = XL_Book
            Prop_FullName = File_Name
            Prop_Sheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property FullName() As String
            Get
                Return Prop_FullName
            End Get
        End Property

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return Prop_Sheets
            End Get
        End Property

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return Prop_Sheets
            End Get
        End Property

        ''' <summary>
        ''' The sheet that is active in the file (the first one for a new workbook).
        ''' </summary>
        Public ReadOnly Property ActiveSheet() As Worksheet
            Get
                Dim Sheet As IXLWorksheet = Book.Worksheets.FirstOrDefault(Function(S) S.TabActive)
                If Sheet Is Nothing Then Sheet = Book.Worksheet(1)
                Return New Worksheet(Sheet)
            End Get
        End Property

        ''' <summary>
        ''' Writes the workbook as an .xlsx file under the given name (every FileFormat is written as .xlsx).
        ''' </summary>
        Public Sub SaveAs(ByVal Filename As Object, Optional ByVal FileFormat As Object = Nothing)
            Prop_FullName = Local_Path(CStr(Filename))
            Save()
        End Sub

        Public Sub Save()
            If Prop_FullName = String.Empty Then Prop_FullName = Path.Combine(Environment.CurrentDirectory, "Book1.xlsx")
            ' Mono's packaging closes the stream it writes, before ClosedXML is done with it.
            Dim Output As New Kept_Stream
            Book.SaveAs(Output)
            File.WriteAllBytes(Prop_FullName, Output.ToArray())
        End Sub

        ''' <summary>
        ''' A memory stream that stays open when it is closed.
        ''' </summary>
        Private Class Kept_Stream
            Inherits MemoryStream

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            End Sub
        End Class

        ''' <summary>
        ''' Closes the workbook; unsaved changes are dropped unless SaveChanges is True.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            Prop_Owner.Remove(Me)
        End Sub

        ''' <summary>
        ''' A file name as the callers give it: a "file:" address becomes its path, and backslashes
        ''' separate folders on any system.
        ''' </summary>
        Friend Shared Function Local_Path(ByVal Name As String) As String
            If Name.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then
                Name = Name.Substring(5).TrimStart("\"c, "/"c)
                If Path.DirectorySeparatorChar = "/"c Then Name = "/" & Name
            End If
            Return Name.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        End Function
    End Class

    ''' <summary>
    ''' The sheets of a workbook, by 1-based number or by name (any case).
    ''' </summary>
    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly Prop_Book As Workbook

        Friend Sub New(ByVal Book As Workbook)
            Prop_Book = Book
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Prop_Book.Book.Worksheets.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim Name As String = CStr(Index)
                    Return New Worksheet(Prop_Book.Book.Worksheets.First(Function(S) String.Equals(S.Name, Name, StringComparison.OrdinalIgnoreCase)))
                End If
                Return New Worksheet(Prop_Book.Book.Worksheet(CInt(Index)))
            End Get
        End Property

        Public Function Add() As Worksheet
            Return New Worksheet(Prop_Book.Book.Worksheets.Add())
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Prop_Book.Book.Worksheets.Select(Function(S) New Worksheet(S)).GetEnumerator()
        End Function
    End Class
#End Region

#Region "Worksheet and Range"
    Public Class Worksheet
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal XL_Sheet As IXLWorksheet)
            Sheet = XL_Sheet
        End Sub

        Public Property Name() As String
            Get
                Return Sheet.Name
            End Get
            Set(ByVal value As String)
                Sheet.Name = value
            End Set
        End Property

        ''' <summary>
        ''' Every cell of the sheet: Cells(row, column), or Cells(n) counting along row 1.
        ''' </summary>
        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property

        ''' <summary>
        ''' From the first to the last used cell (A1 alone on an empty sheet).
        ''' </summary>
        Public ReadOnly Property UsedRange() As Range
            Get
                Dim Used As IXLRange = Sheet.RangeUsed()
                If Used Is Nothing Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, Used.RangeAddress.FirstAddress.RowNumber, Used.RangeAddress.FirstAddress.ColumnNumber,
                                 Used.RangeAddress.LastAddress.RowNumber, Used.RangeAddress.LastAddress.ColumnNumber)
            End Get
        End Property

        ''' <summary>
        ''' Range("B2"), Range("A1:C3") or Range("A3", "Z3").
        ''' </summary>
        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Dim Address As String = CStr(Cell1)
            If Cell2 IsNot Nothing Then Address &= ":" & CStr(Cell2)
            Dim Area As IXLRange = Sheet.Range(Address)
            Return New Range(Me, Area.RangeAddress.FirstAddress.RowNumber, Area.RangeAddress.FirstAddress.ColumnNumber,
                             Area.RangeAddress.LastAddress.RowNumber, Area.RangeAddress.LastAddress.ColumnNumber)
        End Function
    End Class

    ''' <summary>
    ''' A rectangle of cells (rows Row1..Row2, columns Col1..Col2, 1-based) of a sheet.
    ''' </summary>
    Public Class Range
        Implements IEnumerable

        Private ReadOnly Prop_Sheet As Worksheet
        Private ReadOnly Row1, Col1, Row2, Col2 As Integer
        Private ReadOnly Prop_Rows_View As Boolean

        Friend Sub New(ByVal Sheet As Worksheet, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, Optional ByVal Rows_View As Boolean = False)
            Prop_Sheet = Sheet
            Row1 = R1 : Col1 = C1 : Row2 = R2 : Col2 = C2
            Prop_Rows_View = Rows_View
        End Sub

        Private ReadOnly Property Area() As IXLRange
            Get
                Return Prop_Sheet.Sheet.Range(Row1, Col1, Row2, Col2)
            End Get
        End Property

        Public ReadOnly Property Row() As Integer
            Get
                Return Row1
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return Col1
            End Get
        End Property

        ''' <summary>
        ''' The cells, or the rows when the range was got through Rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                If Prop_Rows_View Then Return Row2 - Row1 + 1
                Return (Row2 - Row1 + 1) * (Col2 - Col1 + 1)
            End Get
        End Property

        Public ReadOnly Property Rows() As Range
            Get
                Return New Range(Prop_Sheet, Row1, Col1, Row2, Col2, True)
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' The cell at (RowIndex, ColumnIndex) from the top left of the range, or the n-th cell counted
        ''' along the rows. Assigning to it sets the cell's value.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                Return Cell_At(RowIndex, ColumnIndex)
            End Get
            Set(ByVal value As Object)
                Cell_At(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Private Function Cell_At(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
            Dim R, C As Integer
            If ColumnIndex Is Nothing Then
                Dim Width As Integer = Col2 - Col1 + 1
                R = Row1 + (CInt(RowIndex) - 1) \ Width
                C = Col1 + (CInt(RowIndex) - 1) Mod Width
            Else
                R = Row1 + CInt(RowIndex) - 1
                C = Col1 + CInt(ColumnIndex) - 1
            End If
            Return New Range(Prop_Sheet, R, C, R, C)
        End Function

        Public Function Offset(Optional ByVal RowOffset As Object = 0, Optional ByVal ColumnOffset As Object = 0) As Range
            Dim R As Integer = CInt(RowOffset), C As Integer = CInt(ColumnOffset)
            Return New Range(Prop_Sheet, Row1 + R, Col1 + C, Row2 + R, Col2 + C)
        End Function

        Public Function Resize(Optional ByVal RowSize As Object = Nothing, Optional ByVal ColumnSize As Object = Nothing) As Range
            Dim Rows As Integer = If(RowSize Is Nothing, Row2 - Row1 + 1, CInt(RowSize))
            Dim Cols As Integer = If(ColumnSize Is Nothing, Col2 - Col1 + 1, CInt(ColumnSize))
            Return New Range(Prop_Sheet, Row1, Col1, Row1 + Rows - 1, Col1 + Cols - 1)
        End Function

        ''' <summary>
        ''' One cell: its value (Nothing when empty). Several: a 1-based two-dimensional array.
        ''' Setting a scalar fills every cell; a one-dimensional array fills the cells along the rows,
        ''' a two-dimensional one cell by cell.
        ''' </summary>
        Public Property Value() As Object
            Get
                If Row1 = Row2 AndAlso Col1 = Col2 Then Return Get_Cell(Row1, Col1)
                Dim Values As Array = Array.CreateInstance(GetType(Object), New Integer() {Row2 - Row1 + 1, Col2 - Col1 + 1}, New Integer() {1, 1})
                For R As Integer = Row1 To Row2
                    For C As Integer = Col1 To Col2
                        Values.SetValue(Get_Cell(R, C), R - Row1 + 1, C - Col1 + 1)
                    Next
                Next
                Return Values
            End Get
            Set(ByVal value As Object)
                Dim Values As Array = TryCast(value, Array)
                Dim I As Integer = 0
                For R As Integer = Row1 To Row2
                    For C As Integer = Col1 To Col2
                        If Values Is Nothing Then
                            Set_Cell(R, C, value)
                        ElseIf Values.Rank = 1 Then
                            If I < Values.Length Then Set_Cell(R, C, Values.GetValue(Values.GetLowerBound(0) + I))
                            I += 1
                        Else
                            Set_Cell(R, C, Values.GetValue(Values.GetLowerBound(0) + R - Row1, Values.GetLowerBound(1) + C - Col1))
                        End If
                    Next
                Next
            End Set
        End Property

        Public Property Value2() As Object
            Get
                Return Value
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property Text() As String
            Get
                Return Prop_Sheet.Sheet.Cell(Row1, Col1).GetFormattedString()
            End Get
        End Property

        Private Function Get_Cell(ByVal R As Integer, ByVal C As Integer) As Object
            Dim Cell As IXLCell = Prop_Sheet.Sheet.Cell(R, C)
            If Cell.IsEmpty() Then Return Nothing
            Return Cell.Value
        End Function

        ''' <summary>
        ''' Text in a text-formatted ("@") cell stays text, as "007" does in Excel.
        ''' </summary>
        Private Sub Set_Cell(ByVal R As Integer, ByVal C As Integer, ByVal V As Object)
            Dim Cell As IXLCell = Prop_Sheet.Sheet.Cell(R, C)
            If V Is Nothing OrElse TypeOf V Is DBNull Then
                Cell.Clear(XLClearOptions.Contents)
            ElseIf Cell.Style.NumberFormat.Format = "@" Then
                Cell.SetValue(CStr(V))
                Cell.DataType = XLDataType.Text
            Else
                Cell.Value = V
            End If
        End Sub

        ''' <summary>
        ''' The number format of the cells ("@" is text).
        ''' </summary>
        Public Property NumberFormat() As Object
            Get
                Return Area.FirstCell().Style.NumberFormat.Format
            End Get
            Set(ByVal value As Object)
                Area.Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(Area)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim List As New List(Of Range)
            For R As Integer = Row1 To Row2
                For C As Integer = Col1 To Col2
                    List.Add(New Range(Prop_Sheet, R, C, R, C))
                Next
            Next
            Return List.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' The font of a range.
    ''' </summary>
    Public Class Font
        Private ReadOnly Prop_Area As IXLRange

        Friend Sub New(ByVal Area As IXLRange)
            Prop_Area = Area
        End Sub

        Public Property Bold() As Object
            Get
                Return Prop_Area.FirstCell().Style.Font.Bold
            End Get
            Set(ByVal value As Object)
                Prop_Area.Style.Font.Bold = CBool(value)
            End Set
        End Property
    End Class
#End Region

End Namespace
