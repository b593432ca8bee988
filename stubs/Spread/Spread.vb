' Stand-in for the commercial FarPoint Spread grid library, not the real one: a plain grid that
' paints header labels and cell values, raises CellClick and sorts rows.
Imports System.ComponentModel

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle : A1 : R1C1 : End Enum
End Namespace

Namespace FarPoint.Win.Spread.CellType
    Public Interface ICellType : End Interface
    Public Class CheckBoxCellType : Implements ICellType : End Class
End Namespace

Namespace FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment : General : Left : Center : Right : End Enum
    Public Enum CellVerticalAlignment : General : Top : Center : Bottom : End Enum
    Public Enum ScrollBarPolicy : AsNeeded : Always : Never : End Enum
    Public Class FlatFocusIndicatorRenderer : End Class

    Public Class FlatScrollBarRenderer
        Public BackColor As Color
    End Class

    Public Class FpScrollBarButtonCollection
        Public Sub New(buttons As String)
        End Sub
    End Class

    Public Class ScrollBarSettings
        Public Buttons As FpScrollBarButtonCollection, Name As String, Renderer As FlatScrollBarRenderer, TabIndex As Integer
    End Class

    Public Class SpreadSkin : End Class

    Public NotInheritable Class DefaultSpreadSkins
        Public Shared ReadOnly Office2016White As New SpreadSkin
    End Class

    Public Class StyleInfo
        Public HorizontalAlignment As CellHorizontalAlignment, VerticalAlignment As CellVerticalAlignment
        Public NoteIndicatorColor As Color, Parent As String
    End Class

    Public Class Cell
        Private ReadOnly sheet As SheetView
        Private v As Object
        Public Tag As Object

        Friend Sub New(sheet As SheetView)
            Me.sheet = sheet
        End Sub

        Public Property Value As Object
            Get
                Return v
            End Get
            Set(value As Object)
                v = value
                sheet?.Changed()
            End Set
        End Property
    End Class

    ' Cells of a sheet, or of its column header (one row: the column labels).
    Public Class CellCollection
        Private ReadOnly sheet As SheetView, header As Boolean

        Friend Sub New(sheet As SheetView, header As Boolean)
            Me.sheet = sheet
            Me.header = header
        End Sub

        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Return [Get](row, column)
            End Get
        End Property

        Public Function [Get](row As Integer, column As Integer) As Cell
            If header Then Return sheet.Columns(column).HeaderCell
            Return sheet.GetCell(row, column)
        End Function
    End Class

    Public Class Column
        Friend ReadOnly HeaderCell As Cell
        Public ReadOnly Index As Integer
        ''' <summary>
        ''' Resizable is only stored: header borders cannot be dragged to resize columns here, as
        ''' they can in Spread.
        ''' </summary>
        Public Tag As Object, Locked As Boolean, Resizable As Boolean = True, Width As Single = 60
        Public CellType As Global.FarPoint.Win.Spread.CellType.ICellType
        Public HorizontalAlignment As CellHorizontalAlignment, VerticalAlignment As CellVerticalAlignment

        Friend Sub New(sheet As SheetView, index As Integer)
            Me.Index = index
            HeaderCell = New Cell(sheet)
        End Sub

        ' The header text, the same as ColumnHeader.Cells(0, Index).Value.
        Public Property Label As String
            Get
                Return If(HeaderCell.Value, "").ToString()
            End Get
            Set(value As String)
                HeaderCell.Value = value
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Friend ReadOnly Items As New List(Of Column)
        Public ReadOnly [Default] As New Column(Nothing, -1)

        ' A number is an index; a string finds the column by its Tag, then by its Label.
        Default Public ReadOnly Property Item(key As Object) As Column
            Get
                If Not TypeOf key Is String Then Return Items(CInt(key))
                Return If(Items.Find(Function(c) Equals(c.Tag, key)), Items.Find(Function(c) c.Label = CStr(key)))
            End Get
        End Property

        Public Function [Get](index As Integer) As Column
            Return Items(index)
        End Function
    End Class

    Public Class Row
        Public Height As Single = 20
    End Class

    ' The row of a header: one row, whatever the index.
    Public Class RowCollection
        Private ReadOnly row As New Row
        Public Function [Get](index As Integer) As Row
            Return row
        End Function
    End Class

    Public Class SheetHeader
        Public ReadOnly DefaultStyle As New StyleInfo, Rows As New RowCollection, Columns As New ColumnCollection
        Public ReadOnly Cells As CellCollection

        Friend Sub New(cells As CellCollection)
            Me.Cells = cells
        End Sub
    End Class

    Public Class SheetView
        Implements ISupportInitialize
        Friend Owner As FpSpread
        Private ReadOnly rowList As New List(Of Cell())
        Public SheetName As String, ReferenceStyle As Model.ReferenceStyle
        Public ReadOnly Property Columns As New ColumnCollection
        Public ReadOnly Property Cells As CellCollection
        Public ReadOnly ColumnHeader As SheetHeader, RowHeader, ColumnFooter, FilterBar As New SheetHeader(Nothing)
        Public ReadOnly ColumnFooterSheetCornerStyle, FilterBarHeaderStyle, SheetCornerStyle As New StyleInfo

        Public Sub New()
            Cells = New CellCollection(Me, False)
            ColumnHeader = New SheetHeader(New CellCollection(Me, True))
        End Sub

        ''' <summary>
        ''' Only empties rows and columns; Spread's Reset also returns the sheet's other settings to
        ''' their defaults, which this stub leaves as they are.
        ''' </summary>
        Public Sub Reset()
            RowCount = 0
            ColumnCount = 0
        End Sub

        Friend Sub Changed()
            Owner?.SheetChanged()
        End Sub

        Friend Function GetCell(row As Integer, column As Integer) As Cell
            If rowList(row)(column) Is Nothing Then rowList(row)(column) = New Cell(Me)
            Return rowList(row)(column)
        End Function

        Friend Function PeekValue(row As Integer, column As Integer) As Object
            Return rowList(row)(column)?.Value
        End Function

        Public Property ColumnCount As Integer
            Get
                Return Columns.Items.Count
            End Get
            Set(value As Integer)
                Columns.Items.RemoveRange(Math.Min(value, ColumnCount), Math.Max(0, ColumnCount - value))
                While ColumnCount < value
                    Columns.Items.Add(New Column(Me, ColumnCount))
                End While
                For i = 0 To RowCount - 1
                    Array.Resize(rowList(i), value)
                Next
                Changed()
            End Set
        End Property

        ' Rows kept keep their cells; rows added are empty.
        Public Property RowCount As Integer
            Get
                Return rowList.Count
            End Get
            Set(value As Integer)
                rowList.RemoveRange(Math.Min(value, RowCount), Math.Max(0, RowCount - value))
                While RowCount < value
                    rowList.Add(New Cell(ColumnCount - 1) {})
                End While
                Changed()
            End Set
        End Property

        ' Sorts by one column, numbers as numbers, the rest as text. Each row's cells (values and
        ' tags) move together; rows with equal values keep their order.
        Public Sub SortRows(column As Integer, ascending As Boolean)
            Dim old = rowList.ToArray(), order = Enumerable.Range(0, old.Length).ToList()
            order.Sort(Function(a, b)
                           Dim x = PeekValue(a, column), y = PeekValue(b, column)
                           Dim c = If(IsNumeric(x) AndAlso IsNumeric(y), CDbl(x).CompareTo(CDbl(y)), String.Compare(x & "", y & ""))
                           Return If(c = 0, a - b, If(ascending, c, -c))
                       End Function)
            rowList.Clear()
            rowList.AddRange(order.Select(Function(i) old(i)))
            Changed()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub
    End Class

    ' A left or right click on a column header (Row 0) or on a cell.
    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Button As MouseButtons, ColumnHeader As Boolean, Row As Integer, Column As Integer

        Public Sub New(button As MouseButtons, columnHeader As Boolean, row As Integer, column As Integer)
            Me.Button = button
            Me.ColumnHeader = columnHeader
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    ' The grid: one header row, then the rows of the first sheet, scrolling if needed.
    Public Class FpSpread
        Inherits ScrollableControl
        Implements ISupportInitialize
        Private Const RowHeight = 20
        Private Shared ReadOnly HeadBrush As New SolidBrush(Color.FromArgb(242, 242, 242)), TickPen As New Pen(Color.Black, 2)
        Public ReadOnly Property Sheets As New List(Of SheetView)
        Public ReadOnly HorizontalScrollBar, VerticalScrollBar As New ScrollBarSettings
        ''' <summary>
        ''' The policies are kept but unused: AutoScroll shows scroll bars only when the grid
        ''' overflows, whereas Spread honours Always and Never.
        ''' </summary>
        Public HorizontalScrollBarPolicy, VerticalScrollBarPolicy As ScrollBarPolicy
        Public FocusRenderer As FlatFocusIndicatorRenderer, Skin As SpreadSkin, BorderStyle As BorderStyle
        Public Event CellClick(sender As Object, e As CellClickEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AutoScroll = True
        End Sub

        ''' <summary>
        ''' Always the first sheet and read-only here; Spread's ActiveSheet follows ActiveSheetIndex
        ''' and can be set.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As SheetView
            Get
                Return If(Sheets.Count = 0, Nothing, Sheets(0))
            End Get
        End Property

        Private Function HeaderHeight() As Integer
            Return CInt(ActiveSheet.ColumnHeader.Rows.Get(0).Height)
        End Function

        ' The left edge of a column; of column ColumnCount, the right edge of the last.
        Private Function ColumnLeft(column As Integer) As Integer
            Return ActiveSheet.Columns.Items.Take(column).Sum(Function(c) CInt(c.Width))
        End Function

        ' Called on each change of the shown sheet: fits the scroll range and repaints.
        Friend Sub SheetChanged()
            AutoScrollMinSize = New Size(ColumnLeft(ActiveSheet.ColumnCount), HeaderHeight() + ActiveSheet.RowCount * RowHeight)
            Invalidate()
        End Sub

        ''' <summary>
        ''' Only the column header and cells are painted; RowHeader, ColumnFooter and FilterBar are
        ''' kept but never drawn, whereas Spread shows a numbered row header by default.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim sh = ActiveSheet
            If sh Is Nothing Then Return
            If sh.Owner IsNot Me Then sh.Owner = Me : SheetChanged()
            Dim g = e.Graphics, hh = HeaderHeight(), x = 0
            Dim top = Math.Max(0, (-AutoScrollPosition.Y - hh) \ RowHeight), last = Math.Min(sh.RowCount - 1, top + ClientSize.Height \ RowHeight + 1)
            Dim fmt As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center,
                                               .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            ' Each column: its header, then its cells.
            For c = 0 To sh.ColumnCount - 1
                Dim col = sh.Columns(c), w = CInt(col.Width), check = TypeOf col.CellType Is Global.FarPoint.Win.Spread.CellType.CheckBoxCellType
                fmt.Alignment = StringAlignment.Center
                DrawBox(g, New Rectangle(x, 0, w, hh), col.Label, fmt, True)
                ' General and Left draw at the left (Near), Center in the middle, Right at the right (Far).
                fmt.Alignment = CType(Math.Max(0, col.HorizontalAlignment - 1), StringAlignment)
                For r = top To last
                    Dim cr As New Rectangle(x, hh + r * RowHeight, w, RowHeight), v = sh.PeekValue(r, c)
                    DrawBox(g, cr, If(check, "", If(v, "").ToString()), fmt, False)
                    If check Then
                        Dim b As New Rectangle(x + (w - 13) \ 2, cr.Y + 4, 12, 12)
                        g.DrawRectangle(Pens.DimGray, b)
                        If TypeOf v Is Boolean AndAlso CBool(v) Then g.DrawLines(TickPen, {New Point(b.X + 2, b.Y + 6), New Point(b.X + 5, b.Y + 9), New Point(b.X + 10, b.Y + 3)})
                    End If
                Next
                x += w
            Next
        End Sub

        Private Sub DrawBox(g As Graphics, r As Rectangle, text As String, fmt As StringFormat, head As Boolean)
            If head Then g.FillRectangle(HeadBrush, r)
            g.DrawRectangle(If(head, Pens.Silver, Pens.Gainsboro), r)
            r.Inflate(-2, 0)
            g.DrawString(text, Font, Brushes.Black, r, fmt)
        End Sub

        ''' <summary>
        ''' A click only raises CellClick: no cell enters edit mode and a check-box cell does not
        ''' toggle its value, as both do in Spread, so values change only through code.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim sh = ActiveSheet, x = e.X - AutoScrollPosition.X, y = e.Y - AutoScrollPosition.Y
            If sh Is Nothing OrElse (e.Button <> MouseButtons.Left AndAlso e.Button <> MouseButtons.Right) Then Return
            Dim row = (y - HeaderHeight()) \ RowHeight
            For c = 0 To sh.ColumnCount - 1
                If x < ColumnLeft(c) OrElse x >= ColumnLeft(c + 1) Then Continue For
                If y < HeaderHeight() Then
                    RaiseEvent CellClick(Me, New CellClickEventArgs(e.Button, True, 0, c))
                ElseIf row < sh.RowCount Then
                    RaiseEvent CellClick(Me, New CellClickEventArgs(e.Button, False, row, c))
                End If
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If ActiveSheet IsNot Nothing Then SheetChanged()
        End Sub
    End Class

End Namespace
