' Stands for XPTable.dll, a third-party grid control (not to be had): a plain control that draws
' its column headers and rows (with a vertical scroll bar when they don't fit), and raises
' CellButtonClicked when a cell of a ButtonColumn is clicked.
Namespace XPTable.Editors
    Public Enum EditStartAction
        DoubleClick = 0
        SingleClick = 1
        CustomKey = 2
    End Enum
End Namespace

Namespace XPTable.Events
    Public Class CellButtonEventArgs
        Inherits EventArgs
        Public ReadOnly Column As Integer
        Public ReadOnly Cell As XPTable.Models.Cell

        Public Sub New(ByVal column As Integer, ByVal cell As XPTable.Models.Cell)
            Me.Column = column
            Me.Cell = cell
        End Sub
    End Class

    Public Delegate Sub CellButtonEventHandler(ByVal sender As Object, ByVal e As CellButtonEventArgs)
End Namespace

Namespace XPTable.Models
    Public Enum GridLines
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    Public Enum ColumnAlignment
        Left = 0
        Center = 1
        Right = 2
    End Enum

    Public Class Cell
        Public Property Text As String
        Public Property Row As Row

        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class CellCollection
        Inherits System.Collections.ObjectModel.Collection(Of Cell)
        Private ReadOnly _row As Row

        Public Sub New(ByVal row As Row)
            _row = row
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Cell)
            item.Row = _row
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class Row
        Public ReadOnly Property Cells As CellCollection
        Friend Owner As RowCollection

        Public Sub New()
            Cells = New CellCollection(Me)
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Inherits System.Collections.ObjectModel.Collection(Of Row)

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Row)
            item.Owner = Me
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public MustInherit Class Column
        Inherits System.ComponentModel.Component
        Public Property Text As String
        Public Property Width As Integer = 75
        Public Property Editable As Boolean = True
        Public Property Alignment As ColumnAlignment
    End Class

    Public Class TextColumn
        Inherits Column
    End Class

    Public Class ButtonColumn
        Inherits Column
    End Class

    Public Class ColumnModel
        Inherits System.ComponentModel.Component
        Public ReadOnly Property Columns As New List(Of Column)
        Public Property HeaderHeight As Integer = 20
    End Class

    Public Class TableModel
        Inherits System.ComponentModel.Component
        Public ReadOnly Property Rows As New RowCollection
        Public Property RowHeight As Integer = 20
    End Class

    Public Class Table
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        Public Property ColumnModel As ColumnModel
        Public Property TableModel As TableModel
        Public Property EditStartAction As XPTable.Editors.EditStartAction
        Public Property GridLines As GridLines
        Public Property HeaderFont As Font
        Public Property HeaderStyle As ColumnHeaderStyle
        Public Property NoItemsText As String
        Public Event CellButtonClicked As XPTable.Events.CellButtonEventHandler
        Private ReadOnly vScroll As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            BackColor = Color.White
            Controls.Add(vScroll)
            AddHandler vScroll.ValueChanged, Sub() Invalidate()
        End Sub

        ''' <summary>Index of the first row drawn: the scroll position, or 0 when all rows fit.</summary>
        Private Function FirstRow() As Integer
            Dim fitting As Integer = Math.Max(1, (ClientSize.Height - ColumnModel.HeaderHeight) \ TableModel.RowHeight)
            vScroll.Maximum = Math.Max(0, TableModel.Rows.Count - 1)
            vScroll.LargeChange = fitting
            vScroll.Visible = TableModel.Rows.Count > fitting
            If Not vScroll.Visible Then vScroll.Value = 0
            Return Math.Min(vScroll.Value, Math.Max(0, TableModel.Rows.Count - fitting))
        End Function

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If vScroll.Visible Then vScroll.Value = Math.Max(0, Math.Min(vScroll.Maximum - vScroll.LargeChange + 1, vScroll.Value - Math.Sign(e.Delta) * 3))
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private Function ColumnLeft(ByVal columnIndex As Integer) As Integer
            Dim left As Integer = 0
            For i As Integer = 0 To columnIndex - 1
                left += ColumnModel.Columns(i).Width
            Next
            Return left
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ColumnModel Is Nothing Then Exit Sub
            Dim headerHeight As Integer = ColumnModel.HeaderHeight
            For c As Integer = 0 To ColumnModel.Columns.Count - 1
                Dim headerCell As New Rectangle(ColumnLeft(c), 0, ColumnModel.Columns(c).Width, headerHeight)
                e.Graphics.FillRectangle(SystemBrushes.Control, headerCell)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, headerCell)
                TextRenderer.DrawText(e.Graphics, ColumnModel.Columns(c).Text, If(HeaderFont, Font), headerCell, SystemColors.ControlText, TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
            Next
            If TableModel Is Nothing Then Exit Sub
            Dim first As Integer = FirstRow()
            For r As Integer = first To TableModel.Rows.Count - 1
                Dim top As Integer = headerHeight + (r - first) * TableModel.RowHeight
                For c As Integer = 0 To Math.Min(ColumnModel.Columns.Count, TableModel.Rows(r).Cells.Count) - 1
                    Dim area As New Rectangle(ColumnLeft(c), top, ColumnModel.Columns(c).Width, TableModel.RowHeight)
                    If TypeOf ColumnModel.Columns(c) Is ButtonColumn Then
                        ButtonRenderer.DrawButton(e.Graphics, area, TableModel.Rows(r).Cells(c).Text, Font, False, VisualStyles.PushButtonState.Normal)
                    Else
                        TextRenderer.DrawText(e.Graphics, TableModel.Rows(r).Cells(c).Text, Font, area, ForeColor, TextFormatFlags.VerticalCenter Or _
                                              If(ColumnModel.Columns(c).Alignment = ColumnAlignment.Center, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left))
                    End If
                    If GridLines <> GridLines.None Then e.Graphics.DrawRectangle(SystemPens.ControlLight, area)
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Focus()
            If ColumnModel Is Nothing OrElse TableModel Is Nothing OrElse e.Y < ColumnModel.HeaderHeight Then Exit Sub
            Dim r As Integer = FirstRow() + (e.Y - ColumnModel.HeaderHeight) \ TableModel.RowHeight
            For c As Integer = 0 To ColumnModel.Columns.Count - 1
                If e.X >= ColumnLeft(c) AndAlso e.X < ColumnLeft(c + 1) AndAlso r < TableModel.Rows.Count _
                        AndAlso c < TableModel.Rows(r).Cells.Count AndAlso TypeOf ColumnModel.Columns(c) Is ButtonColumn Then
                    RaiseEvent CellButtonClicked(Me, New XPTable.Events.CellButtonEventArgs(c, TableModel.Rows(r).Cells(c)))
                    Invalidate()
                End If
            Next
        End Sub
    End Class
End Namespace
