' Small working replacement of the commercial grid control FarPoint.Win.Spread, which no registry
' here serves: a DataGridView in virtual mode that shows the active sheet, with only the members
' that src/ calls. Cells are kept by position, whatever RowCount and ColumnCount say.
Namespace FarPoint.Win.Spread

    Public Enum LegacyBehaviors
        None = 0
    End Enum

    Public Enum ScrollBarPolicy
        AsNeeded = 0
    End Enum

    Public Enum CellHorizontalAlignment
        Right = 1
        Center = 2
    End Enum

    Public Enum TextFileFlags
        None = 0
    End Enum

    Namespace Model
        Public Enum IncludeHeaders
            None = 0
        End Enum
    End Namespace

    Public Class FpSpread
        Inherits DataGridView

        Private mActiveSheet As SheetView

        Public Event ActiveSheetChanged As EventHandler

        ''' <summary>Typing into a cell replaces its content.</summary>
        Public Property EditModeReplace As Boolean

        ''' <summary>Scroll bars show as needed, which is what the grid does.</summary>
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy

        Public ReadOnly Property Sheets As SheetViewCollection

        ''' <param name="state">The designer's resource: the names of the sheets to start with, one a line.</param>
        Public Sub New(ByVal behaviors As LegacyBehaviors, ByVal state As Object)
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            Sheets = New SheetViewCollection(Me)
            For Each strName As String In CStr(state).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Sheets.Count += 1
                Sheets(Sheets.Count - 1).SheetName = strName
            Next
            mActiveSheet = Sheets(0)
        End Sub

        Public Function GetSheet(ByVal index As Integer) As SheetView
            Return Sheets(index)
        End Function

        Public Property ActiveSheet As SheetView
            Get
                Return mActiveSheet
            End Get
            Set(value As SheetView)
                mActiveSheet = value
                ShowSheet()
                RaiseEvent ActiveSheetChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Function AsWorkbook() As Workbook
            Return New Workbook(Me)
        End Function

        ''' <summary>Writes every sheet, its column header texts and then its cells' texts, as an Excel workbook.</summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As FarPoint.Excel.ExcelSaveFlags)
            Dim book As New Dictionary(Of String, Object)
            For i As Integer = 0 To Sheets.Count - 1
                Dim sheet As SheetView = Sheets(i)
                Dim rows As New List(Of Dictionary(Of String, Object))
                For r As Integer = -1 To sheet.RowCount - 1
                    Dim row As New Dictionary(Of String, Object)
                    For c As Integer = 0 To sheet.ColumnCount - 1
                        row.Add("C" & c, If(r < 0, sheet.ColumnHeader.Cells(0, c).Text, sheet.Cells(r, c).Text))
                    Next
                    rows.Add(row)
                Next
                book.Add(sheet.SheetName, rows)
            Next
            ' The flags argument is never read in this stub, and only header and cell texts are
            ' written. Spread's SaveExcel acts on the flags and also saves cell formatting.
            MiniExcelLibs.MiniExcel.SaveAs(fileName, book, printHeader:=False, excelType:=MiniExcelLibs.ExcelType.XLSX)
        End Sub

        ''' <summary>Lays the grid out as the active sheet says and repaints it.</summary>
        Friend Sub ShowSheet()
            Dim sheet As SheetView = mActiveSheet
            If ColumnCount <> sheet.ColumnCount Then ColumnCount = sheet.ColumnCount
            If RowCount <> sheet.RowCount AndAlso ColumnCount > 0 Then RowCount = sheet.RowCount
            For c As Integer = 0 To ColumnCount - 1
                Dim col As Column = sheet.Columns(c)
                Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                Columns(c).HeaderText = col.Label
                Columns(c).Width = col.Width
                Columns(c).ReadOnly = sheet.Protect OrElse Not col.CanFocus
                Columns(c).DefaultCellStyle.Alignment = If(col.HorizontalAlignment = CellHorizontalAlignment.Right, DataGridViewContentAlignment.MiddleRight,
                    If(col.HorizontalAlignment = CellHorizontalAlignment.Center, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft))
            Next
            RowTemplate.Height = sheet.Cells.RowHeight
            For Each row As DataGridViewRow In Rows
                row.Height = sheet.Cells.RowHeight
            Next
            Dim size As Single = If(sheet.Cells.Font.Size > 0, sheet.Cells.Font.Size, Font.Size)
            If DefaultCellStyle.Font Is Nothing OrElse DefaultCellStyle.Font.Size <> size Then DefaultCellStyle.Font = New Font(Font.FontFamily, size)
            If sheet.ActiveRow < RowCount AndAlso sheet.ActiveColumn < ColumnCount Then CurrentCell = Item(sheet.ActiveColumn, sheet.ActiveRow)
            Invalidate()
        End Sub

        Protected Overrides Sub OnCellValueNeeded(e As DataGridViewCellValueEventArgs)
            e.Value = mActiveSheet.Cells(e.RowIndex, e.ColumnIndex).Text
            MyBase.OnCellValueNeeded(e)
        End Sub

        Protected Overrides Sub OnCellValuePushed(e As DataGridViewCellValueEventArgs)
            mActiveSheet.Cells(e.RowIndex, e.ColumnIndex).Value = e.Value
            MyBase.OnCellValuePushed(e)
        End Sub

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            Dim color As Color = mActiveSheet.Cells(e.RowIndex, e.ColumnIndex).ForeColor
            If Not color.IsEmpty Then e.CellStyle.ForeColor = color
            MyBase.OnCellFormatting(e)
        End Sub

        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            If EditModeReplace AndAlso TypeOf e.Control Is TextBox Then DirectCast(e.Control, TextBox).SelectAll()
        End Sub
    End Class

    Public Class SheetViewCollection
        Private ReadOnly mSpread As FpSpread
        Private ReadOnly mSheets As New List(Of SheetView)

        Friend Sub New(ByVal spread As FpSpread)
            mSpread = spread
        End Sub

        ''' <summary>Setting it adds sheets at the end or removes them from the end.</summary>
        Public Property Count As Integer
            Get
                Return mSheets.Count
            End Get
            Set(value As Integer)
                While mSheets.Count < value
                    mSheets.Add(New SheetView(mSpread) With {.SheetName = "Sheet" & (mSheets.Count + 1)})
                End While
                If value < mSheets.Count Then mSheets.RemoveRange(value, mSheets.Count - value)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As SheetView
            Get
                Return mSheets(index)
            End Get
        End Property
    End Class

    Public Class Workbook
        Private ReadOnly mSpread As FpSpread

        Friend Sub New(ByVal spread As FpSpread)
            mSpread = spread
        End Sub

        Public ReadOnly Property Worksheets(ByVal index As Integer) As SheetView
            Get
                Return mSpread.Sheets(index)
            End Get
        End Property
    End Class

    Public Class SheetView
        Friend ReadOnly Spread As FpSpread
        Private ReadOnly mColumns As New Dictionary(Of Integer, Column)
        Private mRowCount As Integer
        Private mColumnCount As Integer
        Private mProtect As Boolean
        Friend ActiveRow As Integer
        Friend ActiveColumn As Integer

        Friend Sub New(ByVal owner As FpSpread)
            Spread = owner
            Cells = New Cells(Me, False)
            ColumnHeader = New Header(Me, mColumns)
            RowHeader = New Header(Me, New Dictionary(Of Integer, Column))
        End Sub

        Public Property SheetName As String
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property ColumnHeader As Header
        Public ReadOnly Property RowHeader As Header

        Public Property RowCount As Integer
            Get
                Return mRowCount
            End Get
            Set(value As Integer)
                mRowCount = value
                Changed()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return mColumnCount
            End Get
            Set(value As Integer)
                mColumnCount = value
                Changed()
            End Set
        End Property

        ''' <summary>A protected sheet's cells cannot be edited.</summary>
        Public Property Protect As Boolean
            Get
                Return mProtect
            End Get
            Set(value As Boolean)
                mProtect = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Columns(ByVal index As Integer) As Column
            Get
                Return GetColumn(mColumns, index)
            End Get
        End Property

        Friend Function GetColumn(ByVal list As Dictionary(Of Integer, Column), ByVal index As Integer) As Column
            If Not list.ContainsKey(index) Then list.Add(index, New Column(Me, index))
            Return list(index)
        End Function

        Public Sub SetActiveCell(ByVal row As Integer, ByVal column As Integer)
            ActiveRow = row
            ActiveColumn = column
            Changed()
        End Sub

        ''' <summary>
        ''' Replaces the sheet with the file's rows and columns. A CR before the row delimiter
        ''' belongs to it, so a file written with CR LF loads where the delimiter is LF alone.
        ''' </summary>
        Public Sub LoadTextFile(ByVal fileName As String, ByVal flags As TextFileFlags, ByVal headers As Model.IncludeHeaders,
                                ByVal rowDelimiter As String, ByVal columnDelimiter As String, ByVal cellDelimiter As String)
            ' In this stub the flags, headers and cellDelimiter arguments are ignored, so quote
            ' characters around a field stay in the cell's text. Spread removes the cellDelimiter
            ' from around each cell when it loads.
            Dim lines As String() = File.ReadAllText(fileName).Split({vbCr & rowDelimiter, rowDelimiter}, StringSplitOptions.None)
            Dim count As Integer = If(lines(lines.Length - 1) = "", lines.Length - 1, lines.Length)
            Cells.Clear()
            mColumnCount = 0
            For r As Integer = 0 To count - 1
                Dim fields As String() = lines(r).Split({columnDelimiter}, StringSplitOptions.None)
                mColumnCount = Math.Max(mColumnCount, fields.Length)
                For c As Integer = 0 To fields.Length - 1
                    Cells(r, c).Value = fields(c)
                Next
            Next
            RowCount = count
        End Sub

        Friend Sub Changed()
            If Spread.ActiveSheet Is Me Then Spread.ShowSheet()
        End Sub
    End Class

    ''' <summary>The column header (its cells, columns and rows) or the row header of a sheet.</summary>
    Public Class Header
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mColumns As Dictionary(Of Integer, Column)
        Private ReadOnly mRows As New Dictionary(Of Integer, Row)

        Friend Sub New(ByVal sheet As SheetView, ByVal columns As Dictionary(Of Integer, Column))
            mSheet = sheet
            mColumns = columns
            Cells = New Cells(sheet, True)
        End Sub

        ''' <summary>
        ''' In this stub, setting this changes nothing, since labels always come from header row 0.
        ''' In Spread it sets how many column header rows there are and shows them.
        ''' </summary>
        Public Property RowCount As Integer = 1
        Public ReadOnly Property Cells As Cells

        Public ReadOnly Property Columns(ByVal index As Integer) As Column
            Get
                Return mSheet.GetColumn(mColumns, index)
            End Get
        End Property

        Public ReadOnly Property Rows(ByVal index As Integer) As Row
            Get
                If Not mRows.ContainsKey(index) Then mRows.Add(index, New Row)
                Return mRows(index)
            End Get
        End Property
    End Class

    Public Class Row
        Public Property Locked As Boolean
    End Class

    Public Class Column
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mIndex As Integer
        Private mWidth As Integer = 80
        Private mAlignment As CellHorizontalAlignment
        Private mCanFocus As Boolean = True

        Friend Sub New(ByVal sheet As SheetView, ByVal index As Integer)
            mSheet = sheet
            mIndex = index
        End Sub

        ''' <summary>
        ''' In this stub it is stored but never read, and Protect alone makes every column
        ''' read-only. In Spread, cells whose Locked is False stay editable on a protected sheet.
        ''' </summary>
        Public Property Locked As Boolean

        ''' <summary>The header text: the first column header cell's text.</summary>
        Public Property Label As String
            Get
                Return mSheet.ColumnHeader.Cells(0, mIndex).Text
            End Get
            Set(value As String)
                mSheet.ColumnHeader.Cells(0, mIndex).Text = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(value As Integer)
                mWidth = value
                mSheet.Changed()
            End Set
        End Property

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return mAlignment
            End Get
            Set(value As CellHorizontalAlignment)
                mAlignment = value
                mSheet.Changed()
            End Set
        End Property

        ''' <summary>A column that cannot take the focus cannot be edited.</summary>
        Public Property CanFocus As Boolean
            Get
                Return mCanFocus
            End Get
            Set(value As Boolean)
                mCanFocus = value
                mSheet.Changed()
            End Set
        End Property
    End Class

    ''' <summary>A sheet's cells, kept by position, with the row height and font size of them all.</summary>
    Public Class Cells
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mIsHeader As Boolean
        Private ReadOnly mCells As New Dictionary(Of Point, Cell)
        Private mRowHeight As Integer = 22

        Friend Sub New(ByVal sheet As SheetView, ByVal isHeader As Boolean)
            mSheet = sheet
            mIsHeader = isHeader
            Font = New CellFont(sheet)
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Dim key As New Point(column, row)
                If Not mCells.ContainsKey(key) Then mCells.Add(key, New Cell(Me))
                Return mCells(key)
            End Get
        End Property

        Public Property RowHeight As Integer
            Get
                Return mRowHeight
            End Get
            Set(value As Integer)
                mRowHeight = value
                mSheet.Changed()
            End Set
        End Property

        Public ReadOnly Property Font As CellFont

        Friend Sub Clear()
            mCells.Clear()
        End Sub

        ''' <summary>A header cell changes the layout; a data cell only needs a repaint.</summary>
        Friend Sub Changed()
            If mIsHeader Then
                mSheet.Changed()
            ElseIf mSheet.Spread.ActiveSheet Is mSheet Then
                mSheet.Spread.Invalidate()
            End If
        End Sub
    End Class

    Public Class CellFont
        Private ReadOnly mSheet As SheetView
        Private mSize As Single

        Friend Sub New(ByVal sheet As SheetView)
            mSheet = sheet
        End Sub

        Public Property Size As Single
            Get
                Return mSize
            End Get
            Set(value As Single)
                mSize = value
                mSheet.Changed()
            End Set
        End Property
    End Class

    Public Class Cell
        Private ReadOnly mCells As Cells
        Private mValue As Object
        Private mForeColor As Color

        Friend Sub New(ByVal cells As Cells)
            mCells = cells
        End Sub

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                mValue = value
                mCells.Changed()
            End Set
        End Property

        Public Property Text As String
            Get
                Return If(mValue Is Nothing, "", Convert.ToString(mValue))
            End Get
            Set(value As String)
                Me.Value = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                mCells.Changed()
            End Set
        End Property
    End Class
End Namespace
