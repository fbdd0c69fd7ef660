' Helper routines that read and write per-cell presentation and data values on C1FlexGridClassic
' grids, plus a few tree view, form and toolbar utilities. For an AFTGrid each value lives in an
' AFTCellDataStruct record held in the cell's flexcpData property. Every setter reads that record,
' changes one field and writes the record back, so separate setters on the same cell add up rather
' than overwrite each other. For other grids the color routines fall back to the native
' flexcpBackColor property. Range overloads loop over an inclusive rectangle and hand each cell to
' the single-cell overload, and most routines swallow exceptions, so a failed read yields the
' type's default value and a failed write leaves the cell unchanged.
Option Compare Text
Option Strict Off
Option Explicit On
Imports DevExpress.XtraCharts
Imports System.Reflection.MethodBase
Imports System.Math

Partial Module CommonControls


    '=============================================================================================
    '       ROUTINES 
    '=============================================================================================
    'GetGridCellColor
    'SetGridFixedBackColor
    'SetGridCellColor
    'SetGridCellStrikeout
    'SetGridCellUnderline
    'SetGridCellItalic
    'SetGridCellBold
    'SetGridColAlignment


    ''' <summary>
    ''' Get GetGridCellColor
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGridCellColor( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
ByVal row As Integer, ByVal col As Integer) As System.Drawing.Color
        ' Exceptions are swallowed, so a row or column out of range, or cell data that cannot be
        ' converted, makes the function return the default Color value, which equals Color.Empty.
        Try
            ' An AFTGrid keeps the back color inside its cell data record, so the native BackColor
            ' property is not read for it.
            If TypeOf (SourceGrid) Is AFTGrid Then
                ' Option Strict Off lets the Object returned by Cell convert implicitly to the
                ' record type; a cell whose data is not such a record throws here and falls into
                ' the empty Catch.
                Dim AFTCellData As AFTGrid.AFTCellDataStruct = SourceGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col)
                GetGridCellColor = AFTCellData.BackColor
            Else
                ' Any grid that is not an AFTGrid reports the native back color of the cell.
                GetGridCellColor = SourceGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, row, col)
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Set the GetGridFixedBackColor
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellcolor"></param>
    ''' <param name="row1"></param>
    ''' <param name="col1"></param>
    ''' <param name="row2"></param>
    ''' <param name="col2"></param>
    ''' <remarks></remarks>
    Public Sub SetGridFixedBackColor( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByRef cellcolor As System.Drawing.Color, _
    ByVal row1 As Integer, ByVal col1 As Integer, _
    ByVal row2 As Integer, ByVal col2 As Integer)
        ' Both bounds are inclusive and the loops count upward, so the range (1,2) to (2,3)
        ' updates four cells, while a range with row2 less than row1 or col2 less than col1
        ' changes nothing.
        For rows = row1 To row2
            For cols = col1 To col2
                ' Each cell goes through the single-cell overload, which catches its own errors,
                ' so one failing cell does not stop the rest of the range.
                SetGridFixedBackColor(SourceGrid, cellcolor, rows, cols)
            Next cols
        Next rows

    End Sub
    Public Sub SetGridFixedBackColor( _
        ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
ByRef cellcolor As System.Drawing.Color, _
ByVal row As Integer, ByVal col As Integer)
        Try
            If TypeOf (SourceGrid) Is AFTGrid Then
                Dim AFTCellData As AFTGrid.AFTCellDataStruct
                With SourceGrid
                    ' The record is read, one field is changed, then the whole record is written
                    ' back; this keeps the fields set by the other setters and makes the change
                    ' land in the stored data even when the read hands back a copy.
                    AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                    AFTCellData.FixedBackColor = cellcolor
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
                End With
            Else
                ' Plain grids have no separate fixed color, so this writes the same BackColor that
                ' GetGridCellColor and GetGridFixedBackColor both read.
                SourceGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, row, col) = cellcolor
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Get GetGridFixedBackColor
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGridFixedBackColor( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByVal row As Integer, ByVal col As Integer) As System.Drawing.Color
        ' Mirrors GetGridCellColor but reads FixedBackColor from the record; on a plain grid both
        ' functions return the same native BackColor, and a failure returns the default Color.
        Try
            If TypeOf (SourceGrid) Is AFTGrid Then
                Dim AFTCellData As AFTGrid.AFTCellDataStruct = SourceGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col)
                GetGridFixedBackColor = AFTCellData.FixedBackColor
            Else
                GetGridFixedBackColor = SourceGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, row, col)
            End If
        Catch

        End Try
    End Function
    ''' <summary>
    ''' Set the Cell Back color
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="LocalInvert"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellColorInvert( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
ByRef LocalInvert As Boolean, _
    ByVal row As Integer, ByVal col As Integer)
        Try
            ' Only AFTGrid cells carry an invert flag, so for any other grid the call does nothing
            ' and raises no error.
            If TypeOf (SourceGrid) Is AFTGrid Then

                Dim AFTCellData As AFTGrid.AFTCellDataStruct

                With SourceGrid
                    AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                    AFTCellData.InvertColor = LocalInvert
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData

                End With
            End If

        Catch

        End Try
    End Sub

    Public Sub SetGridCellColorInvert( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
ByRef LocalInvert As Boolean, _
    ByVal row1 As Integer, ByVal col1 As Integer, _
    ByVal row2 As Integer, ByVal col2 As Integer)

        ' The rectangle is inclusive on both ends, and each cell is set through the single-cell
        ' overload, which ignores grids that are not AFTGrid.
        For rows = row1 To row2
            For cols = col1 To col2
                SetGridCellColorInvert(SourceGrid, LocalInvert, rows, cols)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Set the Cell Horizintal alignment
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellalignment"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellAlignment( _
        ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByRef cellalignment As C1.Win.C1FlexGrid.TextAlignEnum, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            ' No grid type check happens here: the cast is attempted on any grid, and if the cell
            ' data cannot be converted the exception is caught and no alignment is stored.
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                AFTCellData.Alignment = cellalignment
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    '''     '***** Set Columns to Right align except the top row which is center align
    '''    '***** If FixedHeaderAlignment is given then set the fixed rows alignment
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellalignment"></param>
    ''' <param name="col"></param>
    ''' <param name="SkipTopNumRows"></param>
    ''' <remarks></remarks>
    Public Sub SetGridColAlignment( _
ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByRef cellalignment As C1.Win.C1FlexGrid.TextAlignEnum, _
        ByVal col As Integer, Optional ByVal SkipTopNumRows As Integer = 1, _
        Optional ByVal FixedHeaderAlignment As C1.Win.C1FlexGrid.TextAlignEnum = -1)

        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            ' For an AFTGrid the alignment goes into each cell's record row by row, with the top
            ' SkipTopNumRows rows treated as the header block.
            If TypeOf (SourceGrid) Is AFTGrid Then
                With SourceGrid
                    ' Set the Fixed header rows
                    If FixedHeaderAlignment >= 0 Then
                        ' Runs only when FixedHeaderAlignment is passed, because its default of -1
                        ' fails the test above; rows 0 through SkipTopNumRows - 1 then get that
                        ' alignment.
                        For rows = 0 To SkipTopNumRows - 1
                            AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, rows, col), AFTGrid.AFTCellDataStruct)
                            AFTCellData.Alignment = FixedHeaderAlignment
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, rows, col) = AFTCellData
                        Next rows
                    End If
                    ' Every remaining row down to the last one gets cellalignment. Example:
                    ' SkipTopNumRows 2 on a 10-row grid gives rows 0 and 1 the header alignment if
                    ' one was given, and rows 2 to 9 cellalignment; with SkipTopNumRows 0 the
                    ' header loop is skipped and this loop covers all rows.
                    For rows = SkipTopNumRows To .Rows - 1
                        AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, rows, col), AFTGrid.AFTCellDataStruct)
                        AFTCellData.Alignment = cellalignment
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, rows, col) = AFTCellData
                    Next rows
                End With
            Else
                SourceGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 0, col, 0, col) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            End If
        Catch ex As Exception

        End Try
    End Sub

    '================================================================
    ''' <summary>
    ''' Set the string data of a cell. The string may contain commas,
    ''' for example "26,365.00".
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellDataString"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellDataString( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByVal cellDataString As String, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                ' The text is stored exactly as given, commas included; nothing here parses it
                ' into a number, and CellDataInteger in the same record is left as it was.
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                AFTCellData.CellDataString = cellDataString
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Reads back the text stored by SetGridCellDataString from the cell's record.
    ''' </summary>
    Public Function GetGridCellDataString( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
   ByVal row As Integer, ByVal col As Integer) As String
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                ' If the cell data cannot be read as a record, the exception leaves the return
                ' value unassigned, so the caller gets Nothing.
                GetGridCellDataString = AFTCellData.CellDataString
            End With
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Set the Grid Cell Data
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellDataInteger"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellDataInteger( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByVal cellDataInteger As Integer, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                ' The integer sits in its own field beside CellDataString, so setting one leaves
                ' the other untouched.
                AFTCellData.CellDataInteger = cellDataInteger
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Get Cell Data 
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGridCellDataInteger( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByVal row As Integer, ByVal col As Integer) As Integer
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                ' Returns 0 when the cell data cannot be read as a record, so callers cannot tell
                ' a stored 0 from a failed read.
                GetGridCellDataInteger = AFTCellData.CellDataInteger
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Set the Radio Button State
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="RadioButtonState"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridRadioButtonState( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByVal RadioButtonState As C1.Win.C1FlexGrid.Classic.CellCheckedSettings, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                ' The state is kept in the record rather than written to the grid's flexcpChecked
                ' property.
                AFTCellData.RadioButtonState = RadioButtonState
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Get the Radio Button state
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <returns>C1.Win.C1FlexGrid.Classic.CellCheckedSettings</returns>
    ''' <remarks></remarks>
    Public Function GetGridRadioButtonState( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByVal row As Integer, ByVal col As Integer) As C1.Win.C1FlexGrid.Classic.CellCheckedSettings
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                ' On failure the return value stays at its default, the enum member whose value is
                ' 0.
                GetGridRadioButtonState = AFTCellData.RadioButtonState
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Set the Cell Font to Bold
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellBold"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellBold( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellBold As Boolean, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                ' Bold, italic, underline and strikeout are separate Boolean fields of the record,
                ' so each setter changes one font attribute and leaves the others as previously
                ' set.
                AFTCellData.FontBold = cellBold
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Set the Cell Font to Bold from cell range
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellBold"></param>
    ''' <param name="row1"></param>
    ''' <param name="col1"></param>
    ''' <param name="row2"></param>
    ''' <param name="col2"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellBold( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellBold As Boolean, _
    ByVal row1 As Integer, ByVal col1 As Integer, _
    ByVal row2 As Integer, ByVal col2 As Integer)
        For rows = row1 To row2
            For cols = col1 To col2
                ' Applies the bold flag to each cell of the inclusive rectangle in row-major
                ' order; an empty range writes nothing.
                SetGridCellBold(SourceGrid, cellBold, rows, cols)
            Next cols
        Next rows
    End Sub

    ''' <summary>
    ''' Set the Cell Font to italic
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellItalic"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellItalic( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellItalic As Boolean, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                AFTCellData.FontItalic = cellItalic
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Range form of the italic setter; the rectangle row1..row2 by col1..col2 includes both ends.
    ''' </summary>
    Public Sub SetGridCellItalic( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellItalic As Boolean, _
    ByVal row1 As Integer, ByVal col1 As Integer, _
    ByVal row2 As Integer, ByVal col2 As Integer)
        For rows = row1 To row2
            For cols = col1 To col2
                ' Each cell is handled separately, so cells that fail keep their old italic value
                ' while the others change.
                SetGridCellItalic(SourceGrid, cellItalic, rows, cols)
            Next cols
        Next rows
    End Sub

    ''' <summary>
    ''' Set the Cell Font to underline
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellUnderline"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellUnderline( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellUnderline As Boolean, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                AFTCellData.FontUnderline = cellUnderline
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Range form of the underline setter over the inclusive rectangle, cell by cell.
    ''' </summary>
    Public Sub SetGridCellUnderline( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellUnderline As Boolean, _
    ByVal row1 As Integer, ByVal col1 As Integer, _
    ByVal row2 As Integer, ByVal col2 As Integer)
        For rows = row1 To row2
            For cols = col1 To col2
                SetGridCellUnderline(SourceGrid, cellUnderline, rows, cols)
            Next cols
        Next rows
    End Sub

    ''' <summary>
    ''' Set the Cell Font strikeout 
    ''' </summary>
    ''' <param name="SourceGrid"></param>
    ''' <param name="cellStrikeout"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Public Sub SetGridCellStrikeout( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellStrikeout As Boolean, _
        ByVal row As Integer, ByVal col As Integer)
        Dim AFTCellData As AFTGrid.AFTCellDataStruct
        Try
            With SourceGrid
                AFTCellData = CType(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col), AFTGrid.AFTCellDataStruct)
                AFTCellData.FontStrikeout = cellStrikeout
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, row, col) = AFTCellData
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Range form of the strikeout setter; if row2 or col2 is below its start value the loops do
    ''' not run.
    ''' </summary>
    Public Sub SetGridCellStrikeout( _
    ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
            ByRef cellStrikeout As Boolean, _
    ByVal row1 As Integer, ByVal col1 As Integer, _
    ByVal row2 As Integer, ByVal col2 As Integer)
        For rows = row1 To row2
            For cols = col1 To col2
                SetGridCellStrikeout(SourceGrid, cellStrikeout, rows, cols)
            Next cols
        Next rows
    End Sub

    '============================================================================
    '============================================================================
    ' Helps to find out what the StyleName of each cell is.
    '============================================================================
    Public Sub dbgPrintGridStyleNames(ByRef SourceGrid As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim StyleInfo As C1.Win.C1FlexGrid.CellStyle
        Dim rowIndex, colIndex As Integer
        Dim SName As String
        With SourceGrid
            ' Visits every cell, fixed rows and columns included, since both counts start at index
            ' 0.
            For rowIndex = 0 To .Rows.Count - 1
                For colIndex = 0 To .Cols.Count - 1
                    StyleInfo = .GetCellStyle(rowIndex, colIndex)
                    ' A cell can come back with no style, so that case is labelled separately
                    ' instead of reading Name from Nothing.
                    If Not StyleInfo Is Nothing Then
                        SName = "(" & rowIndex.ToString & "," & colIndex.ToString & ") Name=" & StyleInfo.Name
                    Else
                        SName = "(" & rowIndex.ToString & "," & colIndex.ToString & ") Is Nothing"
                    End If
                Next colIndex
            Next rowIndex

            ' A second pass walks the grid's style collection by index, with rowIndex reused as
            ' the style counter.
            For rowIndex = 0 To .Styles.Count - 1
                SName = "Style Name (" & rowIndex.ToString & ") =" & .Styles(rowIndex).Name
            Next rowIndex
        End With

    End Sub
    ''' <summary>
    ''' Add a node to the tree view, either under the given parent node, under the
    ''' node found by ParentKey, or at the root level.
    ''' </summary>
    ''' <param name="LocalTreeView"></param>
    ''' <param name="ParentKey"></param>
    ''' <param name="NodeKey"></param>
    ''' <param name="NodeText"></param>
    ''' <param name="NodeImageIndex"></param>
    ''' <param name="ParentNode"></param>
    ''' <returns>System.Windows.Forms.TreeNode</returns>
    ''' <remarks></remarks>
    Public Function AddNodeToTreeView( _
        ByVal LocalTreeView As System.Windows.Forms.TreeView, _
        ByVal ParentKey As String, ByVal NodeKey As String, ByVal NodeText As String, _
        Optional ByVal NodeImageIndex As Integer = -1, _
        Optional ByVal ParentNode As System.Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode
        ' Precedence: an explicit ParentNode wins, then a non-empty ParentKey, otherwise the node
        ' goes at the root. Every path that adds a node sets Tag to NodeKey, so callers can read
        ' the key back from the node itself.
        Dim NewTreeNode As System.Windows.Forms.TreeNode
        Dim TreeNodecollection As TreeNode() ' Nodes found by the parent key.
        Try
            If ParentNode Is Nothing Then 'Determine whether ParentNode is present or not
                ' A ParentKey of Nothing throws on Length, and the function then returns Nothing
                ' through the Catch.
                If ParentKey.Length > 0 Then
                    ' Find with True searches the whole tree by node Name, which is the key given
                    ' to Nodes.Add; when several nodes share the key, the first match becomes the
                    ' parent.
                    TreeNodecollection = LocalTreeView.Nodes.Find(ParentKey, True)
                    ' Find returns an empty array when nothing matches, so reading element 0
                    ' throws and the Catch returns Nothing instead of adding the node at the root.
                    If TreeNodecollection(0) IsNot Nothing Then
                        ' -1 means no image. The three-argument Add sets ImageIndex, and
                        ' SelectedImageIndex is set too so the icon does not change when the node
                        ' is selected.
                        If NodeImageIndex > -1 Then
                            NewTreeNode = TreeNodecollection(0).Nodes.Add(NodeKey, NodeText, NodeImageIndex)
                            NewTreeNode.Tag = NodeKey
                            NewTreeNode.ImageIndex = NodeImageIndex
                            NewTreeNode.SelectedImageIndex = NodeImageIndex
                        Else
                            NewTreeNode = TreeNodecollection(0).Nodes.Add(NodeKey, NodeText)
                            NewTreeNode.Tag = NodeKey
                        End If
                    End If
                Else

                    ' With no parent given, the node is added at the top level of the tree under
                    ' NodeKey.
                    NewTreeNode = LocalTreeView.Nodes.Add(NodeKey, NodeText)
                    If NewTreeNode IsNot Nothing Then
                        If NodeImageIndex > -1 Then
                            NewTreeNode.Tag = NodeKey
                            NewTreeNode.ImageIndex = NodeImageIndex
                            NewTreeNode.SelectedImageIndex = NodeImageIndex
                        Else
                            NewTreeNode.Tag = NodeKey
                        End If
                    End If
                End If
            Else
                ' Same image handling as the ParentKey path, applied to the caller's node without
                ' any search.
                If NodeImageIndex > -1 Then
                    NewTreeNode = ParentNode.Nodes.Add(NodeKey, NodeText, NodeImageIndex)
                    NewTreeNode.Tag = NodeKey
                    NewTreeNode.ImageIndex = NodeImageIndex
                    NewTreeNode.SelectedImageIndex = NodeImageIndex
                Else
                    NewTreeNode = ParentNode.Nodes.Add(NodeKey, NodeText)
                    NewTreeNode.Tag = NodeKey
                End If
            End If
            AddNodeToTreeView = NewTreeNode
        Catch ex As Exception
            ' Leaving before the result is assigned makes the function return Nothing, so callers
            ' must check for it.
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' set all the Forms Height through the top level form by using the bottommost 
    ''' control position + x pixel leftover to calculate the height. Through this way
    ''' we can set the form height in the forms in runtime dynamically. 
    ''' </summary>
    ''' <param name="LocalForm"></param>
    ''' <param name="BottomMostControl"></param>
    ''' <param name="ExtraBottomSpace"></param>
    ''' <remarks></remarks>
    Public Sub SetFormHeight(ByRef LocalForm As System.Windows.Forms.Form, ByRef BottomMostControl As System.Windows.Forms.Control, _
                      Optional ByVal ExtraBottomSpace As Integer = 10)
        Dim NewHeight As Integer
        Dim NewWidth As Integer

        NewHeight = LocalForm.ClientSize.Height
        NewWidth = LocalForm.ClientSize.Width

        ' The client height becomes the bottom control's lower edge plus the margin, and the width
        ' is kept. Example: Top 200, Height 25 and the default margin 10 give a client height of
        ' 235. Top is measured from the control's own parent, so this fits only when that parent
        ' starts at the form's client origin.
        NewHeight = BottomMostControl.Top + BottomMostControl.Height + ExtraBottomSpace
        LocalForm.ClientSize = New System.Drawing.Size(NewWidth, NewHeight)
    End Sub
    Public Sub AddOrRemoveControlBox(ByVal sourceform As System.Windows.Forms.Form, ByVal AddToForm As Boolean)
        Dim OldHeight As Integer
        Dim OldWidth As Integer
        ' The client size is captured before the change and restored afterwards, because switching
        ' ControlBox can change the window's non-client area and with it the usable area.
        OldHeight = sourceform.ClientSize.Height
        OldWidth = sourceform.ClientSize.Width
        sourceform.ControlBox = AddToForm
        sourceform.ClientSize = New System.Drawing.Size(OldWidth, OldHeight)
    End Sub
    Public Sub AddToolBar(ByVal ctrl As System.Windows.Forms.Control, ByVal toolbar As C1.Win.C1Command.C1ToolBar)

        ' A new dock is created on each call and placed on ctrl's top edge; floating and dropping
        ' are disabled so the toolbar stays fixed there.
        Dim dock As New C1.Win.C1Command.C1CommandDock
        dock.Dock = DockStyle.Top
        dock.AllowDrop = False
        dock.AllowFloat = False
        ctrl.Controls.Add(dock)
        ' SendToBack puts the dock first in docking order, so it takes the top edge ahead of
        ' controls that were already docked in ctrl.
        dock.SendToBack()

        ' modify the toolbar
        toolbar.Movable = False
        toolbar.AutoSize = True

        ' dock the toolbar
        dock.Controls.Add(toolbar)
        ' With movement disabled and the left edge at 0, the toolbar starts at the dock's left
        ' edge.
        toolbar.Left = 0 ' force it full-width

        ' give the dock its own back color
        dock.BackColor = FORMMenus.MDIBackColor
        ' The back color and visual style come from FORMMenus, so the toolbar matches the settings
        ' held there.
        toolbar.VisualStyle = FORMMenus.MDIStyle

        ' show the toolbar/dock unit
        toolbar.Visible = True

    End Sub

    Friend Function GetGridParentFormName(ByRef LocalObject As System.Windows.Forms.Control) As String
        ' this is a recursive function
        Try
            ' Walks up the Parent chain one level per call until it meets a Form; the control
            ' passed in is never the answer itself, only one of its ancestors. Example: a grid in
            ' a panel on a form named Orders checks the panel, then returns Orders.
            If (LocalObject.Parent Is Nothing) Then
                GetGridParentFormName = "None"
            ElseIf TypeOf (LocalObject.Parent) Is System.Windows.Forms.Form Then
                GetGridParentFormName = LocalObject.Parent.Name
            Else
                GetGridParentFormName = GetGridParentFormName(LocalObject.Parent)
            End If
        Catch ex As Exception
            ' Any exception, such as being passed Nothing, gives the same "None" result as having
            ' no Form ancestor.
            GetGridParentFormName = "None"
        End Try
    End Function
    ''' <summary>
    ''' Same walk as GetGridParentFormName, but it returns the Form object instead of its name.
    ''' </summary>
    Friend Function GetParentForm(ByRef LocalObject As System.Windows.Forms.Control) As System.Windows.Forms.Form
        ' this is a recursive function
        Try
            If (LocalObject.Parent Is Nothing) Then
                GetParentForm = Nothing
            ElseIf TypeOf (LocalObject.Parent) Is System.Windows.Forms.Form Then
                ' Parent is typed as Control; Option Strict Off allows the implicit narrowing to
                ' Form, which the TypeOf test above guarantees will succeed.
                GetParentForm = LocalObject.Parent
            Else
                GetParentForm = GetParentForm(LocalObject.Parent)
            End If
        Catch ex As Exception
            ' Nothing is returned both when the chain ends without a Form and when the walk fails.
            GetParentForm = Nothing
        End Try

    End Function
End Module
