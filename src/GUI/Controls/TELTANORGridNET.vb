Imports LorroZo.TELTANORNetBase
Imports LorroZo.Databases
Imports LorroZo.GUI.Controls
Imports System.Drawing.Printing

Namespace GUI.Controls
''' <summary>
''' Each instance takes an ID from the shared _InstanceCount in its constructor. The Shared export,
''' recordset and display-index routines take the grid as an argument, and those whose parameter is
''' DataGridView work on any grid, not only this class.
''' </summary>
Public Class TELTANORGridNET
    Inherits System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Raster-operation argument passed to BitBlt as its last parameter in ExportToBitmapFile; it
    ''' is used as it stands.
    ''' </summary>
    Private Const SRC = 13369376

#Region "   Provider for import functionality "
    ''' <summary>
    ''' Per-column type kept in gImportColumnType. ImportColumns gives every column eCITString until
    ''' a caller changes it through ImportColumnType, and the members have explicit numbers, so
    ''' reordering them does not change stored values.
    ''' </summary>
    Public Enum ColumnImportType
        eCITString = 0
        eCITNumeric = 1
        eCITAcctClass = 2
        eCITBoolean = 3
        eCITAutoSerialIndex = 4
    End Enum

    ''' <summary>
    ''' ImportRows and ImportGetCellData read the import results from gImportDataTable, and the
    ''' ImportDataTable and ImportDataset properties expose both objects. Within this class they are
    ''' only read; Friend access lets other code in the assembly fill them.
    ''' </summary>
    Friend gImportDataset As New DataSet("ImportDataSet")
    Friend gImportDataTable As New DataTable("ImportTable")
    ''' <summary>
    ''' ImportUserData sets this to True before the import dialog opens and returns its negation
    ''' afterwards. This class never sets it back to False, so an import is reported as successful
    ''' only when other code with Friend access clears it during ShowGridImport.
    ''' </summary>
    Friend _ImportCancelled As Boolean = False

    ''' <summary>
    ''' Number of import columns as last set through ImportColumns, whose setter also re-creates and
    ''' resets every per-column array.
    ''' </summary>
    Friend gImportColumns As Integer = 0
    Friend gImportBypassRowsWithDuplicateData As Boolean = False
    ''' <summary>
    ''' Upper limit on imported rows, read and written through ImportMaximumRows. It stays 10000
    ''' unless a caller changes it, and changing the column count does not reset it.
    ''' </summary>
    Friend gImportMaximumRows As Integer = 10000
    Friend gImportProcessEveryAcctLine As Boolean = False
    Friend gImportAllowFixedLengthFile As Boolean = False
    ''' <summary>
    ''' Column index for the fixed-length row filter, passed to the import form together with the
    ''' filter text. It starts at -1, outside any column index, until a caller sets a real column.
    ''' </summary>
    Friend gImportFixedLengthFileFilterCol As Integer = -1
    Friend gImportFixedLengthFileFilter As String = ""
    Friend gImportReturnFixedLengthFileRow As Boolean = False
    '
    Friend gImportColumnType() As ColumnImportType  ' datatype
    ''' <summary>
    ''' Like all the g*() per-column arrays around it, this stays Nothing until ImportColumns gets a
    ''' positive count. That setter re-creates each array with that many slots and fills in
    ''' defaults; for this one the default is "#############0.00".
    ''' </summary>
    Friend gImportColumnFormat() As String   ' format necessary for conversions
    Friend gImportColumnRequired() As Boolean
    Friend gImportColumnStripAcct() As Boolean
    Friend gImportColumnMinVal() As Double 'Min value column can contain
    Friend gImportColumnMaxVal() As Double  'Max value column can contain
    Friend gImportColumnMinLen() As Integer 'min length a column can contain
    Friend gImportColumnMaxLen() As Integer  'Max length a column can contain
    Friend gImportColumnHeader() As String
    Friend gImportColumnDataName() As String
    Friend gImportColumnNoDuplicates() As Boolean   ' specifies whether the column is to contain duplicate data or not
    Friend gImportColumnInvisible() As Boolean   ' specifies whether the column is to show on the
    Friend gImportColumnDefaultValue() As String  ' default value to use value not in the file
    ''' <summary>
    ''' Fixed-length layout per column. Size, starting position and number of decimals all default
    ''' to 0 when ImportColumns allocates the arrays, so a fixed-length import needs them set after
    ''' the column count.
    ''' </summary>
    Friend gImportColumnFixedLengthSize() As Integer  'specifies the length of the column in a fixed length file
    Friend gImportColumnFixedLengthPosition() As Integer  'specifies the starting psn of columns data from the line
    Friend gImportColumnFixedNumberOfDecimals() As Integer 'specifies the number of decimals a column will contain

#End Region

#Region "   Events "

    ''' <summary>
    ''' Raised by AcctClassLookUp with the current cell's row and column whenever the account-class
    ''' editing control asks for a lookup.
    ''' </summary>
    Public Event AcctClassRequestLookUp(ByVal opRow As Integer, ByVal opCol As Integer)

    Public Event AcctGotFocus(ByVal opDataName As String, ByVal opLastCheck As Date)

    Public Event AfterColumnSort()

    ''' <summary>
    ''' Cancel is ByRef. ClearGrid starts it at False, and any handler that sets it to True stops
    ''' the rows from being cleared.
    ''' </summary>
    Public Event BeforeClear(ByRef Cancel As Boolean)
    Public Event BeforeColumSort(ByVal ColumnNumber As Integer, ByVal Cancel As Boolean)

    ''' <summary>
    ''' Raised from OnCurrentCellChanged with the new cell's row and column plus Rows.Count and
    ''' Columns.Count; the row total includes the new-row placeholder when AllowAddNew is on.
    ''' </summary>
    Public Event ColumnOrRowChange(ByVal CurrentRow As Integer, ByVal CurrentColumn As Integer, ByVal TotalRows As Integer, ByVal TotalColumns As Integer)
    Public Event CommandButtonPressed(ByVal Column As Integer, ByVal Row As Integer)
    Public Event ControlGotFocus()
    Public Event ControlLostFocus()
    Public Event DblClickdataRow()
    ''' <summary>
    ''' Raised from CellValueChanged with the row before the column; for example, a change at row 4,
    ''' column 2 gives "Cell (4, 2) changed".
    ''' </summary>
    Public Event Dirty(ByVal Reason As String)
    Public Event DisplayOnlyCellClicked(ByVal ColumnNumber As Integer, ByVal RowNumber As Integer)
    Public Event DisplayOnlyRowClicked(ByVal RowNumber As Integer)

    Public Event EnterKeyPressed(ByVal RowNumber As Integer, ByVal ColumnNumber As Integer)
    Public Event FetchCellValue(ByVal ColumnNumber As Integer)
    Public Event GridGotFocus()
    Public Event GridLostFocus()
    Public Event NewRowAdded(ByVal ColumnNumber As Integer, ByVal RowNumber As Integer)

    Public Event TELTANORComboBoxClicked(ByVal ColumnNumber As Integer, ByVal RowNumber As Integer)
    Public Event RightMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Single, ByVal Y As Single, ByVal MouseRow As Integer, ByVal MouseColumn As Integer)
    Public Event UserEntryControlGotFocus(ByVal MaxLength As Integer)

    Public Event ValidateCell(ByVal Row As Integer, ByVal Column As Integer, ByVal Value As String, ByVal Cancel As Boolean)
    Public Event ValidateRow(ByVal Row As Integer)

#End Region
    Dim _ChangeCellOnRightClick As Boolean = False
    ''' <summary>
    ''' Mirrors Editable; the EditMode that the Editable setter chooses is what actually controls
    ''' whether users can edit.
    ''' </summary>
    Dim _Editable As Boolean = False
    Dim _FileSaveLocation As String = Nothing
    Dim _ImportFileLocation As String = Nothing
    ''' <summary>
    ''' Both start True. ImportUserData hands them to the import form and overwrites them with the
    ''' form's values when it returns.
    ''' </summary>
    Dim _ImportRemoveHeader As Boolean = True
    Dim _ImportAppendData As Boolean = True


    Dim _CurrentTELTANORTag As String = Nothing

    ''' <summary>
    ''' Snapshot of DefaultCellStyle taken by the constructor. The Remove* colour methods copy
    ''' colours back from it, so they restore the colours the grid had when it was built, not any
    ''' later change to DefaultCellStyle.
    ''' </summary>
    Dim _DefaultCellStyle As DataGridViewCellStyle

    ''' <summary>
    ''' Order matters here. The grid-line colour and the default cell style are captured before any
    ''' caller can change them, so ShowHideGridLines and the Remove* colour methods later restore
    ''' construction-time values. Each construction adds one to the shared counter before copying
    ''' it, so the first grid gets ID 1, the second ID 2, and so on.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'for the color of the selected row in the print function

        AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(-1331)

        _GridLineColor = Me.GridColor
        _DefaultCellStyle = Me.DefaultCellStyle.Clone

        SetupDefaultAccountClass()

        ' _InstanceCount is only ever incremented, so an ID is not handed out again when an
        ' earlier grid goes away.
        _InstanceCount += 1
        Me._ID = _InstanceCount
    End Sub

#Region "Tab Key Functionality"
    ''' <summary>
    ''' Direction flag for the automatic tab out of read-only cells. CellEnter sends Shift+Tab
    ''' instead of Tab while it is True and then resets it to False, so a host sets it through
    ''' ProcessBackTabKeyPressed before each backward move.
    ''' </summary>
    Dim _BackTabKeyPressed As Boolean = False
    Public Property ProcessBackTabKeyPressed() As Boolean
        Get
            Return _BackTabKeyPressed
        End Get
        Set(ByVal Value As Boolean)
            _BackTabKeyPressed = Value
        End Set
    End Property

    ''' <summary>
    ''' Turns on the automatic skip over read-only cells, both in CellEnter for keyboard entry and
    ''' in CellMouseUp for left-click entry.
    ''' </summary>
    Dim _AutoTabInReadOnlyCell As Boolean = False
    Public Property AutoTabInReadOnlyCell() As Boolean
        Get
            Return _AutoTabInReadOnlyCell
        End Get
        Set(ByVal Value As Boolean)
            _AutoTabInReadOnlyCell = Value
        End Set
    End Property
#End Region


#Region "Global Money Text Box"

    ''' <summary>
    ''' One money text box per grid, which this class never places on screen. GetCellValue writes
    ''' each money cell's value into its Text and reads the converted value back, so its state is
    ''' whatever the last money cell read left in it.
    ''' </summary>
    Dim _globalMoneyTextBox As New TELTANORMoneyTextBoxControl

    ReadOnly Property GlobalMoneyTextBox() As TELTANORMoneyTextBoxControl
        Get
            Return _globalMoneyTextBox
        End Get
    End Property

#End Region

