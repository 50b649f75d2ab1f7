' Stand-in for the Excel host program (Microsoft.Office.Interop.Excel, a COM server not to be had
' here). It shows no window: it keeps the workbooks, sheets and cell values the caller writes, so
' the caller can run and its output can be read back. Only the members the grid calls are here.
' CreateObject("Excel.Application") or the full name of Application finds it (Mono's
' Microsoft.VisualBasic looks the name up among the classes of the program's assemblies).
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlWBATemplate
        xlWBATWorksheet = -4167
    End Enum

    Public Enum XlBuiltInDialog
        xlDialogOpen = 1
    End Enum

    Public Class Application
        ''' <summary>Every instance started in this process, in order (stands for the running Excels).</summary>
        Public Shared ReadOnly Started As New List(Of Application)

        Public Sub New()
            SyncLock Started
                Started.Add(Me)
            End SyncLock
            Workbooks = New Workbooks()
            Dialogs = New Dialogs(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property Dialogs As Dialogs
        Public Property Visible As Boolean
        Public Property UserControl As Boolean
        Public Property DefaultFilePath As String = ""
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic

        Public ReadOnly Property Version As String
            Get
                ' A fixed version string; Excel reports the version that is installed.
                Return "16.0"
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Sub Quit()
            ' Only hides the instance, which keeps its workbooks and stays in Started; Excel would
            ' shut down.
            Visible = False
        End Sub
    End Class

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Private ReadOnly _list As New List(Of Workbook)

        ''' <summary>
        ''' Template is ignored and every workbook starts with one sheet, while a default Excel
        ''' workbook gets the number of sheets its SheetsInNewWorkbook setting names.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim book As New Workbook()
            _list.Add(book)
            Return book
        End Function

        ''' <summary>A workbook by its 1-based position.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                ' A name such as "Book1" fails in CInt here; Excel also finds a workbook or sheet
                ' by its name.
                Return _list(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets()
        Public Property Name As String = ""
        ''' <summary>True once saved; the stand-in keeps the workbook in memory and writes no file.</summary>
        Public Property Saved As Boolean

        Public Sub New()
            Worksheets.Add()
        End Sub

        Public Sub Save()
            Saved = True
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Worksheets.Active
            End Get
        End Property
    End Class

    Public Class Sheets
        Private ReadOnly _list As New List(Of Worksheet)
        Friend Active As Worksheet

        ''' <summary>Adds a sheet, makes it the active one and returns it.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing,
                            Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            ' Before, After, Count and Type are ignored and the sheet goes to the end of the list;
            ' Excel inserts the new sheet before the active one when neither Before nor After is
            ' given.
            Active = New Worksheet()
            _list.Add(Active)
            Return Active
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                Return _list(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Values As New Dictionary(Of String, Object)
        Friend ReadOnly Fonts As New Dictionary(Of String, Font)
        Friend ReadOnly Interiors As New Dictionary(Of String, Interior)
        Public ReadOnly Property PageSetup As New PageSetup()

        ''' <summary>All cells; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, RangeKind.Cells, 1, 1, Excel.Range.Max, Excel.Range.Max)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, RangeKind.Rows, 1, 1, Excel.Range.Max, Excel.Range.Max)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, RangeKind.Columns, 1, 1, Excel.Range.Max, Excel.Range.Max)
            End Get
        End Property

        ''' <summary>The block from the first to the last cell that holds a value.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                ' Starts at A1 whatever the first used cell is, and an empty sheet gives A1 alone;
                ' Excel's block begins at the first used cell and also counts cells that only
                ' carry formatting.
                Dim r2 As Integer = 1, c2 As Integer = 1
                For Each key As String In Values.Keys
                    Dim p As String() = key.Split(","c)
                    r2 = Math.Max(r2, CInt(p(0)))
                    c2 = Math.Max(c2, CInt(p(1)))
                Next
                Return New Range(Me, RangeKind.Cells, 1, 1, r2, c2)
            End Get
        End Property

        ''' <summary>Range("A1"), Range("A1:C3") or Range(cell, cell).</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = If(TypeOf Cell1 Is Range, DirectCast(Cell1, Range), Excel.Range.FromAddress(Me, CStr(Cell1)))
                If Cell2 Is Nothing Then Return a
                Dim b As Range = If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range), Excel.Range.FromAddress(Me, CStr(Cell2)))
                Return New Range(Me, RangeKind.Cells, Math.Min(a.Row1, b.Row1), Math.Min(a.Col1, b.Col1),
                                 Math.Max(a.Row2, b.Row2), Math.Max(a.Col2, b.Col2))
            End Get
        End Property
    End Class

    Friend Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    Public Class Range
        Friend Const Max As Integer = 1048576
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Kind As RangeKind
        Friend ReadOnly Row1, Col1, Row2, Col2 As Integer

        Friend Sub New(sheet As Worksheet, kind As RangeKind, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.Sheet = sheet
            Me.Kind = kind
            Me.Row1 = row1 : Me.Col1 = col1 : Me.Row2 = row2 : Me.Col2 = col2
        End Sub

        Friend Shared Function FromAddress(sheet As Worksheet, address As String) As Range
            Dim parts As String() = address.Replace("$", "").Split(":"c)
            Dim a As Integer() = CellOf(parts(0))
            Dim b As Integer() = CellOf(parts(parts.Length - 1))
            Return New Range(sheet, RangeKind.Cells, a(0), a(1), b(0), b(1))
        End Function

        Private Shared Function CellOf(address As String) As Integer()
            Dim i As Integer = 0
            While i < address.Length AndAlso Char.IsLetter(address(i))
                i += 1
            End While
            Return {CInt(address.Substring(i)), ColumnNumber(address.Substring(0, i))}
        End Function

        ''' <summary>"A" is 1, "Z" 26, "AA" 27.</summary>
        Private Shared Function ColumnNumber(letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        Private ReadOnly Property Key As String
            Get
                Return Row1 & "," & Col1 & "," & Row2 & "," & Col2
            End Get
        End Property

        ''' <summary>Cells(row, column) of a block, the n-th row of Rows, the n-th column of Columns.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Select Case Kind
                    Case RangeKind.Rows
                        Dim r As Integer = Row1 + CInt(RowIndex) - 1
                        Return New Range(Sheet, RangeKind.Cells, r, Col1, r, Col2)
                    Case RangeKind.Columns
                        Dim c As Integer = Col1 + CInt(RowIndex) - 1
                        Return New Range(Sheet, RangeKind.Cells, Row1, c, Row2, c)
                    Case Else
                        Dim col As Integer = If(TypeOf ColumnIndex Is String, ColumnNumber(CStr(ColumnIndex)), CInt(ColumnIndex))
                        Dim r As Integer = Row1 + CInt(RowIndex) - 1, c As Integer = Col1 + col - 1
                        Return New Range(Sheet, RangeKind.Cells, r, c, r, c)
                End Select
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ''' <summary>A cell's value; set on a block, a 2-D array fills it from its first element on.</summary>
        Public Property Value As Object
            Get
                ' Gives only the top-left cell's value even for a block, where Excel returns a 2-D
                ' array.
                Dim v As Object = Nothing
                Sheet.Values.TryGetValue(Row1 & "," & Col1, v)
                Return v
            End Get
            Set(value As Object)
                ' A 1-D array is stored whole in every cell, and a smaller 2-D array leaves the
                ' rest of the block as it was; Excel spreads a 1-D array across the columns and
                ' puts #N/A in cells beyond a smaller array.
                Dim arr As Array = TryCast(value, Array)
                If arr IsNot Nothing AndAlso arr.Rank = 2 Then
                    For r As Integer = 0 To Math.Min(Row2 - Row1, arr.GetLength(0) - 1)
                        For c As Integer = 0 To Math.Min(Col2 - Col1, arr.GetLength(1) - 1)
                            SetCell(Row1 + r, Col1 + c, arr.GetValue(arr.GetLowerBound(0) + r, arr.GetLowerBound(1) + c))
                        Next
                    Next
                Else
                    For r As Integer = Row1 To Row2
                        For c As Integer = Col1 To Col2
                            SetCell(r, c, value)
                        Next
                    Next
                End If
            End Set
        End Property

        Private Sub SetCell(row As Integer, col As Integer, value As Object)
            If value Is Nothing Then
                Sheet.Values.Remove(row & "," & col)
            Else
                Sheet.Values(row & "," & col) = value
            End If
        End Sub

        Public ReadOnly Property Font As Font
            Get
                ' Formatting is kept under this range's exact corners, so a font set on A1:C1 is
                ' not the one Cells(1, 1).Font returns; Excel applies it to each cell of the
                ' range.
                Return Kept(Sheet.Fonts)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return Kept(Sheet.Interiors)
            End Get
        End Property

        ''' <summary>This range's entry in one of the sheet's tables, made on first use.</summary>
        Private Function Kept(Of T As New)(table As Dictionary(Of String, T)) As T
            Dim v As T = Nothing
            If Not table.TryGetValue(Key, v) Then
                v = New T()
                table(Key) = v
            End If
            Return v
        End Function

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, RangeKind.Rows, Row1, Col1, Row2, Col2)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, RangeKind.Columns, Row1, Col1, Row2, Col2)
            End Get
        End Property

        ''' <summary>Column widths are not kept: nothing to do.</summary>
        Public Function AutoFit() As Object
            Return True
        End Function

        ''' <summary>Borders are not kept: nothing to do.</summary>
        Public Function BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing,
                                     Optional ColorIndex As Object = Nothing, Optional Color As Object = Nothing) As Object
            Return True
        End Function

        ''' <summary>Writes the records from the current one on into the rows from this cell down; returns how many.</summary>
        Public Function CopyFromRecordset(Data As Object, Optional MaxRows As Object = Nothing, Optional MaxColumns As Object = Nothing) As Integer
            Dim rs As ADODB.Recordset = DirectCast(Data, ADODB.Recordset)
            Dim count As Integer = 0
            ' MaxRows and MaxColumns are ignored; Excel stops copying at those limits.
            For p As Integer = Math.Max(rs.Position, 0) To rs.Records.Count - 1
                Dim record As Object() = rs.Records(p)
                For c As Integer = 0 To record.Length - 1
                    SetCell(Row1 + count, Col1 + c, If(TypeOf record(c) Is DBNull, Nothing, record(c)))
                Next
                count += 1
            Next
            rs.Position = rs.Records.Count
            Return count
        End Function
    End Class

    Public Class Font
        Public Property Name As Object
        Public Property Bold As Object
    End Class

    Public Class Interior
        Public Property ColorIndex As Object
    End Class

    Public Class PageSetup
        Public Property LeftHeader As String
        Public Property RightHeader As String
        Public Property HeaderMargin As Double
        Public Property BottomMargin As Double
        Public Property LeftMargin As Double
        Public Property RightMargin As Double
        Public Property TopMargin As Double
    End Class

    Public Class Dialogs
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Default Public ReadOnly Property Item(Index As XlBuiltInDialog) As Dialog
            Get
                ' Index is ignored, so every built-in dialog acts as the open dialog.
                Return New Dialog(_app)
            End Get
        End Property
    End Class

    Public Class Dialog
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        ''' <summary>The open dialog: opens the file named first into a new workbook, one line a row in column A.</summary>
        Public Function Show(ParamArray Args As Object()) As Boolean
            ' No dialog is shown and the first argument is opened at once; Excel's open dialog
            ' lets the user pick a file, taking that argument only as the name it starts with.
            If Args.Length = 0 OrElse Not File.Exists(CStr(Args(0))) Then Return False
            Dim book As Workbook = _app.Workbooks.Add()
            book.Name = Path.GetFileName(CStr(Args(0)))
            Dim sheet As Worksheet = DirectCast(book.ActiveSheet, Worksheet)
            Dim row As Integer = 1
            For Each line As String In File.ReadAllLines(CStr(Args(0)))
                sheet.Cells(row, 1) = line
                row += 1
            Next
            Return True
        End Function
    End Class

End Namespace
