' Stand-in for unvell.ReoGrid (the spreadsheet control, not served by NuGet): a plain editable
' grid of 200 rows by 100 columns with only the members PMMnge calls. It declares no drawing
' names (Point, Color, Graphics, Font) in its namespace, so the files that import it keep
' System.Drawing's.
Namespace unvell.ReoGrid

    Public Enum BorderPositions
        None = 0
        All = 1
    End Enum

    Public Enum ReoGridHorAlign
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Structure RangeBorderStyle
        Public Solid As Boolean
        Public Shared ReadOnly Empty As New RangeBorderStyle With {.Solid = False}
        Public Shared ReadOnly BlackSolid As New RangeBorderStyle With {.Solid = True}
    End Structure

    ''' <summary>Style of one cell or of a range: writes go to every cell it covers.</summary>
    Public Class CellStyle
        Private ReadOnly sheet As Worksheet
        Private ReadOnly r0, c0, r1, c1 As Integer

        Friend Sub New(s As Worksheet, row0 As Integer, col0 As Integer, row1 As Integer, col1 As Integer)
            sheet = s : r0 = row0 : c0 = col0 : r1 = row1 : c1 = col1
        End Sub

        Public Property BackColor As System.Drawing.Color
            Get
                Return sheet.back(r0, c0)
            End Get
            Set(value As System.Drawing.Color)
                Fill(sheet.back, value)
            End Set
        End Property

        Public Property Bold As Boolean
            Get
                Return sheet.bold(r0, c0)
            End Get
            Set(value As Boolean)
                Fill(sheet.bold, value)
            End Set
        End Property

        Public Property HAlign As ReoGridHorAlign
            Get
                Return sheet.align(r0, c0)
            End Get
            Set(value As ReoGridHorAlign)
                Fill(sheet.align, value)
            End Set
        End Property

        ' Writes value into every cell of the range in one of the sheet's style arrays.
        Private Sub Fill(Of T)(cells(,) As T, value As T)
            For r = r0 To r1 : For c = c0 To c1 : cells(r, c) = value : Next : Next
            sheet.Changed()
        End Sub
    End Class

    ' A cell or a range of cells: Cells(r, c) and Ranges("A1:B2") both hand out its Style.
    Public Class Cell
        Public ReadOnly Property Style As CellStyle
        Friend Sub New(s As CellStyle)
            Style = s
        End Sub
    End Class

    Public Class Worksheet
        Public Const RowCount As Integer = 200
        Public Const ColumnCount As Integer = 100
        Friend ReadOnly data(RowCount - 1, ColumnCount - 1) As Object
        Friend ReadOnly back(RowCount - 1, ColumnCount - 1) As System.Drawing.Color
        Friend ReadOnly bold(RowCount - 1, ColumnCount - 1) As Boolean
        Friend ReadOnly align(RowCount - 1, ColumnCount - 1) As ReoGridHorAlign
        Friend ReadOnly widths(ColumnCount - 1) As Integer
        Friend Event ContentChanged()

        Friend Sub Changed()
            RaiseEvent ContentChanged()
        End Sub

        ''' <summary>The cell's value; Nothing for an empty cell (an empty text empties it).</summary>
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return data(row, col)
            End Get
            Set(value As Object)
                If TypeOf value Is String AndAlso CStr(value) = "" Then value = Nothing
                data(row, col) = value
                Changed()
            End Set
        End Property

        Default Public Property Item(address As String) As Object
            Get
                Dim p = ParseCell(address)
                Return Item(p(0), p(1))
            End Get
            Set(value As Object)
                Dim p = ParseCell(address)
                Item(p(0), p(1)) = value
            End Set
        End Property

        Public ReadOnly Property Cells(row As Integer, col As Integer) As Cell
            Get
                Return New Cell(New CellStyle(Me, row, col, row, col))
            End Get
        End Property

        ''' <summary>A range such as "A1:CV200".</summary>
        Public ReadOnly Property Ranges(address As String) As Cell
            Get
                Dim parts = address.Split(":"c)
                Dim a = ParseCell(parts(0))
                Dim b = ParseCell(parts(parts.Length - 1))
                Return New Cell(New CellStyle(Me, a(0), a(1), Math.Min(b(0), RowCount - 1), Math.Min(b(1), ColumnCount - 1)))
            End Get
        End Property

        ''' <summary>
        ''' Borders are dropped here: this body ignores every argument, whereas ReoGrid's
        ''' SetRangeBorders draws the given border style on the range.
        ''' </summary>
        Public Sub SetRangeBorders(row As Integer, col As Integer, rows As Integer, cols As Integer, pos As BorderPositions, style As RangeBorderStyle)
        End Sub

        Public Sub SetColumnsWidth(col As Integer, count As Integer, width As Integer)
            For c = col To Math.Min(col + count, ColumnCount) - 1
                widths(c) = width
            Next
            Changed()
        End Sub

        Public Property FrozenRow As Integer
        Public Property FrozenColumn As Integer

        ''' <summary>
        ''' The freeze is only stored here and reaches the grid at the next visibility change
        ''' (OnVisibleChanged); widths from SetColumnsWidth wait the same way. ReoGrid applies both
        ''' at once.
        ''' </summary>
        Public Sub FreezeToCell(row As Integer, col As Integer)
            FrozenRow = row
            FrozenColumn = col
            Changed()
        End Sub

        ''' <summary>"B12" -> {11, 1}.</summary>
        Private Shared Function ParseCell(address As String) As Integer()
            Dim col = 0, i = 0
            address = address.Trim().ToUpperInvariant()
            While i < address.Length AndAlso Char.IsLetter(address(i))
                col = col * 26 + (AscW(address(i)) - AscW("A"c) + 1)
                i += 1
            End While
            Return {Integer.Parse(address.Substring(i)) - 1, col - 1}
        End Function
    End Class

    ''' <summary>The control: one worksheet shown in a virtual-mode DataGridView the user edits.</summary>
    Public Class ReoGridControl
        Inherits UserControl

        Private ReadOnly view As New DataGridView()
        Private boldFont As System.Drawing.Font
        Private editing As Boolean
        Private WithEvents sheet As New Worksheet()

        Public ReadOnly Property CurrentWorksheet As Worksheet
            Get
                Return sheet
            End Get
        End Property

        ''' <summary>
        ''' These settings are only stored here: no header context menu, sheet tab bar or scroll
        ''' spacing follows from them. In ReoGrid they change what the control shows and which menu
        ''' a right-click opens.
        ''' </summary>
        Public Property ColumnHeaderContextMenuStrip As ContextMenuStrip
        Public Property LeadHeaderContextMenuStrip As ContextMenuStrip
        Public Property RowHeaderContextMenuStrip As ContextMenuStrip
        Public Property SheetTabContextMenuStrip As ContextMenuStrip
        Public Property Script As String
        Public Property SheetTabNewButtonVisible As Boolean
        Public Property SheetTabVisible As Boolean
        Public Property SheetTabWidth As Integer
        Public Property ShowScrollEndSpacing As Boolean

        Public Sub New()
            view.Dock = DockStyle.Fill
            view.VirtualMode = True
            view.AllowUserToAddRows = False
            view.AllowUserToDeleteRows = False
            view.ColumnCount = Worksheet.ColumnCount
            For c = 0 To Worksheet.ColumnCount - 1
                view.Columns(c).HeaderText = ColumnName(c)
                view.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            view.RowCount = Worksheet.RowCount
            AddHandler view.CellValueNeeded, Sub(s, e) e.Value = sheet(e.RowIndex, e.ColumnIndex)
            AddHandler view.CellValuePushed, Sub(s, e) sheet(e.RowIndex, e.ColumnIndex) = e.Value
            AddHandler view.CellFormatting, AddressOf FormatCell
            AddHandler view.CellBeginEdit, Sub(s, e) editing = True
            AddHandler view.CellEndEdit, Sub(s, e) editing = False
            Controls.Add(view)
        End Sub

        Private Sub FormatCell(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim bc = sheet.back(e.RowIndex, e.ColumnIndex)
            If Not bc.IsEmpty Then e.CellStyle.BackColor = bc
            If sheet.bold(e.RowIndex, e.ColumnIndex) Then
                If boldFont Is Nothing Then boldFont = New System.Drawing.Font(view.Font, System.Drawing.FontStyle.Bold)
                e.CellStyle.Font = boldFont
            End If
            If sheet.align(e.RowIndex, e.ColumnIndex) = ReoGridHorAlign.Center Then e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End Sub

        Private Sub sheet_ContentChanged() Handles sheet.ContentChanged
            view.Invalidate()
        End Sub

        ' Under Mono, removing the inner view's edit box at a commit selects the next control and
        ' enters this control again although the focus never left it: that Enter is not passed on.
        Protected Overrides Sub OnEnter(e As EventArgs)
            If Not editing Then MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            For c = 0 To Worksheet.ColumnCount - 1
                If sheet.widths(c) > 0 Then view.Columns(c).Width = sheet.widths(c)
            Next
            If sheet.FrozenColumn > 0 Then view.Columns(sheet.FrozenColumn - 1).Frozen = True
            If sheet.FrozenRow > 0 Then view.Rows(sheet.FrozenRow - 1).Frozen = True
        End Sub

        Private Shared Function ColumnName(c As Integer) As String
            Dim s = ""
            c += 1
            While c > 0
                s = ChrW(AscW("A"c) + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function
    End Class
End Namespace