#Region "Global AccountClass Propertyand its related variable "

    ''' <summary>
    ''' Account-class template for the grid. SetupDefaultAccountClass configures it in the
    ''' constructor, and it is configured again whenever GlobalGLDSYSDistrict receives a non-null
    ''' retriever.
    ''' </summary>
    Dim _globalAccountClass As New TELTANORAccountClass

    ReadOnly Property GlobalAccountClass() As TELTANORAccountClass
        Get
            Return _globalAccountClass
        End Get
    End Property

    ''' <summary>
    ''' Builds a three-field layout of lengths 2, 3 and 5, each with "-" as delimiter and "?" as
    ''' fill character. The preset and starting text are ten "?" characters, matching 2 + 3 + 5, the
    ''' total of the field lengths. FldCount is set before the indexed Fld* properties for fields 0
    ''' to 2 are filled.
    ''' </summary>
    Private Sub SetupDefaultAccountClass()
        ' presetting some properties

        Me.GlobalAccountClass.FldCount = 3
        Me.GlobalAccountClass.FldDefaultFillChar(0) = "?"
        Me.GlobalAccountClass.FldDelimiter(0) = "-"
        Me.GlobalAccountClass.FldLen(0) = 2

        Me.GlobalAccountClass.FldDefaultFillChar(1) = "?"
        Me.GlobalAccountClass.FldDelimiter(1) = "-"
        Me.GlobalAccountClass.FldLen(1) = 3
        Me.GlobalAccountClass.FldNumeric(1) = False

        Me.GlobalAccountClass.FldPresetAllFields = StrDup(10, "?")

        Me.GlobalAccountClass.FldDefaultFillChar(2) = "?"
        Me.GlobalAccountClass.FldDelimiter(2) = "-"
        Me.GlobalAccountClass.FldLen(2) = 5
        Me.GlobalAccountClass.FldNumeric(2) = False

        ' A failure while assigning the starting text is discarded, so this step cannot stop the
        ' grid from being constructed.
        Try
            Me.GlobalAccountClass.Text = StrDup(10, "?")
        Catch ex As Exception

        End Try

    End Sub

    Dim _globalGLDSYSDistrict As IMasterfileRetriever = Nothing
    ''' <summary>
    ''' The setter ignores Nothing and leaves any earlier retriever in place. A non-null value
    ''' re-runs SetUpWithDistrict with the current PresetNewAccountClassColumnWithWildCards, so that
    ''' flag must be set before the district for it to take part. Changing the flag later has no
    ''' effect until a district is assigned again.
    ''' </summary>
    Public Property GlobalGLDSYSDistrict() As IMasterfileRetriever
        Get
            Return _globalGLDSYSDistrict
        End Get
        Set(ByVal Value As IMasterfileRetriever)
            If Not (Value Is Nothing) Then
                _globalGLDSYSDistrict = Value
                TELTANORAccountClass.SetUpWithDistrict(GlobalAccountClass, Value, PresetNewAccountClassColumnWithWildCards)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The account-class editor's lookup request is handed on to the grid's host as
    ''' AcctClassRequestLookUp for the current cell.
    ''' </summary>
    Private Sub TELTANORGridNET_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles Me.EditingControlShowing
        Dim acct As TELTANORAccountClassEditingControl = TryCast(e.Control, TELTANORAccountClassEditingControl)
        If acct Is Nothing Then Exit Sub
        ' DataGridView can hand the same editing control to several cells, so the handler is
        ' removed before it is added. This keeps exactly one subscription, and so one
        ' AcctClassRequestLookUp per request.
        RemoveHandler acct.AccountLookupRequested, AddressOf AcctClassLookUp
        AddHandler acct.AccountLookupRequested, AddressOf AcctClassLookUp
    End Sub

    Private Sub AcctClassLookUp(ByVal sender As Object, ByVal e As EventArgs)
        ' Without a current cell there are no coordinates to report, so the request is dropped.
        If CurrentCell IsNot Nothing Then RaiseEvent AcctClassRequestLookUp(CurrentCell.RowIndex, CurrentCell.ColumnIndex)
    End Sub

#End Region

#Region "   Setting up Grid for Printing "

    ''' <summary>
    ''' One PrintDocument serves PrintGrid, PrintPreview, CalculatePageCount and SetupThePrinting,
    ''' so settings such as Landscape, Copies and DocumentName carry over from one call to the next.
    ''' </summary>
    Private WithEvents _MyPrintDocument As New Printing.PrintDocument

    ''' <summary>
    ''' Built by SetupThePrinting around this grid and _MyPrintDocument each time the print dialog
    ''' is confirmed.
    ''' </summary>
    Private _TELTANORGridNETPrinter As TELTANORGridNETPrinter


    ''' <summary>
    ''' Shared by all instances; the constructor increments it and copies the result into _ID.
    ''' </summary>
    Private Shared _InstanceCount As Long
    Private ReadOnly _ID As Long
    ''' <summary>
    ''' Zero-based page being printed. BeginPrint resets it to 0 and PrintPage advances it after
    ''' each page; PrintPage uses it to pick the bitmap slice for that page.
    ''' </summary>
    Private _CurrentPage As Integer = 0


    ''' <summary>
    ''' _GridLineColor holds the colour that ShowHideGridLines restores. GridColorChanged refreshes
    ''' it for every colour except White, which is _NoGridLineColor, so hiding the lines does not
    ''' overwrite the remembered colour.
    ''' </summary>
    Private _GridLineColor As Color = Color.Black
    Private _NoGridLineColor As Color = Color.White

    ''' <summary>
    ''' _JustCalculateNoOfPages switches PrintPage into counting mode and _NoOfPages receives the
    ''' count. _WaitingForNoOfPages is the flag CalculatePageCount spins on until PrintPage clears
    ''' it.
    ''' </summary>
    Private _JustCalculateNoOfPages As Boolean
    Private _NoOfPages As Integer
    Private _WaitingForNoOfPages As Boolean

    Public Property JustCalculateNoOfPages() As Boolean
        Get
            Return _JustCalculateNoOfPages
        End Get
        Set(ByVal Value As Boolean)
            _JustCalculateNoOfPages = Value
        End Set
    End Property


    Public ReadOnly Property ID() As Long
        Get

            Return Me._ID

        End Get
    End Property



    Public Shared ReadOnly Property InstanceCount() As Long
        Get

            Return _InstanceCount

        End Get
    End Property

    'Restoring method to redraw columns when data extends beyond page
    Private _ColumnType As GridColumnType
    Enum GridColumnType
        eNone = 0
        eGrowToFit = 1
        eLargestString = 2
        eRestoreColumnWidth = 3
    End Enum

    Public Property ColumnType() As GridColumnType
        Get
            Return _ColumnType
        End Get
        Set(ByVal value As GridColumnType)
            _ColumnType = value
        End Set
    End Property


    ''' <summary>
    ''' Read only inside the GlobalGLDSYSDistrict setter, which passes it to SetUpWithDistrict.
    ''' </summary>
    Private _presetNewAccountClassColumnWithWildCards As Boolean = False

    Public Property PresetNewAccountClassColumnWithWildCards() As Boolean
        Get
            Return _presetNewAccountClassColumnWithWildCards
        End Get
        Set(ByVal Value As Boolean)

            _presetNewAccountClassColumnWithWildCards = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reports True only for WrapMode True, so NotSet reads as False. Setting the property always
    ''' writes True or False, so the NotSet state is gone after the first assignment.
    ''' </summary>
    Public Property WordWrap() As Boolean
        Get
            Return Me.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Me.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Else
                Me.DefaultCellStyle.WrapMode = DataGridViewTriState.False
            End If
        End Set
    End Property

#Region "Grid Property setups"
    Private _SmartCombo As Boolean

    Public Property SmartCombo() As Boolean
        Get
            Return Me._SmartCombo
        End Get
        Set(ByVal Value As Boolean)
            Me._SmartCombo = Value
        End Set
    End Property

#Region "Row Related Properties"
    ''' <summary>
    ''' Maps to RowTemplate.Height, so a new value applies to rows added afterwards and does not
    ''' resize rows already in the grid.
    ''' </summary>
    Public Property RowHeight() As Integer
        Get
            Return Me.RowTemplate.Height
        End Get
        Set(ByVal Value As Integer)
            Me.RowTemplate.Height = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when there is no current cell; GetCurrentRow and the MoveTo* methods rely on that
    ''' value.
    ''' </summary>
    Public ReadOnly Property RowIndex() As Integer
        Get
            If Me.CurrentCell Is Nothing Then
                Return (-1)
            Else
                Return Me.CurrentCell.RowIndex

            End If

        End Get
    End Property

    ''' <summary>
    ''' With no current cell it falls back to the last row in the collection, which is the new-row
    ''' placeholder when AllowAddNew is on. It returns Nothing only when the grid has no rows at
    ''' all.
    ''' </summary>
    Public ReadOnly Property Row() As DataGridViewRow
        Get
            If Me.CurrentCell Is Nothing Then
                If Me.Rows.Count = 0 Then
                    Return Nothing
                Else
                    Return Me.Rows(Me.Rows.Count - 1)
                End If
            Else
                Return Me.CurrentCell.OwningRow
            End If
        End Get
    End Property

#End Region

    Dim _Persistence As Boolean

    Public Property Persistence() As Boolean
        Get
            Return Me._Persistence
        End Get
        Set(ByVal Value As Boolean)
            Me._Persistence = Value
        End Set
    End Property

    ''' <summary>
    ''' _LastColIndex, _LastRowIndex, _LastCol and _LastRow are written only by
    ''' OnCurrentCellChanged, and only when a current cell exists. They therefore keep the last real
    ''' position after CurrentCell becomes Nothing. Before any cell has been current, the indices
    ''' are 0 and the objects are Nothing.
    ''' </summary>
    Dim _LastColIndex As Integer
    Public ReadOnly Property LastColIndex() As Integer
        Get
            Return Me._LastColIndex

        End Get
    End Property

    Dim _LastRowIndex As Integer
    Public ReadOnly Property LastRowIndex() As Integer
        Get
            Return Me._LastRowIndex
        End Get
    End Property

    Dim _LastCol As DataGridViewColumn

    Public ReadOnly Property LastCol() As DataGridViewColumn
        Get
            Return Me._LastCol
        End Get
    End Property

    Dim _LastRow As DataGridViewRow

    Public ReadOnly Property LastRow() As DataGridViewRow
        Get
            Return Me._LastRow
        End Get
    End Property

    Dim _InterceptTabs As Boolean

    Public Property InterceptTabs() As Boolean
        Get
            Return Me._InterceptTabs
        End Get
        Set(ByVal Value As Boolean)
            Me._InterceptTabs = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading Handle creates the window handle if it does not exist yet.
    ''' </summary>
    Public ReadOnly Property Hwnd() As System.IntPtr
        Get
            Return Me.Handle
        End Get
    End Property

    Public Property HeaderFont() As Font

        Get

            Return Me.ColumnHeadersDefaultCellStyle.Font

        End Get

        Set(ByVal Value As Font)

            Me.ColumnHeadersDefaultCellStyle.Font = Value

        End Set

    End Property

    ''' <summary>
    ''' The setter builds a new font from the current name and size with only Bold or Regular, so
    ''' any italic, underline or strikeout on the header font is dropped.
    ''' </summary>
    Public Property HeaderBold() As Boolean

        Get

            Return Me.ColumnHeadersDefaultCellStyle.Font.Bold

        End Get

        Set(ByVal Value As Boolean)

            If Value = True Then
                Me.ColumnHeadersDefaultCellStyle.Font = New Font(Me.ColumnHeadersDefaultCellStyle.Font.Name, Me.ColumnHeadersDefaultCellStyle.Font.Size, FontStyle.Bold)
            Else
                Me.ColumnHeadersDefaultCellStyle.Font = New Font(Me.ColumnHeadersDefaultCellStyle.Font.Name, Me.ColumnHeadersDefaultCellStyle.Font.Size, FontStyle.Regular)
            End If

        End Set

    End Property

    Dim _HaveColumnsBeenCreated As Boolean
    Public ReadOnly Property HaveColumnsBeenCreated() As Boolean
        Get
            Return Me._HaveColumnsBeenCreated
        End Get
    End Property

    Dim _GrowingCombo As Boolean

    Public Property GrowingCombo() As Boolean
        Get
            Return Me._GrowingCombo
        End Get
        Set(ByVal Value As Boolean)
            Me._GrowingCombo = Value
        End Set
    End Property

    ''' <summary>
    ''' Alias for AllowUserToAddRows. When True, the grid carries a new-row placeholder that counts
    ''' in RowCount and Rows.Count.
    ''' </summary>
    Public Property AllowAddNew() As Boolean
        Get
            Return MyBase.AllowUserToAddRows
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowUserToAddRows = Value
        End Set
    End Property


    Public Property ChangeCellOnRightClick() As Boolean
        Get
            Return _ChangeCellOnRightClick
        End Get
        Set(ByVal Value As Boolean)
            _ChangeCellOnRightClick = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when there is no current cell, as RowIndex does.
    ''' </summary>
    Public ReadOnly Property ColIndex() As Integer
        Get
            If Me.CurrentCell Is Nothing Then
                Return -1
            Else
                Return Me.CurrentCell.ColumnIndex
            End If
        End Get
    End Property

    Public ReadOnly Property Col() As DataGridViewColumn
        Get
            If Me.CurrentCell Is Nothing Then
                Return Nothing
            Else
                Return Me.CurrentCell.OwningColumn
            End If
        End Get
    End Property

    ''' <summary>
    ''' False switches to EditProgrammatically, so users cannot start editing and only code calling
    ''' BeginEdit can. True switches to EditOnEnter, so editing begins as soon as a cell becomes
    ''' current.
    ''' </summary>
    Public Property Editable() As Boolean
        Get
            Return _Editable
        End Get
        Set(ByVal Value As Boolean)
            _Editable = Value
            If Value = False Then
                Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Else
                Me.EditMode = DataGridViewEditMode.EditOnEnter
            End If

        End Set
    End Property

    Public Property FileSaveLocation() As String
        Get
            Return _FileSaveLocation
        End Get
        Set(ByVal Value As String)
            _FileSaveLocation = Value
        End Set
    End Property

    Public Property ImportFileLocation() As String
        Get
            Return _ImportFileLocation
        End Get
        Set(ByVal Value As String)
            _ImportFileLocation = Value
        End Set
    End Property

    Public Property ImportRemoveHeader() As Boolean
        Get
            Return _ImportRemoveHeader
        End Get
        Set(ByVal Value As Boolean)
            _ImportRemoveHeader = Value
        End Set
    End Property

    Public Property ImportAppendData() As Boolean
        Get
            Return _ImportAppendData
        End Get
        Set(ByVal Value As Boolean)
            _ImportAppendData = Value
        End Set
    End Property

    ''' <summary>
    ''' The trailing backslash lets callers append a file name directly, as ExportToWord does with
    ''' FileSaveLocation.
    ''' </summary>
    Public Function GetDefaultFileSaveLocation() As String
        Return TELTANORGlobal.TELTANORPathDataQCCUser & "\temp\"
    End Function


#Region "ForeColor Property on Indexer"

    ''' <summary>
    ''' Default property, so grid(col, row) reads or writes one cell's Style.ForeColor. The column
    ''' comes first, matching Item(column, row), and a cell's own style overrides row and column
    ''' colours.
    ''' </summary>
    Default Public Property ForeColor(ByVal ipColumnIndex As Integer, ByVal ipRowIndex As Integer) As Color
        Get
            Return Me.Item(ipColumnIndex, ipRowIndex).Style.ForeColor
        End Get

        Set(ByVal Value As Color)
            Me.Item(ipColumnIndex, ipRowIndex).Style.ForeColor = Value
        End Set
    End Property

