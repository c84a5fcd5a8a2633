' Stand-in for C1.Win.C1FlexGrid (ComponentOne's grid of the device): a working grid control with
' the members the database manager calls, built on a DataGridView. Two columns, no header row:
' in the form view column 0 holds the field names and column 1 the values.
Namespace C1.Win.C1FlexGrid

    Public Class RowColEventArgs
        Inherits EventArgs

        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits UserControl

        Friend ReadOnly Grid As New FixedColumnGrid

        ''' <summary>
        ''' Raised when the user has edited a cell.
        ''' </summary>
        Public Event AfterEdit As EventHandler(Of RowColEventArgs)

        Public Sub New()
            Grid.Dock = DockStyle.Fill
            Grid.ColumnHeadersVisible = False
            Grid.RowHeadersVisible = False
            Grid.AllowUserToAddRows = False
            Grid.AllowUserToDeleteRows = False
            Grid.ColumnCount = 2
            Grid.Columns(0).ReadOnly = True
            Controls.Add(Grid)
            AddHandler Grid.CellEndEdit, Sub(s, e) RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
            AddHandler Grid.Click, Sub(s, e) OnClick(e)
            AddHandler Grid.GotFocus, Sub(s, e) OnGotFocus(e)
        End Sub

        Public Overrides Property ContextMenu() As ContextMenu
            Get
                Return MyBase.ContextMenu
            End Get
            Set(ByVal value As ContextMenu)
                MyBase.ContextMenu = value
                Grid.ContextMenu = value
            End Set
        End Property

        ''' <summary>
        ''' False while the grid is filled: painting waits until it is True again.
        ''' </summary>
        Public Property Redraw() As Boolean
            Get
                Return Grid.Visible
            End Get
            Set(ByVal value As Boolean)
                Grid.Visible = value
            End Set
        End Property

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return New RowCollection(Grid)
            End Get
        End Property

        Public ReadOnly Property Cols(ByVal index As Integer) As DataGridViewColumn
            Get
                Return Grid.Columns(index)
            End Get
        End Property

        ''' <summary>
        ''' A cell's value; text put into a Boolean row is converted ("True", "1", "" for no value).
        ''' </summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return Grid.Rows(row).Cells(col).Value
            End Get
            Set(ByVal value As Object)
                Dim cell = Grid.Rows(row).Cells(col)
                If TypeOf cell Is DataGridViewCheckBoxCell AndAlso TypeOf value Is String Then value = CStr(value) <> "" AndAlso CBool(value)
                cell.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The row and column of the current cell.
        ''' </summary>
        Public ReadOnly Property Row() As Integer
            Get
                Return If(Grid.CurrentCell Is Nothing, -1, Grid.CurrentCell.RowIndex)
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return If(Grid.CurrentCell Is Nothing, -1, Grid.CurrentCell.ColumnIndex)
            End Get
        End Property

        ''' <summary>
        ''' The selected range of rows (the current row when no cell is selected).
        ''' </summary>
        Public ReadOnly Property Selection() As CellRange
            Get
                Dim rows = Grid.SelectedCells.Cast(Of DataGridViewCell)().Select(Function(c) c.RowIndex).ToList()
                If rows.Count = 0 Then rows.Add(Row)
                Return New CellRange(rows.Min(), rows.Max())
            End Get
        End Property

        Public Property DataSource() As Object
            Get
                Return Grid.DataSource
            End Get
            Set(ByVal value As Object)
                Grid.DataSource = value
            End Set
        End Property

        ''' <summary>
        ''' Adds a row at the end; text is split into cells at tabs.
        ''' </summary>
        Public Sub AddItem(ByVal text As String)
            AddItem(text.Split(ControlChars.Tab), Grid.Rows.Count, 0)
        End Sub

        Public Sub AddItem(ByVal values As Object())
            AddItem(values, Grid.Rows.Count, 0)
        End Sub

        ''' <summary>
        ''' Inserts a row at index row, its cells filled from column col on.
        ''' </summary>
        Public Sub AddItem(ByVal values As Object(), ByVal row As Integer, ByVal col As Integer)
            Grid.Rows.Insert(row, 1)
            For i = 0 To Math.Min(values.Length, Grid.ColumnCount - col) - 1
                Grid.Rows(row).Cells(col + i).Value = values(i)
            Next
        End Sub

        ''' <summary>
        ''' Empties every cell; the rows stay.
        ''' </summary>
        Public Sub Clear()
            For Each r As DataGridViewRow In Grid.Rows
                For Each c As DataGridViewCell In r.Cells
                    c.Value = Nothing
                Next
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Column 0 acts as the device grid's fixed column: read-only, and a click in it makes the
    ''' row's value cell (column 1) current, as Row and Col always point at a value.
    ''' </summary>
    Friend Class FixedColumnGrid
        Inherits DataGridView

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If CurrentCellAddress.X <> 0 Then Exit Sub
            ' Set as a click sets it, so the names are not scrolled out of view.
            SetCurrentCellAddressCore(1, CurrentCellAddress.Y, True, False, True)
            ClearSelection()
            CurrentCell.Selected = True
        End Sub
    End Class

    Public Class CellRange
        Public ReadOnly TopRow As Integer
        Public ReadOnly BottomRow As Integer

        Public Sub New(ByVal top As Integer, ByVal bottom As Integer)
            TopRow = top
            BottomRow = bottom
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly m_grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            m_grid = grid
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_grid.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(m_grid.Rows(index))
            End Get
        End Property

        Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
            For i = 1 To count
                m_grid.Rows.RemoveAt(index)
            Next
        End Sub
    End Class

    Public Class Row
        Private ReadOnly m_row As DataGridViewRow

        Friend Sub New(ByVal row As DataGridViewRow)
            m_row = row
        End Sub

        ''' <summary>
        ''' At least the height the grid's font needs: Mono draws no text in a cell lower than that.
        ''' </summary>
        Public Property Height() As Integer
            Get
                Return m_row.Height
            End Get
            Set(ByVal value As Integer)
                m_row.Height = Math.Max(value, m_row.DataGridView.Font.Height + 8)
            End Set
        End Property

        ''' <summary>
        ''' Boolean shows the value cell (column 1) as a check box.
        ''' </summary>
        Public Property DataType() As Type
            Get
                Return m_row.Cells(1).ValueType
            End Get
            Set(ByVal value As Type)
                If value Is GetType(Boolean) Then
                    Dim v = m_row.Cells(1).Value
                    m_row.Cells(1) = New DataGridViewCheckBoxCell()
                    m_row.Cells(1).Value = v
                End If
            End Set
        End Property
    End Class

End Namespace