#End Region


    Public ReadOnly Property GetCurrentTELTANORTag() As String
        Get
            Return _CurrentTELTANORTag
        End Get
    End Property

    'Restoring method to redraw columns when data extends beyond page


    Public Property GridBold() As Boolean
        Get

            ' As with HeaderBold, the setter keeps only the name and size and sets Bold or
            ' Regular, dropping any other style flags of the cell font.
            Return Me.DefaultCellStyle.Font.Bold

        End Get

        Set(ByVal Value As Boolean)

            If Value = True Then
                Me.DefaultCellStyle.Font = New Font(Me.DefaultCellStyle.Font.Name, Me.DefaultCellStyle.Font.Size, FontStyle.Bold)
            Else
                Me.DefaultCellStyle.Font = New Font(Me.DefaultCellStyle.Font.Name, Me.DefaultCellStyle.Font.Size, FontStyle.Regular)
            End If
        End Set

    End Property

    Public Property GridFont() As Font
        Get
            Return Me.DefaultCellStyle.Font
        End Get
        Set(ByVal Value As Font)
            Me.DefaultCellStyle.Font = Value
        End Set
    End Property
#End Region

    ' This routine needs to be run once colmns width has changed
    ' and before a print run.
    ' Need to set the Display Index for a frozen column to 0
    '

    'The Column Sort functionality was changed to sort the Display Index, but normal sort 
    'will sort the Column index.

    'The Display Index property ensures that the data columns remain in the order that the user expects, regardless
    'of where other underlying program logic adds columns.

    'Modified UpdateDiplayIndices to start at 0 rather than 1
    'This changes how the createcolumns for the grid displays the columns in the grid
    'Inserting a '0' at the first load before other columns are inserted 

    'Minimize cycling through excessive loops.

    Friend Sub UpdateDisplayIndices()
        ' Numbers the visible columns 0, 1, 2 and so on in the order of the Columns collection, so
        ' the on-screen order follows the column index; hidden columns are not given a number. For
        ' example, with A visible, B hidden and C visible, A ends at DisplayIndex 0 and C at 1.
        Dim lAL As Integer = 0
        Dim DataGridViewCol As DataGridViewColumn
        With Me
            For Each DataGridViewCol In .Columns
                If DataGridViewCol.Visible Then
                    DataGridViewCol.DisplayIndex = lAL
                    lAL += 1
                End If
            Next DataGridViewCol
        End With
    End Sub

    ' This routine needs to be run once colmns width has changed
    ' and before a print run.
    ' Need to set the Display Index for a frozen column to 0
    Friend Shared Sub UpdateDisplayIndices(ByVal theGrid As DataGridView)
        ' Same renumbering for any DataGridView passed in, so it also works on grids that are not
        ' this class.
        Dim lAL As Integer = 0
        Dim DataGridViewCol As DataGridViewColumn
        With theGrid
            For Each DataGridViewCol In .Columns
                If DataGridViewCol.Visible Then
                    DataGridViewCol.DisplayIndex = lAL
                    lAL += 1
                End If
            Next DataGridViewCol
        End With
    End Sub

#Region "Printing Functions"
    '0- prints the grid and calculates the no of pages required for the grid
    Private Sub _MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles _MyPrintDocument.PrintPage

        ' We have to capture the output instead of just printing it
        If _JustCalculateNoOfPages Then
            ' Cancelling stops output from this print job, so in counting mode the printer
            ' receives nothing while the sizes below are still measured.
            e.Cancel = True
        End If

        ' check if the form size change is required on the fly

        Dim _formSize As Size
        Dim widthFactor As Integer
        Dim heightFactor As Integer
        ' 1- Change the form size on the fly to accomodate all the data.
        _formSize = Me.Size
        ' The grid is grown to at least its PreferredSize so the bitmap holds every row and
        ' column, not just the part currently on screen. The old size is kept in _formSize, and
        ' the printing branch puts it back after drawing.
        Me.Height = Math.Max(Me.Height, Me.PreferredSize.Height)
        Me.Width = Math.Max(Me.Width, Me.PreferredSize.Width)
        '2-- Now calculate how many pages it would take to print the object
        'Calculate the no of pages: a part of a page, however small, takes a whole page
        widthFactor = Math.Ceiling(Me.Width / (e.MarginBounds.Width))
        heightFactor = Math.Ceiling(Me.Height / (e.MarginBounds.Height))
        Dim NoOfVerticalPages As Integer = widthFactor * heightFactor

        If _JustCalculateNoOfPages Then
            _NoOfPages = NoOfVerticalPages
            e.HasMorePages = False
            _WaitingForNoOfPages = False
        Else
            ' Set up the vertical pages
            e.HasMorePages = (_CurrentPage) < NoOfVerticalPages - 1


            ' now work out which portion of the form
            ' (in terms of the bitmap) will appear on the current printer page
            Dim p1x As Integer
            Dim p1y As Integer

            ' Pages run across before down: the slice's column is the page number Mod widthFactor
            ' and its row is the page number \ widthFactor. With 3 pages across, page 4 starts one
            ' margin width right and one margin height down.
            p1x = (_CurrentPage Mod widthFactor) * e.MarginBounds.Width

            ' need this due to integer rounding
            p1y = (_CurrentPage \ widthFactor) * e.MarginBounds.Height

            ' = current page y location


            With e.Graphics

                ' A fresh bitmap of the enlarged size is drawn for every page, and this page's
                ' slice is copied from it 1:1 into the margin area.
                Dim FormDisplayBMP As New Bitmap(Me.Width, Me.Height)

                ' .DrawImage. doesn't adjust for the VB6 senario point
                ' if bitmap is 1001 pixels wide, the picturebox shows only
                ' 1000 pixels of the bitmap (i.e. starting at 0 and ending up 999)

                Me.DrawToBitmap(FormDisplayBMP, New Rectangle(0, 0, Me.Width, Me.Height))

                .DrawImage(FormDisplayBMP, New Rectangle(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height), New Rectangle(p1x, p1y, e.MarginBounds.Width, e.MarginBounds.Height), GraphicsUnit.Pixel)


            End With


            ' execute the routine after drawing the bitmap
            Me.Size = _formSize

            _CurrentPage += 1

        End If

    End Sub

    ' Every print run starts at the first page, also the one the preview dialog's Print button starts.
    Private Sub _MyPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles _MyPrintDocument.BeginPrint
        _CurrentPage = 0
    End Sub

    ''' <summary>
    ''' Shows a print dialog with page ranges, selection, print-to-file, help and network all turned
    ''' off. Cancel returns False before the shared document is touched. OK copies the chosen
    ''' printer and its default page settings into _MyPrintDocument, sets margins of 40 hundredths
    ''' of an inch on every side, and builds a new TELTANORGridNETPrinter for the heading with an
    ''' 18-point bold title font.
    ''' </summary>
    Private Function SetupThePrinting( _
                                       ByVal ipHeading As String, _
                                       ByVal IsLandscape As Boolean) _
                                       As Boolean

        Dim MyPrintDialog As PrintDialog = New PrintDialog
        MyPrintDialog.AllowCurrentPage = False
        MyPrintDialog.AllowPrintToFile = False
        MyPrintDialog.AllowSelection = False
        MyPrintDialog.AllowSomePages = False
        MyPrintDialog.PrintToFile = False
        MyPrintDialog.ShowHelp = False
        MyPrintDialog.ShowNetwork = False

        If MyPrintDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Return (False)
        End If

        _MyPrintDocument.PrinterSettings = MyPrintDialog.PrinterSettings
        ' Replacing DefaultPageSettings drops any Landscape set earlier on the document; the
        ' PrintGrid and PrintPreview overloads set it again on each call.
        _MyPrintDocument.DefaultPageSettings = MyPrintDialog.PrinterSettings.DefaultPageSettings

        _MyPrintDocument.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)

        ' No need to set the landscape property since the Landscape property is not
        ' giving the user ability to change what he wants on the printer dialog box
        ' Moreover if the user selects something different from a auto property that
        ' informs him of his choice is a big sin

        _TELTANORGridNETPrinter = New TELTANORGridNETPrinter(Me, _
                                                    _MyPrintDocument, _
                                                    True, _
                                                    True, _
                                                    ipHeading, _
                                                    New Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), _
                                                    Color.Black, _
                                                    True)

        Return True

    End Function

    ''' <summary>
    ''' The base call runs first, so CurrentCellChanged subscribers still see the previous Last*
    ''' values. Any exception, including one thrown by a ColumnOrRowChange handler, is swallowed,
    ''' because RaiseEvent runs the handlers inside the Try.
    ''' </summary>
    Protected Overrides Sub OnCurrentCellChanged(ByVal e As System.EventArgs)
        MyBase.OnCurrentCellChanged(e)

        Try

            If Me.CurrentCell Is Nothing Then Return

            _LastCol = Me.CurrentCell.OwningColumn
            _LastRow = Me.CurrentCell.OwningRow

            _LastColIndex = Me.CurrentCell.ColumnIndex
            _LastRowIndex = Me.CurrentCell.RowIndex

            RaiseEvent ColumnOrRowChange(Me.CurrentCell.RowIndex, _
                Me.CurrentCell.ColumnIndex, Me.Rows.Count, _
                Me.Columns.Count)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when no column is editable, which includes a grid with no columns and any
    ''' failure while looping. Only the column ReadOnly flag is checked, not rows or cells. The
    ''' auto-tab handlers use it so that a grid whose columns are all read-only does not keep
    ''' sending Tab keys.
    ''' </summary>
    Public Function AllColumnsAreReadOnly() As Boolean
        Try
            For Each column As DataGridViewColumn In Me.Columns
                If column.ReadOnly = False Then
                    Return False
                End If
            Next
            Return True
        Catch
            Return True
        End Try
    End Function

    Function getPrinterSettings() As Printing.PrinterSettings
        Return _MyPrintDocument.PrinterSettings
    End Function

    ''' <summary>
    ''' Counts pages without printing. It sets Landscape on the shared document, where it stays for
    ''' later prints, and switches PrintPage to counting mode. It then starts Print and pumps
    ''' messages until PrintPage clears _WaitingForNoOfPages, and returns the count PrintPage
    ''' stored.
    ''' </summary>
    Public Function CalculatePageCount(ByVal isLandscape As Boolean) As Integer
        _MyPrintDocument.DefaultPageSettings.Landscape = isLandscape

        JustCalculateNoOfPages = True
        ' basically the above call invokes the print event drawn by us in the grid and that
        ' populates a value which we are looking for in the _NoOfPages variable.

        ' The problem with the following code is that I am in a loop till the time the program awaits 
        ' for a response from this print request.
        ' This might create a recusive call if either this event or grid print is a part of a 
        ' chained call for some reason

        _WaitingForNoOfPages = True
        _MyPrintDocument.Print()
        While _WaitingForNoOfPages
            Application.DoEvents()
        End While
        JustCalculateNoOfPages = False
        Return _NoOfPages

    End Function

    ''' <summary>
    ''' Copies is written into the shared printer settings and stays for later prints.
    ''' </summary>
    Public Overloads Sub PrintGrid(ByVal ipHeading As String, _
                         ByVal IsLandscape As Boolean, _
                         ByVal numberOfCopies As Short)
        With _MyPrintDocument
            .DocumentName = ipHeading
            .DefaultPageSettings.Landscape = IsLandscape
            .PrinterSettings.Copies = numberOfCopies
        End With

        _MyPrintDocument.Print()
    End Sub

    Public Overloads Sub PrintGrid(ByVal ipHeading As String, ByVal IsLandscape As Boolean)
        ' Passes one copy, so this overload and the shorter ones reset Copies to 1 after a
        ' multi-copy print.
        PrintGrid(ipHeading, IsLandscape, 1)
    End Sub

    Public Overloads Sub PrintGrid(ByVal IsLandscape As Boolean)
        PrintGrid(Nothing, IsLandscape, 1)
    End Sub

    Public Overloads Sub PrintGrid()
        PrintGrid(Nothing, False)
    End Sub

    ''' <summary>
    ''' Preview renders through the same PrintPage handler, and BeginPrint starts each rendering at
    ''' page 0. Copies is not touched here, so it keeps the last value PrintGrid wrote.
    ''' </summary>
    Public Overloads Sub PrintPreview(ByVal ipHeading As String, ByVal IsLandscape As Boolean)
        Dim PrintPreviewDialog1 As New PrintPreviewDialog

        With _MyPrintDocument
            .DocumentName = (ipHeading)
            .DefaultPageSettings.Landscape = IsLandscape
        End With
        PrintPreviewDialog1.Document = _MyPrintDocument

        PrintPreviewDialog1.ShowDialog()

    End Sub

    Public Overloads Sub PrintPreview(ByVal IsLandscape As Boolean)
        PrintPreview(Nothing, IsLandscape)
    End Sub

    Public Overloads Sub PrintPreview()
        PrintPreview(Nothing, False)
    End Sub
#End Region

#Region "Grid Utility Functions"

    ''' <summary>
    ''' Any order other than Descending, including None, sorts ascending. The comparison comes from
    ''' the SortCompare handler below, and OnSorted raises AfterColumnSort once the sort is done.
    ''' </summary>
    Public Sub SortByColumn(ByVal ipColumnIndex As Integer, _
                            ByVal ipSortOrder As SortOrder)

        Me.Sort(Me.Columns.Item(ipColumnIndex), If(ipSortOrder = SortOrder.Descending, ComponentModel.ListSortDirection.Descending, ComponentModel.ListSortDirection.Ascending))

    End Sub

    ''' <summary>
    ''' Scrolls so that the given row is the first row displayed.
    ''' </summary>
    Public Sub TopDisplayRow(ByVal ipRowIndex As Integer)
        Me.FirstDisplayedScrollingRowIndex = ipRowIndex
    End Sub


    Public Sub RemoveRow(ByVal ipRowIndex As Integer)
        Me.Rows.RemoveAt(ipRowIndex)
    End Sub

    Public Sub RemoveRow(ByVal ipRow As DataGridViewRow)
        Me.Rows.Remove(ipRow)
    End Sub

    ''' <summary>
    ''' ColumnCount is set before RowCount, so the rows are created with the requested columns.
    ''' </summary>
    Public Sub SetUpColumns(ByVal ipNoOfColumns As Integer, _
                            ByVal ipNoOfRows As Integer)

        Me.ColumnCount = ipNoOfColumns
        Me.RowCount = ipNoOfRows

    End Sub

    ''' <summary>
    ''' A read-only row is what this class treats as display-only: ClearDisplayOnlyRows removes such
    ''' rows and ColorInactiveRows colours them.
    ''' </summary>
    Public Sub MakeRowDisplayOnly(ByVal ipRowIndex As Integer)

        Me.Rows.Item(ipRowIndex).ReadOnly = True

    End Sub

    Public Sub MakeRowDisplayable(ByVal ipRowIndex As Integer)

        Me.Rows.Item(ipRowIndex).ReadOnly = False

    End Sub


    Public Function IsRowVisible(ByVal ipRowIndex As Integer) As Boolean

        Return Me.Rows.Item(ipRowIndex).Visible

    End Function

    Public Function IsColumnVisible(ByVal ipColumnIndex As Integer) As Boolean

        Return Me.Columns.Item(ipColumnIndex).Visible

    End Function

    ''' <summary>
    ''' Scans the columns for a matching Index rather than indexing directly, so an index that no
    ''' column has returns False instead of throwing. Exceptions also return False.
    ''' </summary>
    Public Function IsColumnDisplayOnly(ByVal ipColumnIndex As Integer) As Boolean

        Try

            For Each ColumnLoop As System.Windows.Forms.DataGridViewColumn In Me.Columns

                If ColumnLoop.Index = ipColumnIndex Then

                    If ColumnLoop.ReadOnly = True Then
                        Return True
                    Else
                        Return False
                    End If

                End If

            Next ColumnLoop

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' A cell counts as read-only when the cell, its row or its column is read-only, as
    ''' DataGridView reports it. A bad index or any other failure returns False.
    ''' </summary>
    Public Function IsCellDisplayOnly(ByVal ipColumnIndex As Integer, ByVal ipRowIndex As Integer) As Boolean
        Try
            If Me.Item(ipColumnIndex, ipRowIndex).ReadOnly = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' GoToRow makes the first visible column of the row current and selects the whole row.
    ''' SetSelectedCellCore then sets the requested cell's selected state to ipWillFocus. GoToRow
    ''' returns silently for an out-of-range or hidden row.
    ''' </summary>
    Public Sub GotoCell(ByVal ipRow As Integer, ByVal ipColumn As Integer, _
                        Optional ByVal ipWillFocus As Boolean = True)
        Me.GoToRow(ipRow)
        Me.SetSelectedCellCore(ipColumn, ipRow, ipWillFocus)
    End Sub

    ''' <summary>
    ''' RowCount includes the new-row placeholder when AllowAddNew is on.
    ''' </summary>
    Public Function GetTotalRows() As Integer

        Return Me.RowCount

    End Function

    Public Function GetTotalColumns() As Integer

        Return Me.ColumnCount

    End Function

    ''' <summary>
    ''' Index of the first visible row in the collection, not of the first row scrolled into view;
    ''' -1 when no row is visible.
    ''' </summary>
    Public Function GetTopRow() As Integer

        Dim lTopRow As Integer

        lTopRow = Me.Rows.GetFirstRow(DataGridViewElementStates.Visible)

        Return lTopRow

    End Function

    Public Function GetCurrentRow() As Integer

        Return Me.RowIndex

    End Function

    Public Function GetCurrentColumn() As Integer

        Return Me.ColIndex

    End Function

    ''' <summary>
    ''' Widths in column-index order, hidden columns included. The array grows by one slot per
    ''' column and stays Nothing when the grid has no columns.
    ''' </summary>
    Public Function GetColumnWidths() As Integer()

        Dim lColumnLoop As Integer
        Dim lColumnWidarr() As Integer = Nothing

        For lColumnLoop = 0 To Me.ColumnCount - 1

            ReDim Preserve lColumnWidarr(lColumnLoop)

            lColumnWidarr(lColumnLoop) = Me.Columns.Item(lColumnLoop).Width

        Next lColumnLoop

        Return lColumnWidarr

    End Function

    Public Overloads Sub AddRow()

        Me.Rows.Add()

    End Sub

    ''' <summary>
    ''' Adds one row whose cells take the given values in column-index order.
    ''' </summary>
    Public Overloads Sub AddRow(ByVal ParamArray ipValues() As Object)

        Me.Rows.Add(ipValues)

    End Sub


    ''' <summary>
    ''' A single Integer argument binds to this overload rather than the ParamArray one, so
    ''' AddRow(5) adds five empty rows, not a row holding 5.
    ''' </summary>
    Public Overloads Sub AddRow(ByVal ipNumberOfRows As Integer)

        Me.Rows.Add(ipNumberOfRows)

    End Sub

#End Region

#Region "Grid color related functions"
    ''' <summary>
    ''' Sets the column's DefaultCellStyle. Cell styles, row styles and
    ''' AlternatingRowsDefaultCellStyle, which the constructor gives a BackColor, take precedence
    ''' over column styles, so the column back colour does not show on alternating rows.
    ''' </summary>
    Public Sub ChangeAColumnsBackColor(ByVal ipColumnIndex As Integer, _
                      ByVal ipColor As Color)

        Me.Columns(ipColumnIndex). _
            DefaultCellStyle.BackColor = ipColor

    End Sub

    Public Sub RemoveAColumnsBackColor(ByVal ipColumnIndex As Integer)

        ' Restores the back colour from the construction-time snapshot rather than clearing the
        ' column's own style, so the column keeps an explicit colour equal to the grid's original
        ' default.
        Me.Columns(ipColumnIndex). _
            DefaultCellStyle.BackColor = _DefaultCellStyle.Clone.BackColor

    End Sub

    Public Sub ChangeAColumnsForeColor(ByVal ipColumnNumber As Integer, _
                                       ByVal ipColor As Color)


        Me.Columns(ipColumnNumber). _
            DefaultCellStyle.ForeColor = ipColor

    End Sub

    Public Sub RemoveAColumnsForeColor(ByVal ipColumnIndex As Integer)

        Me.Columns(ipColumnIndex).DefaultCellStyle.ForeColor = _DefaultCellStyle.Clone.ForeColor

    End Sub

    ''' <summary>
    ''' Row styles override column styles, so these colours win over ChangeAColumns* colours for
    ''' every cell in the row.
    ''' </summary>
    Public Sub ChangeARowsForeColor(ByVal ipRowNumber As Integer, ByVal ipColor As Color)
        Me.Rows(ipRowNumber).DefaultCellStyle.ForeColor = ipColor
    End Sub

    Public Sub ChangeARowsBackColor(ByVal ipRowNumber As Integer, ByVal ipColor As Color)
        Me.Rows(ipRowNumber).DefaultCellStyle.BackColor = ipColor
    End Sub

    ''' <summary>
    ''' As with columns, the restored colour is the one captured when the grid was built.
    ''' </summary>
    Public Sub RemoveARowsForeColor(ByVal ipRowIndex As Integer)
        Me.Rows(ipRowIndex).DefaultCellStyle.ForeColor = _DefaultCellStyle.Clone.ForeColor
    End Sub
    Public Sub RemoveARowsBackColor(ByVal ipRowIndex As Integer)
        Me.Rows(ipRowIndex).DefaultCellStyle.BackColor = _DefaultCellStyle.Clone.BackColor
    End Sub

#End Region

#Region "Column Utility Functions"

    Public Sub ChangeColumnDisplayOnly(ByVal ipColumnNumber As Integer, _
                                       ByVal ipDisplayOnly As Boolean)


        Me.Columns.Item(ipColumnNumber).ReadOnly = ipDisplayOnly

    End Sub


    ''' <summary>
    ''' Applies the same flag to every index from LBound to UBound; an empty array changes nothing.
    ''' </summary>
    Public Sub ChangeColumnDisplayOnly(ByVal ipColumnNumbers() As Integer, _
                                       ByVal ipDisplayOnly As Boolean)

        Dim lColumnLoop As Integer

        For lColumnLoop = LBound(ipColumnNumbers) To UBound(ipColumnNumbers)

            Me.Columns.Item(ipColumnNumbers(lColumnLoop)).ReadOnly = ipDisplayOnly

        Next lColumnLoop

    End Sub

    ''' <summary>
    ''' Changing visibility does not renumber DisplayIndex; UpdateDisplayIndices does that.
    ''' </summary>
    Public Sub ChangeColumnVisible(ByVal ipColumnNumber As Integer, _
                                   ByVal ipIsVisible As Boolean)

        Me.Columns.Item(ipColumnNumber).Visible = ipIsVisible

    End Sub


    Public Sub ChangeColumnVisible(ByVal ipColumnNumbers() As Integer, _
                                   ByVal ipIsVisible As Boolean)

        Dim lColumnLoop As Integer

        For lColumnLoop = LBound(ipColumnNumbers) To UBound(ipColumnNumbers)

            Me.Columns.Item(ipColumnNumbers(lColumnLoop)).Visible = ipIsVisible

        Next lColumnLoop

    End Sub


#End Region

#Region "Row Utility Function"

    ''' <summary>
    ''' Walks from the last row to the first, so removing a row never shifts a row still waiting to
    ''' be checked. For example, removing row 2 of 5 moves rows 3 and 4, which were already visited.
    ''' </summary>
    Public Sub ClearDisplayOnlyRows()

        Dim _Row As DataGridViewRow
        Dim lRowLoop As Integer

        For lRowLoop = Me.Rows.Count - 1 To 0 Step -1

            _Row = Me.Rows(lRowLoop)

            If _Row.ReadOnly = True Then

                Me.Rows.Remove(_Row)

            End If

        Next lRowLoop

    End Sub


#End Region

    ''' <summary>
    ''' Raises BeforeClear first, and removes all rows only when no handler cancels. A failure from
    ''' Rows.Clear is swallowed and leaves the rows as they were.
    ''' </summary>
    Public Sub ClearGrid()

        Dim lCancel As Boolean = False

        RaiseEvent BeforeClear(lCancel)

        If lCancel = False Then

            Try

                Me.Rows.Clear()

            Catch ex As Exception

                Err.Clear()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Colours every read-only row through its own style; the colour stays if the row is later made
    ''' editable.
    ''' </summary>
    Public Sub ColorInactiveRows(ByVal ipColor As Color)

        Dim _Row As DataGridViewRow

        For Each _Row In Me.Rows

            If _Row.ReadOnly = True Then

                _Row.DefaultCellStyle.BackColor = ipColor

            End If

        Next _Row

    End Sub

#Region "Get and set cell value"

    ''' <summary>
    ''' Column comes first, then row, matching Item(column, row). The write raises CellValueChanged
    ''' and so the Dirty event.
    ''' </summary>
    Public Sub SetCellValue(ByVal ipColumnNumber As Integer, ByVal ipRowNumber As Integer, ByVal ipValue As Object)

        Me.Item(ipColumnNumber, ipRowNumber).Value = ipValue

    End Sub


    ''' <summary>
    ''' Money columns are recognised by the full name of the cell type, so renaming or moving
    ''' TELTANORMoneyTextBoxCell sends them to the plain branch. Their value passes through the
    ''' grid's single money text box, and its GridReturnUnformatted setting decides between
    ''' formatted and unformatted output. Any failure returns a single space, not an empty string.
    ''' </summary>
    Public Function GetCellValue(ByVal ipColumnNumber As Integer, ByVal ipRowNumber As Integer) As Object
        Dim lReturnedValue As Object

        If Me.Columns.Item(ipColumnNumber).CellType.FullName = "LorroZo.GUI.Controls.TELTANORMoneyTextBoxCell" Then
            Try
                ' The cell value goes in as Text and comes back converted, so the result depends
                ' on how the money text box parses that text, not on the type stored in the cell.
                _globalMoneyTextBox.Text = Me.Item(ipColumnNumber, ipRowNumber).Value
                If _globalMoneyTextBox.GridReturnUnformatted Then
                    lReturnedValue = _globalMoneyTextBox.UnformattedValue

                    Return lReturnedValue

                Else
                    lReturnedValue = _globalMoneyTextBox.FormattedValue

                    Return lReturnedValue

                End If
            Catch ex As Exception
                Return " "
            End Try
        End If

        ' Other columns return the stored Value unchanged, which can be Nothing or DBNull; the
        ' single space comes only from an exception, such as an index out of range.
        ' CreateRecordSetFromUnboundGrid compares Convert.ToString of this result with "", so
        ' Nothing counts as empty and the space does not.
        Try
            lReturnedValue = Me.Item(ipColumnNumber, ipRowNumber).Value

            Return lReturnedValue

        Catch ex As Exception

            Return " "

        End Try

    End Function

#End Region

#Region "Grid Move functionality"
    ''' <summary>
    ''' Does nothing when there are no columns, the index is out of range or the row is hidden.
    ''' Otherwise the first visible column in index order, not display order, becomes current and
    ''' the whole row is selected. For example, with column 0 hidden and column 1 visible,
    ''' GoToRow(3) makes cell (1, 3) current. Exceptions from moving the current cell are swallowed.
    ''' </summary>
    Public Sub GoToRow(ByVal rowIdx As Integer)

        If Me.ColumnCount < 1 Then

            Exit Sub

        End If

        Try

            If rowIdx > Me.Rows.Count - 1 OrElse _
                rowIdx < 0 Then

                Exit Sub

            End If

            If Me.Rows(rowIdx).Visible = False Then

                Exit Sub

            End If

            For i As Integer = 0 To Me.ColumnCount - 1

                If Me.Columns(i).Visible Then

                    Me.CurrentCell = Me.Item(i, rowIdx)
                    Me.CurrentCell.OwningRow.Selected = True

                    Exit Sub

                End If

            Next

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' GoToRow does its own range check, so on an empty grid the position stays unchanged.
    ''' </summary>
    Public Sub MoveToFirstRow()

        If Me.Rows Is Nothing Then

            Return

        End If

        If Me.Rows.Count < 0 Then

            Return

        End If

        Try

            Me.GoToRow(0)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' With AllowAddNew on, the last row is the new-row placeholder, so that is where this method
    ''' lands.
    ''' </summary>
    Public Sub MoveToLastRow()

        If Me.Rows Is Nothing Then

            Return

        End If

        If Me.Rows.Count < 0 Then

            Return

        End If

        Try

            Me.GoToRow(Me.RowCount - 1)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' With no current cell RowIndex is -1, so the move goes to row 0. If the next row is hidden,
    ''' GoToRow returns without moving, so this method does not skip ahead to a later visible row.
    ''' </summary>
    Public Sub MoveToNextRow()

        If Me.Rows Is Nothing Then

            Return

        End If

        If Me.Rows.Count < 0 Then

            Return

        End If

        Try

            If Me.RowIndex < Me.RowCount - 1 Then

                Dim lNextRow As Integer

                lNextRow = Me.RowIndex + 1

                Me.GoToRow(lNextRow)

            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Does nothing at row 0 or with no current cell (-1); a hidden previous row also leaves the
    ''' position unchanged.
    ''' </summary>
    Public Sub MoveToPreviousRow()

        If Me.Rows Is Nothing Then

            Return

        End If

        If Me.Rows.Count < 0 Then

            Return

        End If

        Try

            If Me.RowIndex > 0 Then

                Dim lPrevRow As Integer

                lPrevRow = Me.RowIndex - 1

                Me.GoToRow(lPrevRow)

            End If

        Catch

        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Called after every sort, whether started by SortByColumn or by a header click. The base call
    ''' runs first, so Sorted subscribers are notified before AfterColumnSort.
    ''' </summary>
    Protected Overrides Sub OnSorted(ByVal e As System.EventArgs)
        MyBase.OnSorted(e)

        RaiseEvent AfterColumnSort()

    End Sub

#Region "Grid Export to files"
    ''' <summary>
    ''' Writes the visible columns in display order, one line per row, with the delimiter only
    ''' between values, so three columns give "a,b,c". The delimiter is removed from header texts
    ''' and cell values rather than quoted, so with a comma delimiter "1,234" is written as "1234".
    ''' Every row in Rows is written from its raw Value, including hidden rows and the new-row
    ''' placeholder, and an existing file is replaced.
    ''' </summary>
    Shared Sub ExportToFile(ByVal ExportFileName As String, ByVal DGV As DataGridView, Optional ByVal WriteColumnHeaderNames As Boolean = False, _
                            Optional ByVal DelimiterType As String = ",")

        Dim writer As System.IO.StreamWriter = System.IO.File.CreateText(ExportFileName)
        Dim Delimiter As String = DelimiterType
        ' Position of the last visible column, so the loops run from 0 to count - 1 over the
        ' display-ordered array.
        Dim DGVColumnCount As Integer = getVisibleColumnCount(DGV) - 1
        Dim ColummnsArr As DataGridViewColumn() = getColumnsOfGridSortedByDisplayIndex(DGV)
        Dim RowStr As String = ""
        Dim intCounter As Integer
        Dim intRowCounter As Integer
        'Write column header
        If WriteColumnHeaderNames = True Then
            For intCounter = 0 To DGVColumnCount
                'remove comma from string
                RowStr = RowStr & Replace(ColummnsArr(intCounter).HeaderText, Delimiter, "") & IIf(intCounter < DGVColumnCount, Delimiter, "")
            Next
            writer.WriteLine(RowStr)
        End If
        For intRowCounter = 0 To DGV.Rows.Count - 1
            RowStr = ""
            For intCounter = 0 To DGVColumnCount
                'remove comma from string
                RowStr = RowStr & Replace(DGV.Rows(intRowCounter).Cells(ColummnsArr(intCounter).Index).Value, Delimiter, "") & IIf(intCounter < DGVColumnCount, Delimiter, "")
            Next
            writer.WriteLine(RowStr)
        Next
        writer.Close()

    End Sub

    ''' <summary>
    ''' Writes the heading and the visible columns, in display order, as a table in an RTF file that
    ''' Word opens, named like the generated text files (Out plus the date and time) in the grid's
    ''' FileSaveLocation, and opens it with the program the system associates with .rtf.
    ''' </summary>
    Shared Sub ExportToWord(ByVal DGV As TELTANORGridNET, ByVal Heading As String, ByVal IncludeColumnHeaders As Boolean, ByVal bolOpen As Boolean)
        Dim ColumnsArr As DataGridViewColumn() = getColumnsOfGridSortedByDisplayIndex(DGV)
        Dim FileName As String = DGV.FileSaveLocation & "Out" & Format(Now, "yyyyMMddHHmmss") & ".rtf"
        ' The RTF header makes Arial font 0 at 10 points, since \fs counts half-points; a heading,
        ' when given, is bold at 14 points.
        Dim rtf As New System.Text.StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\fs20" & vbCrLf)
        ' Shared row definition. Each cell gets single borders on all sides and a right edge at a
        ' multiple of 1800 twips, so every column is 1.25 inches wide; three columns end at 1800,
        ' 3600 and 5400.
        Dim rowDef As New System.Text.StringBuilder("\trowd\trgaph60")

        If Not String.IsNullOrEmpty(Heading) Then rtf.Append("{\pard\b\fs28 " & Escape(Heading) & "\par}" & vbCrLf)
        ' Nothing comes back when the grid has no columns, and the file then holds only the
        ' heading and the closing group.
        If ColumnsArr IsNot Nothing Then
            For intCounter As Integer = 0 To ColumnsArr.Length - 1
                rowDef.Append("\clbrdrt\brdrs\clbrdrl\brdrs\clbrdrb\brdrs\clbrdrr\brdrs\cellx" & CStr((intCounter + 1) * 1800))
            Next
            If IncludeColumnHeaders Then
                rtf.Append(rowDef.ToString & vbCrLf)
                For Each col As DataGridViewColumn In ColumnsArr
                    rtf.Append("\pard\intbl\b " & Escape(col.HeaderText) & "\b0\cell ")
                Next
                rtf.Append("\row" & vbCrLf)
            End If
            ' The new-row placeholder is skipped, and cells use FormattedValue, so the text
            ' matches what the grid displays; hidden rows are still written.
            For Each row As DataGridViewRow In DGV.Rows
                If Not row.IsNewRow Then
                    rtf.Append(rowDef.ToString & vbCrLf)
                    For Each col As DataGridViewColumn In ColumnsArr
                        rtf.Append("\pard\intbl " & Escape(row.Cells(col.Index).FormattedValue) & "\cell ")
                    Next
                    rtf.Append("\row" & vbCrLf)
                End If
            Next
        End If
        rtf.Append("\pard\par}")
        System.IO.File.WriteAllText(FileName, rtf.ToString, System.Text.Encoding.ASCII)

        If bolOpen Then
            ' As the text-file target does: the file itself is started, so its associated program opens it.
            Try
                Dim WordProcess As New System.Diagnostics.Process
                WordProcess.StartInfo.FileName = FileName
                WordProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                WordProcess.Start()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>Text for RTF: \, { and } escaped, characters past ASCII as \uN?.</summary>
    Private Shared Function Escape(ByVal v As Object) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In If(v Is Nothing, "", v.ToString)
            If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                sb.Append("\"c).Append(c)
            ElseIf AscW(c) > 127 Then
                sb.Append("\u" & CStr(If(AscW(c) > 32767, AscW(c) - 65536, AscW(c))) & "?")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString
    End Function

    Private Declare Auto Function BitBlt Lib "gdi32.dll" Alias "BitBlt" (ByVal pHdc As IntPtr, ByVal iX As Int32, ByVal iY As Int32, ByVal iWidth As Int32, ByVal iHeight As Int32, ByVal pHdcSource As IntPtr, ByVal iXSource As Int32, ByVal iYSource As Int32, ByVal dw As Int32) As Boolean

    ''' <summary>
    ''' Copies the grid's client area, as drawn on screen, into a bitmap and saves it as BMP;
    ''' nothing is saved when the path is empty. Refresh repaints first so the capture shows current
    ''' content.
    ''' </summary>
    Shared Sub ExportToBitmapFile(ByVal dg As DataGridView, ByVal sFilePath As String)
        Dim myCreatedGraphics As Graphics
        Dim myBitmap As Bitmap
        Dim myHdc1 As IntPtr
        Dim myHdc2 As IntPtr
        Dim myNewGraphics As Graphics

        ' The following statement will trace a bitmap of the form.
        ' It is better than the other way around forcing users to 
        ' move the form from one place to the other
        dg.Refresh()
        dg.Select()


        ' Grab grid
        myCreatedGraphics = dg.CreateGraphics
        myBitmap = New Bitmap(dg.ClientSize.Width, dg.ClientSize.Height, myCreatedGraphics)
        myNewGraphics = Graphics.FromImage(myBitmap)
        ' GetHdc locks each Graphics until ReleaseHdc, so both device contexts are taken only
        ' around the BitBlt and released straight after it.
        myHdc1 = myNewGraphics.GetHdc
        myHdc2 = myCreatedGraphics.GetHdc
        BitBlt(myHdc1, 0, 0, dg.ClientSize.Width, dg.ClientSize.Height, myHdc2, 0, 0, SRC)
        myCreatedGraphics.ReleaseHdc(myHdc2)
        myNewGraphics.ReleaseHdc(myHdc1)
        ' Save bitmap to disk
        If sFilePath <> "" Then
            myBitmap.Save(sFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
    End Sub
#End Region

#Region "Create Recordsets"

    ''' <summary>
    ''' Builds a disconnected recordset with one field per visible column in index order, named by
    ''' column Name and typed from ValueType. Strings and every unmapped type, Object included,
    ''' become variable-width Unicode text with a defined size of 300. Every field is marked
    ''' nullable and updatable, so an empty cell always becomes DBNull. Every row is appended, the
    ''' new-row placeholder too, and the cursor ends on the first record when there is one.
    ''' </summary>
    Shared Function CreateRecordsetFromDataGrid(ByVal DGV As DataGridView) As ADODB.Recordset
        Dim rsReturn As New ADODB.Recordset
        Dim lngAttributes As ADODB.FieldAttributeEnum = ADODB.FieldAttributeEnum.adFldIsNullable Or ADODB.FieldAttributeEnum.adFldUpdatable
        Dim DGVColumn As DataGridViewColumn
        Dim fieldType As ADODB.DataTypeEnum

        'Create Recordset fields
        For Each DGVColumn In DGV.Columns
            'open column properties in grid. Compare to get column value

            If DGVColumn.Visible = True Then
                '  Change the logic used to create the recordset fields. Since
                '  the column should contain the datatype anyway use it instead
                '  of checking what it could be. Plus this will allow non
                ' string data to be put in the cells.


                If (DGVColumn.ValueType Is GetType(Boolean)) Then
                    fieldType = ADODB.DataTypeEnum.adBoolean

                ElseIf (DGVColumn.ValueType Is GetType(Byte)) Then
                    fieldType = ADODB.DataTypeEnum.adTinyInt

                ElseIf (DGVColumn.ValueType Is GetType(Int16)) Then
                    fieldType = ADODB.DataTypeEnum.adSmallInt

                ElseIf (DGVColumn.ValueType Is GetType(Int32)) Then
                    fieldType = ADODB.DataTypeEnum.adInteger

                ElseIf (DGVColumn.ValueType Is GetType(Int64)) Then
                    fieldType = ADODB.DataTypeEnum.adBigInt

                ElseIf (DGVColumn.ValueType Is GetType(Single)) Then
                    fieldType = ADODB.DataTypeEnum.adSingle

                ElseIf (DGVColumn.ValueType Is GetType(Double)) Then
                    fieldType = ADODB.DataTypeEnum.adDouble

                ElseIf (DGVColumn.ValueType Is GetType(Decimal)) Then
                    fieldType = ADODB.DataTypeEnum.adCurrency

                ElseIf (DGVColumn.ValueType Is GetType(DateTime)) Then
                    fieldType = ADODB.DataTypeEnum.adDBDate

                ElseIf (DGVColumn.ValueType Is GetType(Char)) Then
                    fieldType = ADODB.DataTypeEnum.adChar

                ElseIf (DGVColumn.ValueType Is GetType(String)) Then
                    fieldType = ADODB.DataTypeEnum.adVarWChar

                Else
                    ' Object and unlisted types, as unbound text columns have, are kept as text.
                    fieldType = ADODB.DataTypeEnum.adVarWChar
                End If


                If fieldType = ADODB.DataTypeEnum.adVarWChar Then
                    rsReturn.Fields.Append(DGVColumn.Name, fieldType, 300)
                Else
                    rsReturn.Fields.Append(DGVColumn.Name, fieldType)
                End If

                rsReturn.Fields(DGVColumn.Name).Attributes = lngAttributes

            End If

        Next DGVColumn

        rsReturn.Open()

        'Add data
        Dim row As DataGridViewRow
        For Each row In DGV.Rows
            rsReturn.AddNew()
            For Each DGVColumn In DGV.Columns
                If DGVColumn.Visible = True Then

                    'If the cell value is empty, set the recordset 
                    'field value to null, else set it to the cell value.
                    If Convert.ToString(row.Cells(DGVColumn.Name).Value) = "" Then

                        ' Every field was given adFldIsNullable above, so this test passes for
                        ' each of them.
                        If ((rsReturn.Fields(DGVColumn.Name).Attributes And ADODB.FieldAttributeEnum.adFldIsNullable) <> 0) Then
                            rsReturn.Fields(DGVColumn.Name).Value = DBNull.Value
                        End If

                    Else
                        rsReturn.Fields(DGVColumn.Name).Value = row.Cells(DGVColumn.Name).Value
                    End If

                End If

            Next
        Next row

        ' BOF is True only when no record was added; otherwise the cursor moves from the last
        ' added record back to the first.
        If Not rsReturn.BOF Then
            rsReturn.MoveFirst()
        End If

        Return rsReturn

    End Function

    ''' <summary>
    ''' Same shape as CreateRecordsetFromDataGrid, but every field is adBSTR and named by
    ''' HeaderText. Values come through GetCellValue, so money columns hold the money text box's
    ''' formatted or unformatted text.
    ''' </summary>
    Shared Function CreateRecordSetFromUnboundGrid(ByVal DGV As TELTANORGridNET) As ADODB.Recordset
        Dim rsReturn As New ADODB.Recordset
        Dim DGVColumn As DataGridViewColumn

        'Create Recordset fields
        For Each DGVColumn In DGV.Columns
            'open column properties in grid. Compare to get column value
            If DGVColumn.Visible Then

                rsReturn.Fields.Append(DGVColumn.HeaderText, ADODB.DataTypeEnum.adBSTR)
            End If
        Next DGVColumn

        rsReturn.Open()

        'Add data
        Dim row As DataGridViewRow
        Dim intColCount As Integer = 0

        For Each row In DGV.Rows
            rsReturn.AddNew()
            ' Fields are addressed by position, counting only visible columns, so the positions
            ' match the Append order. For example, with columns 0 and 2 visible and column 1
            ' hidden, column 2 fills field 1.
            intColCount = 0
            For Each DGVColumn In DGV.Columns
                If DGVColumn.Visible = True Then

                    If Convert.ToString(DGV.GetCellValue(DGVColumn.Index, row.Index)) = "" Then
                        'Use Nothing will set the value to empty, which in  ADODB is treated as a 0 value.
                        'for text numeric fields or a null value for text fields.
                        Try
                            rsReturn.Fields(intColCount).Value = DBNull.Value
                        Catch ex As Exception

                        End Try
                    Else
                        rsReturn.Fields(intColCount).Value = DGV.GetCellValue(DGVColumn.Index, row.Index)
                    End If
                    intColCount = (intColCount + 1)
                End If
            Next
        Next row

        If Not rsReturn.BOF Then
            rsReturn.MoveFirst()
        End If

        Return rsReturn
    End Function

#End Region

#Region "Export to Excel Functions"

    ''' <summary>
    ''' Makes Excel visible, points it at the file's folder and shows its Open dialog with the given
    ''' file. On Error Resume Next stays in force for the rest of the routine, so a failing step is
    ''' skipped and the next one still runs.
    ''' </summary>
    Shared Sub ExportToExcelWiz(ByVal theFileName As String)
        ' Launch the excel wizard.  Files will be imported during the conversion.
        ' They will be using an old specification with a known file layout
        ' Order of appearance may be different to make the layout easier to read.
        ' Column sets may not line up in ALL rows so Import Wizard may fail.
        Dim xlapp As Microsoft.Office.Interop.Excel.Application
        Dim xlLocalDefaultSheet As String

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' fire up an instance of Excel, if there's one running, use it.
        On Error Resume Next
        ' GetObject attaches to a running Excel. When that fails, the error is skipped and xlapp
        ' stays Nothing, so a new instance is started below.
        xlapp = GetObject(, "Microsoft.Office.Interop.Excel.Application")
        ' No running Excel could be attached (error 429; Mono's runtime numbers it 5), so a new
        ' instance is started.
        If xlapp Is Nothing Then
            xlapp = New Microsoft.Office.Interop.Excel.ApplicationClass
            With xlapp.UserControl
            End With
        End If

        'Change the drive only once.
        ChDrive(theFileName.Substring(0, 1))
        'Change the default directory to match where you are looking for the file
        ChDir(theFileName.Substring(0, theFileName.LastIndexOf("\") - 1))


        xlapp.DefaultFilePath = theFileName.Substring(0, theFileName.LastIndexOf("\") - 1)

        If xlapp.Version >= "12.0" Then 'Office 2007 can import into only one sheet, first sheet is called "All Data" but VB.NET xlapp.ActiveWorkbook.Sheets(1).Name) returns "Table1"
            xlLocalDefaultSheet = "All Data"
            MsgBox("Select " & theFileName.Substring(theFileName.LastIndexOf("\") + 1, theFileName.Length - theFileName.LastIndexOf("\") - 1) & " from the 'open file' dialog box to start the import wizard." & vbCrLf & _
                   "The open dialog box will show after 'Ok' is clicked on this message box", MsgBoxStyle.Information, Nothing)

        End If

        'Run ther end-user's default application for opening a csv file
        xlapp.Visible = True
        AppActivate("Microsoft Excel")
        xlapp.Dialogs(Microsoft.Office.Interop.Excel.XlBuiltInDialog.xlDialogOpen).Show(theFileName)
        xlapp.Visible = True

        AppActivate("Microsoft Excel")

        ' Clearing the reference and forcing a collection lets the runtime release its COM
        ' reference to Excel.
        xlapp = Nothing
        GC.Collect()
        AppActivate("Microsoft Excel")
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Exits before touching Excel when the grid has no rows or no columns. Otherwise it attaches
    ''' to a running Excel or starts one, writes the visible column headers in bold in row 1 when
    ''' asked, and writes the cell values from row 2 in one Range assignment. Columns are taken in
    ''' index order, not display order, with the raw cell Value, and every row counted in RowCount
    ''' is included.
    ''' </summary>
    Shared Sub ExportToExcelX(ByRef DGV As TELTANORGridNET, ByVal IncludeColumnHeaders As Boolean)

        If DGV.RowCount = 0 Or DGV.ColumnCount = 0 Then
            Exit Sub
        End If
        Dim DGVColumnCount As Integer = getVisibleColumnCount(DGV) - 1
        Dim RowStr As String = ""
        Dim intCounter As Integer
        Dim intRowCounter As Integer
        Dim DGVArray(DGV.RowCount, DGV.ColumnCount) As Object
        Dim xlapp As Microsoft.Office.Interop.Excel.Application
        Dim xlcalc As Microsoft.Office.Interop.Excel.XlCalculation
        Dim xlsheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim exGetObject As Exception

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Try
            ' fire up an instance of Excel, if there's one running, use it.
            Try
                xlapp = GetObject(, "Microsoft.Office.Interop.Excel.Application")
            Catch exGetObject
                xlapp = New Microsoft.Office.Interop.Excel.ApplicationClass
            End Try

            'work with the UserControl property
            With xlapp.UserControl
            End With


            ' Add a workbook object and change the directory path on your system accordingly.
            xlsheet = xlapp.Workbooks.Add(Microsoft.Office.Interop.Excel.XlWBATemplate.xlWBATWorksheet).ActiveSheet
            If IncludeColumnHeaders = True Then
                intCounter = 0
                Dim dgvColumn As DataGridViewColumn

                For Each dgvColumn In DGV.Columns
                    If dgvColumn.Visible = True Then
                        xlsheet.Cells(1, intCounter + 1).Value = dgvColumn.HeaderText
                        xlsheet.Cells(1, intCounter + 1).font.bold = True
                        intCounter = (intCounter + 1)
                    End If
                Next dgvColumn
            End If

            'Export the grid column header to Excel 
            For intRowCounter = 0 To DGV.RowCount - 1
                intCounter = 0
                Dim dgvColumn As DataGridViewColumn
                For Each dgvColumn In DGV.Columns
                    If dgvColumn.Visible = True Then
                        DGVArray(intRowCounter, intCounter) = DGV.Item(dgvColumn.Index, intRowCounter).Value
                        intCounter = (intCounter + 1)
                    End If
                Next dgvColumn
            Next intRowCounter

            ' Turn off screen updating, change calculation of formula to manual
            With xlapp
                ' The current calculation mode is saved and set to manual so the block write is
                ' not recalculated cell by cell; it is restored after Excel is shown.
                xlcalc = .Calculation
                'Turn autocalculate off
                .Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
                'Excel 2003 had a limitation of 256 columns, this solution deals with any new versions with large volumes.
            End With


            With xlsheet
                'Write the 2D array to the worksheet in one shot
                .Range(.Cells(2, 1), .Cells(DGV.RowCount + 2, DGVColumnCount + 1)).Value = DGVArray
                'Possibly resize the columns
                .UsedRange.Columns.AutoFit()
            End With

            ' UserControl = True hands the instance's lifetime to the user, so it is not closed
            ' when the reference is released.
            xlapp.Visible = True
            xlapp.UserControl = True


            ' Reset the screen updating
            xlapp.Calculation = xlcalc

        Catch ex As Exception

        End Try

        xlsheet = Nothing
        xlapp = Nothing
        GC.Collect()

        Try
            ' The best is to activate the application by name so that the inspector 
            ' does not kick in.
            AppActivate("Microsoft Excel")
        Catch ex As Exception
        End Try

        Try
            AppActivate("Microsoft Excel")
        Catch ex As Exception
        End Try

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' The declaration itself starts a new Excel, before the Try. The data comes from
    ''' CreateRecordSetFromUnboundGrid and is pasted in one CopyFromRecordset call at A1, or at A2
    ''' when the header row is written. With IncludeColumnHeaders the first row is bold and
    ''' grey-filled and each header cell is boxed. Any failure jumps to ExportToXls_Error, which
    ''' quits Excel.
    ''' </summary>
    Shared Sub ExportToExcel(ByRef DGV As TELTANORGridNET, Optional ByVal bolSave As Boolean = False, Optional ByVal bolOpen As Boolean = True, Optional ByVal IncludeColumnHeaders As Boolean = False)
        Dim sumColumn As Integer = 0
        Dim rsData As New ADODB.Recordset
        Dim xlapp As New Microsoft.Office.Interop.Excel.Application
        Dim xlsheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim intLoopCounter As Integer
        Dim strArrColumns() As String
        Dim sheetRow As Integer
        Dim i As Integer
        Dim j As Integer
        Dim strSum As String
        Dim intCntr As Integer

        Try
            xlsheet = xlapp.Workbooks.Add.Worksheets.Add()

            If bolOpen Then
                xlapp.Application.Visible = True
            End If

            'Create an MS Excel document
            'Code from the Microsoft Excel HowTo.
            ''************************HOW TO START***********************************
            sheetRow = 1

            Try
                xlsheet.Columns.Font.Name = "Times New Roman"
                If IncludeColumnHeaders Then
                    'Set first line title formats, excludes other rows
                    xlsheet.Rows.Item(sheetRow).Font.Bold = 1
                    xlsheet.Rows.Item(sheetRow).Interior.ColorIndex = 15
                End If

                rsData = CreateRecordSetFromUnboundGrid(DGV)
                If rsData.State = 0 Then
                    rsData.Open()
                End If
            Catch
                GoTo ExportToXls_Error
            End Try

            ReDim strArrColumns(rsData.Fields.Count)
            If IncludeColumnHeaders Then
                For j = 0 To rsData.Fields.Count - 1
                    xlsheet.Cells.Item(sheetRow, j + 1) = (rsData.Fields.Item(j).Name)
                    'One column at a time will create the box to put a box around the column only.
                    xlsheet.Cells.Item(sheetRow, j + 1).BorderAround(ColorIndex:=16, Weight:=2)
                Next
                sheetRow = 2
            Else
                sheetRow = 1
            End If
            'Copy and paste is not allowed in Office 2007 and up so use this method instead.
            If Val(Mid(xlapp.Version, 1, InStr(1, xlapp.Version, ".") - 1)) > 8 Then
                xlsheet.Range("A" & CStr(sheetRow)).CopyFromRecordset(rsData)
            Else
                Dim ErrorText As String = "You must use excel 2000 or above, opperation can not continue"

                MessageBox.Show(ErrorText,
            "Excel Report",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error,
            MessageBoxDefaultButton.Button1,
            "OK", "Yes", "No", "Cancel", "Abort", "Retry", "Ignore",
            0,
            Nothing,
            ContentAlignment.TopLeft)
                GoTo ExportToXls_Error
            End If

            strSum = ""
            'loop through columns and add a total formula at the bottom of the
            'column if the column is numeric and not calculated or a key field
            For intCntr = 0 To rsData.Fields.Count - 1
                ' Only fields whose type name reads adCurrency are collected into strSum, as
                ' space-separated positions.
                If Not rsData.Fields(intCntr).Type.ToString = "adBigInt" Then
                    If Not rsData.Fields(intCntr).Type.ToString = "adVarChar" Then

                        If Not rsData.Fields(intCntr).Type.ToString = "adDouble" Then
                            If rsData.Fields(intCntr).Type.ToString = "adCurrency" Then
                                strSum = CStr(intCntr) & " " & strSum
                            Else
                                If Not rsData.Fields(intCntr).Type.ToString = "11" Then
                                    If rsData.Fields(intCntr).Type.ToString = "adDBTimeStamp" Then
                                        If rsData.Fields(intCntr).Name.Contains("Date") Then

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            If strSum.Length > 0 Then
                strArrColumns = Split(strSum, " ")
                For intLoopCounter = UBound(strArrColumns) To 0 Step -1
                    i = InStr(1, strSum, " ")
                    If i > 0 Then
                        sumColumn = CInt(Mid(strSum, 1, i - 1))
                        i = Len(strSum) - i
                        strSum = Mid(strSum, i - 1)
                    End If

                    ' Turns the zero-based field position into a column letter: 2 gives "C" and 27
                    ' gives "AB", since positions 26 to 51 get an A prefix. The bold =SUM goes six
                    ' rows below the record count; for example, 10 records under a header row put
                    ' =SUM(C2:C14) in row 16.
                    If sumColumn >= 26 Then
                        sumColumn = sumColumn - 26
                        strArrColumns(intLoopCounter) = "A" & Chr(sumColumn + 65)
                    Else
                        strArrColumns(intLoopCounter) = Chr(sumColumn + 65)
                    End If
                    xlsheet.Cells.Item(rsData.RecordCount + 6, strArrColumns(intLoopCounter)).Font.Bold = 1
                    xlsheet.Cells.Item(rsData.RecordCount + 6, strArrColumns(intLoopCounter)) = "=SUM(" & strArrColumns(intLoopCounter) & sheetRow & ":" & strArrColumns(intLoopCounter) & rsData.RecordCount + 4 & ")"
                Next
            End If
            ''***********System Generated Additions************************************
            xlsheet.PageSetup.LeftHeader = "&[Page] of &[Pages]"
            xlsheet.PageSetup.RightHeader = "&[Date] &[Time]"
            xlsheet.PageSetup.HeaderMargin = 5
            xlsheet.PageSetup.BottomMargin = 5
            xlsheet.PageSetup.LeftMargin = 5
            xlsheet.PageSetup.RightMargin = 5
            xlsheet.PageSetup.TopMargin = 25
            xlsheet.Columns.AutoFit()
            xlsheet.Rows.AutoFit()
            xlapp.UserControl = True
            If bolSave Then xlapp.Workbooks(1).Save()
            ' An instance that was not opened for the user is not left running hidden.
            If Not bolOpen Then xlapp.Application.Quit()
        Catch ex As Exception
            GoTo ExportToXls_Error
        End Try

        Exit Sub

        ''************************HOW TO END*************************************
ExportToXls_Error:
        ' Reached from every failure and from the version check; it quits the Excel instance this
        ' call started.
        xlsheet = Nothing
        xlapp.Application.Quit()
        xlapp = Nothing
    End Sub


    ''' <summary>
    ''' Copies every column, hidden ones included, into a string-typed DataTable column named after
    ''' the grid column's Name, with "" as the default. Values come through GetCellValue, so money
    ''' columns appear as the money text box returns them, and a failure on one cell stores an empty
    ''' string. Every row, including the new-row placeholder, becomes a DataRow.
    ''' </summary>
    Shared Function ExportToDataTable(ByVal dgv As TELTANORGridNET) As DataTable
        Dim objDt As New DataTable
        Dim objDataColumn As System.Data.DataColumn
        Dim strRow() As String
        Dim dgvColumn As DataGridViewColumn
        Dim row As DataGridViewRow


        For Each dgvColumn In dgv.Columns
            objDataColumn = objDt.Columns.Add
            objDataColumn.ColumnName = dgvColumn.Name
            objDataColumn.DataType = GetType(System.String)
            objDataColumn.DefaultValue = ""
        Next
        ReDim strRow(0 To dgv.Columns.Count - 1)

        ' One array is reused for every row; Rows.Add copies its values into the new DataRow, so
        ' overwriting the array for the next row leaves earlier rows unchanged.
        For Each row In dgv.Rows
            'code for performance improvement
            For Each dgvColumn In dgv.Columns
                Try
                    strRow(dgvColumn.Index) = dgv.GetCellValue(dgvColumn.Index, row.Index)
                Catch ex As Exception
                    strRow(dgvColumn.Index) = String.Empty
                End Try
            Next
            objDt.Rows.Add(strRow)
        Next
        Return objDt
    End Function


    ''' <summary>
    ''' Returns the visible columns sorted by DisplayIndex, or Nothing when the grid has no columns.
    ''' Columns are collected in index order and then exchange-sorted, so visible columns with
    ''' DisplayIndex 2, 0 and 1 come back in the order 0, 1, 2. When there are columns but none is
    ''' visible, the result is an empty array.
    ''' </summary>
    Private Shared Function getColumnsOfGridSortedByDisplayIndex(ByVal theDG As DataGridView) As DataGridViewColumn()
        Dim DataGridViewCols() As DataGridViewColumn = Nothing
        Dim UBoundOfCols As Integer
        Dim loop1 As Integer
        Dim loop2 As Integer
        Dim tempDataGridViewCol As DataGridViewColumn

        UBoundOfCols = getVisibleColumnCount(theDG)

        'check for nothing
        If theDG Is Nothing Then
            Return Nothing
        End If

        With theDG
            'check for nothing
            If .Columns Is Nothing Then
                Return Nothing
            End If

            'leave if there are no columns
            If .Columns.Count = 0 Then
                Return Nothing
            End If

            'redim the array of Dg columns.
            ReDim DataGridViewCols(UBoundOfCols - 1)

            'Load array with dg columns
            loop2 = 0
            For Each DataGridViewCol As DataGridViewColumn In .Columns
                If DataGridViewCol.Visible Then
                    DataGridViewCols(loop2) = DataGridViewCol
                    loop2 += 1
                End If
            Next DataGridViewCol

            'sort the array by the DisplayIndex
            For loop1 = 0 To UBound(DataGridViewCols) - 1
                For loop2 = loop1 + 1 To UBound(DataGridViewCols)
                    If DataGridViewCols(loop1).DisplayIndex > DataGridViewCols(loop2).DisplayIndex Then
                        tempDataGridViewCol = DataGridViewCols(loop2)
                        DataGridViewCols(loop2) = DataGridViewCols(loop1)
                        DataGridViewCols(loop1) = tempDataGridViewCol
                    End If
                Next loop2
            Next loop1

            'Return sorted array
            Return DataGridViewCols
        End With

    End Function

    ''' <summary>
    ''' Counts the columns with Visible True, and returns 0 when Columns is Nothing. The parameter
    ''' is ByRef but is never reassigned.
    ''' </summary>
    Private Shared Function getVisibleColumnCount(ByRef DGV As DataGridView) As Integer
        Dim intCntr As Integer = 0
        If DGV.Columns Is Nothing Then
            Return 0
        End If
        For Each dgvColumn As DataGridViewColumn In DGV.Columns
            If dgvColumn.Visible = True Then
                intCntr = intCntr + 1
            End If
        Next
        Return intCntr
    End Function


    ''' <summary>
    ''' A blank or whitespace-only FileSaveLocation is replaced with the default before the print
    ''' form opens, so exports from that form have a folder to write to. The form is shown modally.
    ''' </summary>
    Public Sub OutputGrid()
        ' as grid on calling screen will travese, reset the filter property

        ' if file save location has not been established use the default directory C:\DATAQCC\QCCUsers

        If String.IsNullOrEmpty(Trim(Me.FileSaveLocation)) Then

            Me.FileSaveLocation = GetDefaultFileSaveLocation()

        End If

        Dim aPrintGrid As New frmPrintGrid
        aPrintGrid.PopulateGrid(Me)
        aPrintGrid.ShowDialog()

    End Sub

    ''' <summary>
    ''' A plain DataGridView has no FileSaveLocation, so this overload opens the form without
    ''' setting one.
    ''' </summary>
    Public Shared Sub OutputGrid(ByVal DGV As System.Windows.Forms.DataGridView)

        ' as grid on calling screen will travese, reset the filter property

        Dim aPrintGrid As New frmPrintGrid
        aPrintGrid.PopulateGrid(DGV)
        aPrintGrid.ShowDialog()

    End Sub

    ''' <summary>
    ''' Chosen over the DataGridView overload for a TELTANORGridNET argument, so the save location
    ''' is defaulted here just as in the instance method.
    ''' </summary>
    Public Shared Sub OutputGrid(ByVal DGV As TELTANORGridNET)

        ' as grid on calling screen will travese, reset the filter property

        ' if file save location has not been established use the default directory C:\DATAQCC\QCCUsers

        With DGV
            If String.IsNullOrEmpty(Trim(.FileSaveLocation)) Then
                .FileSaveLocation = .GetDefaultFileSaveLocation()
            End If
        End With

        Dim aPrintGrid As New frmPrintGrid
        aPrintGrid.PopulateGrid(DGV)
        aPrintGrid.ShowDialog()

    End Sub
#End Region

    ''' <summary>
    ''' Hiding paints the lines White. GridColorChanged skips White, so _GridLineColor still holds
    ''' the old colour for the restore, and a White colour set by other code is never remembered.
    ''' </summary>
    Public Sub ShowHideGridLines(ByVal hideLines As Boolean)

        If (hideLines) Then
            Me.GridColor = _NoGridLineColor
        Else
            Me.GridColor = _GridLineColor
        End If

    End Sub

    ' In readonly column tab into next column
    Private Sub TELTANORGridNET_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellEnter
        ' Keyboard entry into a read-only cell sends Tab, or Shift+Tab when the back flag is set,
        ' so focus moves on to a neighbouring cell. Entry while the mouse button is down is left
        ' to CellMouseUp, and nothing is sent when every column is read-only. The back flag is
        ' cleared after this first check, whether or not a key was sent.
        If (_AutoTabInReadOnlyCell) AndAlso (Not _MouseClick) AndAlso (Not AllColumnsAreReadOnly) Then
            If IsCellDisplayOnly(e.ColumnIndex, e.RowIndex) Then
                If _BackTabKeyPressed Then
                    SendKeys.Send("+{TAB}")
                Else
                    SendKeys.Send("{TAB}")
                End If
            End If
            _BackTabKeyPressed = False
        End If
    End Sub

    Dim _MouseClick As Boolean = False
    ''' <summary>
    ''' Marks a mouse press so that CellEnter skips its automatic tab until the button is released.
    ''' </summary>
    Private Sub TELTANORGridNET_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.CellMouseDown
        _MouseClick = True
    End Sub

    Private Sub TELTANORGridNET_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.CellMouseUp
        _MouseClick = False
        ' Only a left click on a data cell can tab. Row index -1 is the column header, and a
        ' row-header click has column index -1, which IsCellDisplayOnly turns into False.
        If (e.Button = Windows.Forms.MouseButtons.Left) AndAlso (_AutoTabInReadOnlyCell) AndAlso (Not AllColumnsAreReadOnly) AndAlso (e.RowIndex <> -1) Then
            If IsCellDisplayOnly(e.ColumnIndex, e.RowIndex) Then
                SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' CellValueChanged fires for values set by code, such as SetCellValue, as well as for user
    ''' edits, so Dirty is raised for both.
    ''' </summary>
    Private Sub TELTANORGridNET_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellValueChanged

        RaiseEvent Dirty("Cell (" & e.RowIndex.ToString & ", " & e.ColumnIndex & ") changed")

    End Sub

    Private Sub TELTANORGridNET_GridColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GridColorChanged

        If Not (Me.GridColor = Color.White) Then
            _GridLineColor = Me.GridColor
        End If

    End Sub

    ''' <summary>
    ''' This and the fixed-length and per-line settings below are stored in the g* fields and handed
    ''' to the import form by ImportUserData.
    ''' </summary>
    Public Property ImportAllowFixedLengthFile() As Boolean
        Get
            Return gImportAllowFixedLengthFile
        End Get
        Set(ByVal value As Boolean)
            gImportAllowFixedLengthFile = value
        End Set
    End Property

    Public Property ImportReturnFixedLengthFileRow() As Boolean
        Get
            Return gImportReturnFixedLengthFileRow
        End Get
        Set(ByVal value As Boolean)
            gImportReturnFixedLengthFileRow = value
        End Set
    End Property

    Public Property ImportFixedLengthFileFilterCol() As Integer
        Get
            Return gImportFixedLengthFileFilterCol
        End Get
        Set(ByVal value As Integer)
            gImportFixedLengthFileFilterCol = value
        End Set
    End Property

    Public Property ImportFixedLengthFileFilter() As String
        Get
            Return gImportFixedLengthFileFilter
        End Get
        Set(ByVal value As String)
            gImportFixedLengthFileFilter = value
        End Set
    End Property

    Public Property ImportProcessEveryAcctLine() As Boolean
        Get
            Return gImportProcessEveryAcctLine
        End Get
        Set(ByVal value As Boolean)
            gImportProcessEveryAcctLine = value
        End Set
    End Property

#Region "   Properties for the import functionality "

    ''' <summary>
    ''' The indexed import settings read and write the per-column arrays directly. Until
    ''' ImportColumns is set to a positive count the arrays are Nothing and any access throws, and
    ''' an index at or above the count is out of range.
    ''' </summary>
    Property ImportColumnType(ByVal colIdx As Integer) As ColumnImportType
        Get
            Return gImportColumnType(colIdx)
        End Get

        Set(ByVal value As ColumnImportType)
            gImportColumnType(colIdx) = value
        End Set
    End Property

    Property ImportColumnHeader(ByVal colIdx As Integer) As String
        Get
            Return gImportColumnHeader(colIdx)
        End Get

        Set(ByVal value As String)
            gImportColumnHeader(colIdx) = value
        End Set
    End Property

    Property ImportColumnDataName(ByVal colIdx As Integer) As String
        Get
            Return gImportColumnDataName(colIdx)
        End Get

        Set(ByVal value As String)
            gImportColumnDataName(colIdx) = value
        End Set
    End Property

    Property ImportColumnFixedLengthPosition(ByVal colIdx As Integer) As Integer
        Get
            Return gImportColumnFixedLengthPosition(colIdx)
        End Get

        Set(ByVal value As Integer)
            gImportColumnFixedLengthPosition(colIdx) = value
        End Set
    End Property

    Property ImportColumnFixedNumberOfDecimals(ByVal colIdx As Integer) As Integer
        Get
            Return gImportColumnFixedNumberOfDecimals(colIdx)
        End Get

        Set(ByVal value As Integer)
            gImportColumnFixedNumberOfDecimals(colIdx) = value
        End Set
    End Property

    Property ImportColumnFixedLengthSize(ByVal colIdx As Integer) As Integer
        Get
            Return gImportColumnFixedLengthSize(colIdx)
        End Get

        Set(ByVal value As Integer)
            gImportColumnFixedLengthSize(colIdx) = value
        End Set
    End Property

    Property ImportColumnDefaultValue(ByVal colIdx As Integer) As String
        Get
            Return gImportColumnDefaultValue(colIdx)
        End Get

        Set(ByVal value As String)
            gImportColumnDefaultValue(colIdx) = value
        End Set
    End Property

    Property ImportColumnNoDuplicates(ByVal colIdx As Integer) As Boolean
        Get
            Return gImportColumnNoDuplicates(colIdx)
        End Get

        Set(ByVal value As Boolean)
            gImportColumnNoDuplicates(colIdx) = value
        End Set
    End Property

    Property ImportColumnInvisible(ByVal colIdx As Integer) As Boolean
        Get
            Return gImportColumnInvisible(colIdx)
        End Get

        Set(ByVal value As Boolean)
            gImportColumnInvisible(colIdx) = value
        End Set
    End Property

    Property ImportColumnRequired(ByVal colIdx As Integer) As Boolean
        Get
            Return gImportColumnRequired(colIdx)
        End Get

        Set(ByVal value As Boolean)
            gImportColumnRequired(colIdx) = value

        End Set
    End Property

    Public Property ImportMaximumRows() As Integer
        Get
            Return gImportMaximumRows
        End Get
        Set(ByVal Value As Integer)
            gImportMaximumRows = Value
        End Set
    End Property

    Public Property ImportBypassRowsWithDuplicateData() As Boolean
        Get
            Return gImportBypassRowsWithDuplicateData
        End Get
        Set(ByVal Value As Boolean)
            gImportBypassRowsWithDuplicateData = Value
        End Set
    End Property

    Property ImportColumnStripAcct(ByVal colIdx As Integer) As Boolean
        Get
            Return gImportColumnStripAcct(colIdx)
        End Get

        Set(ByVal value As Boolean)
            gImportColumnStripAcct(colIdx) = value

        End Set
    End Property

    Property ImportColumnMinLen(ByVal colIdx As Integer) As Integer
        Get
            Return gImportColumnMinLen(colIdx)
        End Get

        Set(ByVal value As Integer)
            gImportColumnMinLen(colIdx) = value

        End Set


    End Property


    Property ImportColumnMaxLen(ByVal colIdx As Integer) As Integer
        Get
            Return gImportColumnMaxLen(colIdx)
        End Get

        Set(ByVal value As Integer)
            gImportColumnMaxLen(colIdx) = value

        End Set
    End Property

    Property ImportColumnMinVal(ByVal colIdx As Integer) As Double
        Get
            Return gImportColumnMinVal(colIdx)
        End Get

        Set(ByVal value As Double)
            gImportColumnMinVal(colIdx) = value

        End Set
    End Property

    Property ImportColumnMaxVal(ByVal colIdx As Integer) As Double
        Get
            Return gImportColumnMaxVal(colIdx)
        End Get

        Set(ByVal value As Double)
            gImportColumnMaxVal(colIdx) = value

        End Set
    End Property

    ''' <summary>
    ''' Setting the count re-creates every per-column array without Preserve, so earlier per-column
    ''' settings are lost; set the count first, then the column settings. A value of 0 or less is
    ''' stored but leaves the arrays untouched. For example, 3 gives slots 0 to 2 with headers and
    ''' data names "Column 0", "Column 1" and "Column 2", because Str puts a space before
    ''' non-negative numbers.
    ''' </summary>
    Property ImportColumns() As Integer

        Get
            Return gImportColumns
        End Get

        Set(ByVal value As Integer)

            gImportColumns = value
            If value > 0 Then
                value -= 1
                ReDim gImportColumnType(value)
                ReDim gImportColumnFormat(value)
                ReDim gImportColumnHeader(value)
                ReDim gImportColumnDataName(value)
                ReDim gImportColumnNoDuplicates(value)
                ReDim gImportColumnInvisible(value)
                ReDim gImportColumnRequired(value)
                ReDim gImportColumnStripAcct(value)
                ReDim gImportColumnMinLen(value)
                ReDim gImportColumnMaxLen(value)
                ReDim gImportColumnMinVal(value)
                ReDim gImportColumnMaxVal(value)
                ReDim gImportColumnDefaultValue(value)
                ReDim gImportColumnFixedLengthSize(value)
                ReDim gImportColumnFixedLengthPosition(value)
                ReDim gImportColumnFixedNumberOfDecimals(value)

                Dim idx As Integer
                For idx = 0 To value


                    'AjW1207001-6
                    'Initialize values to default values

                    gImportColumnType(idx) = TELTANORGridNET.ColumnImportType.eCITString
                    gImportColumnFormat(idx) = "#############0.00"
                    gImportColumnHeader(idx) = "Column" & Str(idx)
                    gImportColumnDataName(idx) = "Column" & Str(idx)
                    gImportColumnNoDuplicates(idx) = False
                    gImportColumnInvisible(idx) = False
                    gImportColumnRequired(idx) = False
                    gImportColumnStripAcct(idx) = False
                    gImportColumnRequired(idx) = False
                    gImportColumnMinLen(idx) = 0
                    gImportColumnMaxLen(idx) = 0
                    gImportColumnMinVal(idx) = 0
                    gImportColumnMaxVal(idx) = 0
                    gImportColumnDefaultValue(idx) = ""
                    gImportColumnFixedLengthSize(idx) = 0
                    gImportColumnFixedLengthPosition(idx) = 0
                    gImportColumnFixedNumberOfDecimals(idx) = 0

                Next idx
            End If

        End Set

    End Property

    Public Property ImportColumnFormat(ByVal colNo As Integer) As String
        Get
            Return gImportColumnFormat(colNo)
        End Get

        Set(ByVal value As String)
            gImportColumnFormat(colNo) = value
        End Set

    End Property

    ''' <summary>
    ''' Number of rows currently in gImportDataTable.
    ''' </summary>
    ReadOnly Property ImportRows() As Integer

        Get
            Return gImportDataTable.Rows.Count
        End Get

    End Property

    ''' <summary>
    ''' Reads the named column of one import row as text and narrows it to ASCII, so each non-ASCII
    ''' character becomes "^" and "café" comes back as "caf^". A DBNull value reads as "", and a bad
    ''' row index or column name throws.
    ''' </summary>
    Public Function ImportGetCellData(ByVal lngRow As Integer, ByVal ColumnDataName As String) As String

        'DB-219 Unknown characters.
        'Convert the data to ASCII from UTF-8
        Dim dtrRow As DataRow = gImportDataTable.Rows(lngRow)

        Return System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Convert(System.Text.Encoding.UTF8, _
                                                    System.Text.Encoding.GetEncoding(System.Text.Encoding.ASCII.EncodingName, New System.Text.EncoderReplacementFallback("^"), _
                                                    New System.Text.DecoderExceptionFallback()), _
                                                    System.Text.Encoding.UTF8.GetBytes(dtrRow(ColumnDataName).ToString())))

    End Function

    ReadOnly Property ImportDataTable() As DataTable
        Get
            Return gImportDataTable
        End Get
    End Property

    ReadOnly Property ImportDataset() As DataSet
        Get
            Return gImportDataset
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Copies the location, append, header, per-line and fixed-length settings into frmGridImport
    ''' and shows it with this grid. It then copies the location, append and header flags back,
    ''' whether the import ran, was cancelled or failed; exceptions from the dialog are swallowed.
    ''' The result is the negation of _ImportCancelled.
    ''' </summary>
    Public Function ImportUserData() As Boolean

        _ImportCancelled = True

        frmGridImport.FileSaveLocation = Me.FileSaveLocation

        frmGridImport.ImportFileLocation = Me.ImportFileLocation
        frmGridImport.ImportAppendData = Me.ImportAppendData
        frmGridImport.ImportRemoveHeader = Me.ImportRemoveHeader
        frmGridImport.ProcessEveryAcctLine = gImportProcessEveryAcctLine

        frmGridImport.AllowFixedLengthFile = Me.ImportAllowFixedLengthFile
        frmGridImport.FixedLengthFileFilterCol = Me.ImportFixedLengthFileFilterCol
        frmGridImport.FixedLengthFileFilter = Me.ImportFixedLengthFileFilter
        frmGridImport.ReturnFixedLengthFileRow = Me.ImportReturnFixedLengthFileRow

        Try
            frmGridImport.ShowGridImport(Me)

        Catch ex As Exception

        End Try

        Me.ImportFileLocation = frmGridImport.ImportFileLocation
        Me.ImportAppendData = frmGridImport.ImportAppendData
        Me.ImportRemoveHeader = frmGridImport.ImportRemoveHeader

        Return Not _ImportCancelled

    End Function

    ' Update the sort functionality
    ' Check for the value being sorted whether it is a date value

    Private Sub TELTANORGridNET_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles Me.SortCompare

        ' Call a function in the core module to do this work
        e.SortResult = CoreRoutines.GridSortDateCompare(e.CellValue1, e.CellValue2)
        ' Handled = True makes the grid use SortResult instead of its own comparison for every
        ' column, not only for dates. The grid raises SortCompare only when DataSource is not set
        ' and VirtualMode is off.
        e.Handled = True

    End Sub

    ' Use the event as an error correction method for the grid
    ' When you use a closepopup method to get out of the calendar
    ' the grid throws an invalid cast error which has to 
    ' be rectified by using the CellFormatting event
    Private Sub TELTANORGridNET_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Me.CellFormatting

        Try

            ' Header cells, which have index -1, are left alone.
            If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

            ' A cell holding Nothing is shown as an empty string.
            If e.Value Is Nothing Then

                e.Value = ""
                e.FormattingApplied = True
                Exit Sub

            End If

            ' For DateTime-typed cells the time of day is rendered as HHmmss and compared as text,
            ' which works because the six digits have a fixed width. A time from 00:00:01 to
            ' 23:59:59 in a column with a Format keeps the grid's normal formatting. A midnight
            ' time, which gives "000000", or any value in a column without a Format, goes through
            ' GetDateInTELTANORStandardFormat instead, and DBNull is shown as empty.
            If (Me.Item(e.ColumnIndex, e.RowIndex).ValueType Is GetType(System.DateTime)) Then

                If e.Value Is DBNull.Value Then

                    e.Value = String.Empty
                    e.FormattingApplied = True
                    Exit Sub

                Else
                    Dim timeText As String

                    timeText = String.Format("{0:HHmmss}", e.Value)

                    If Not ((timeText >= "000001") And (timeText <= "235959") And Me.Columns(e.ColumnIndex).DefaultCellStyle.Format.Trim.Length > 0) Then

                        ' Error was being generated because the value in the cell was null.
                        ' Code below resolves this issue
                        If e.Value Is Nothing Then

                            e.Value = String.Empty
                            e.FormattingApplied = True
                            Exit Sub

                        End If

                        Try

                            Dim sDateString As String

                            ' If the value cannot be turned into a date or formatted, the catch
                            ' below shows an empty cell.
                            sDateString = TELTANORDateTimePicker.GetDateInTELTANORStandardFormat(CDate(e.Value), True)

                            If String.IsNullOrEmpty(sDateString) Then

                                sDateString = String.Empty

                            End If

                            e.Value = sDateString
                            e.FormattingApplied = True

                        Catch ex As Exception

                            e.Value = ""
                            e.FormattingApplied = True
                            Exit Sub

                        End Try

                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With this handler attached the grid no longer shows its own error dialog; every data error
    ''' is marked cancelled and otherwise dropped.
    ''' </summary>
    Private Sub TELTANORGridNET_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Me.DataError

        Try

            e.Cancel = True

        Catch ex As Exception

        End Try

    End Sub

End Class

End Namespace
