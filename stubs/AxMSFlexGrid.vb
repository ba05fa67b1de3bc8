' Stand-in for AxMSFlexGridLib.AxMSFlexGrid, the Windows Forms wrapper of the VB6 MSFlexGrid
' ActiveX control (grdDevices in Form1), built over a DataGridView: only the members Form1 calls.
' Row r and column c of the code are row r and column c on screen (Form1 puts device N in row
' N - 1). Widths and heights are in twips, 15 per pixel, as in VB6.
Namespace Global.AxMSFlexGridLib

    Public Class DMSFlexGridEvents_KeyDownEvent
        Public keyCode As Short
        Public Sub New(ByVal keyCode As Short)
            Me.keyCode = keyCode
        End Sub
    End Class

    Public Class DMSFlexGridEvents_KeyPressEvent
        Public keyAscii As Short
        Public Sub New(ByVal keyAscii As Short)
            Me.keyAscii = keyAscii
        End Sub
    End Class

    Public Class AxMSFlexGrid
        Inherits System.Windows.Forms.Control

        Public Event ClickEvent As EventHandler
        Public Event EnterCell As EventHandler
        Public Event KeyDownEvent(ByVal sender As Object, ByVal e As DMSFlexGridEvents_KeyDownEvent)
        Public Event KeyPressEvent(ByVal sender As Object, ByVal e As DMSFlexGridEvents_KeyPressEvent)

        ' Fields whose types have a default property, so that both TextMatrix(r, c) = v and the
        ' set_TextMatrix(r, c, v) methods below compile (a property would clash with them).
        Public ReadOnly TextMatrix As New CellMatrix(Me)
        Public ReadOnly ColWidth As New ColumnWidths(Me)
        Public ReadOnly RowIsVisible As New RowVisibility(Me)

        Private WithEvents grid As New CellGrid()
        Private mRow, mCol As Integer
        ' Set while the code itself changes the grid, so that only the user's moves raise EnterCell.
        Private syncing As Boolean

        Public Sub New()
            grid.Dock = DockStyle.Fill
            grid.ReadOnly = True
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.AllowUserToResizeRows = False
            grid.RowHeadersVisible = False
            grid.ColumnHeadersVisible = False
            grid.MultiSelect = False
            grid.SelectionMode = DataGridViewSelectionMode.CellSelect
            Controls.Add(grid)
        End Sub

        Private Class CellGrid
            Inherits DataGridView
            ' Making the handle or a new binding context moves the grid to its first cell: Row and
            ' Col are put back, silently.
            Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
                Dim owner As AxMSFlexGrid = DirectCast(Parent, AxMSFlexGrid)
                owner.syncing = True
                MyBase.OnHandleCreated(e)
                owner.syncing = False
                owner.ShowCurrent()
            End Sub
            Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
                Dim owner As AxMSFlexGrid = DirectCast(Parent, AxMSFlexGrid)
                owner.syncing = True
                MyBase.OnBindingContextChanged(e)
                owner.syncing = False
                owner.ShowCurrent()
            End Sub
            ' Enter stays on the cell, as in MSFlexGrid, and reaches KeyDown instead of moving down a row.
            Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
                If keyData = Keys.Enter Then Return False
                Return MyBase.ProcessDialogKey(keyData)
            End Function
            Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
                If e.KeyData = Keys.Enter Then Return False
                Return MyBase.ProcessDataGridViewKey(e)
            End Function
        End Class

        Public Class CellMatrix
            Private ReadOnly owner As AxMSFlexGrid
            Friend Sub New(ByVal owner As AxMSFlexGrid)
                Me.owner = owner
            End Sub
            ' A cell outside the grid reads as ""; writing one adds the rows and columns it needs.
            Default Public Property Item(ByVal r As Integer, ByVal c As Integer) As String
                Get
                    If r < 0 Or c < 0 Or r >= owner.grid.RowCount Or c >= owner.grid.ColumnCount Then Return ""
                    Return owner.grid(c, r).Value & ""
                End Get
                Set(ByVal value As String)
                    owner.Grow(r, c)
                    owner.grid(c, r).Value = value
                End Set
            End Property
        End Class

        Public Class ColumnWidths
            Private ReadOnly owner As AxMSFlexGrid
            Friend Sub New(ByVal owner As AxMSFlexGrid)
                Me.owner = owner
            End Sub
            Default Public Property Item(ByVal c As Integer) As Integer
                Get
                    If c >= owner.grid.ColumnCount Then Return 0
                    Return owner.grid.Columns(c).Width * 15
                End Get
                Set(ByVal value As Integer)
                    owner.Grow(-1, c)
                    owner.grid.Columns(c).Width = Math.Max(owner.grid.Columns(c).MinimumWidth, value \ 15)
                End Set
            End Property
        End Class

        Public Class RowVisibility
            Private ReadOnly owner As AxMSFlexGrid
            Friend Sub New(ByVal owner As AxMSFlexGrid)
                Me.owner = owner
            End Sub
            Default Public ReadOnly Property Item(ByVal r As Integer) As Boolean
                Get
                    Dim first As Integer = owner.grid.FirstDisplayedScrollingRowIndex
                    Return r >= 0 And first >= 0 And r >= first And r < first + owner.grid.DisplayedRowCount(False)
                End Get
            End Property
        End Class

        Public Function get_TextMatrix(ByVal r As Integer, ByVal c As Integer) As String
            Return TextMatrix(r, c)
        End Function

        Public Sub set_TextMatrix(ByVal r As Integer, ByVal c As Integer, ByVal value As String)
            TextMatrix(r, c) = value
        End Sub

        Public Sub set_ColWidth(ByVal c As Integer, ByVal value As Integer)
            ColWidth(c) = value
        End Sub

        Public Function get_RowIsVisible(ByVal r As Integer) As Boolean
            Return RowIsVisible(r)
        End Function

        Public ReadOnly Property Rows() As Integer
            Get
                Return grid.RowCount
            End Get
        End Property

        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                mRow = value
                ShowCurrent()
            End Set
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return mCol
            End Get
        End Property

        ' The current cell's text.
        Public Shadows ReadOnly Property Text() As String
            Get
                Return TextMatrix(mRow, mCol)
            End Get
        End Property

        Public Property TopRow() As Integer
            Get
                Return Math.Max(grid.FirstDisplayedScrollingRowIndex, 0)
            End Get
            Set(ByVal value As Integer)
                If value >= 0 And value < grid.RowCount Then grid.FirstDisplayedScrollingRowIndex = value
            End Set
        End Property

        Public Function RowHeight(ByVal r As Integer) As Integer
            Return grid.RowTemplate.Height * 15
        End Function

        Public Sub RemoveItem(ByVal r As Integer)
            syncing = True
            grid.Rows.RemoveAt(r)
            syncing = False
            ShowCurrent()
        End Sub

        Private Sub Grow(ByVal r As Integer, ByVal c As Integer)
            If c < grid.ColumnCount And r < grid.RowCount Then Exit Sub
            syncing = True
            If c >= grid.ColumnCount Then grid.ColumnCount = c + 1
            If r >= grid.RowCount Then grid.RowCount = r + 1
            syncing = False
            ShowCurrent()
        End Sub

        ' Moves the grid's highlight to Row, Col when that cell exists.
        Private Sub ShowCurrent()
            If mRow < 0 Or mCol < 0 Or mRow >= grid.RowCount Or mCol >= grid.ColumnCount Then Exit Sub
            syncing = True
            grid.CurrentCell = grid(mCol, mRow)
            syncing = False
        End Sub

        Private Sub grid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grid.CurrentCellChanged
            If syncing Or grid.CurrentCell Is Nothing Then Exit Sub
            If grid.CurrentCell.RowIndex = mRow And grid.CurrentCell.ColumnIndex = mCol Then Exit Sub
            mRow = grid.CurrentCell.RowIndex
            mCol = grid.CurrentCell.ColumnIndex
            RaiseEvent EnterCell(Me, EventArgs.Empty)
        End Sub

        Private Sub grid_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grid.CellClick
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            mRow = e.RowIndex
            mCol = e.ColumnIndex
            RaiseEvent ClickEvent(Me, EventArgs.Empty)
        End Sub

        Private Sub grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles grid.KeyDown
            RaiseEvent KeyDownEvent(Me, New DMSFlexGridEvents_KeyDownEvent(e.KeyCode))
            ' The Delete key gives no character in Windows Forms; Form1 takes character 127 as
            ' Delete, so it is passed on as that key press.
            If e.KeyCode = Keys.Delete Then RaiseEvent KeyPressEvent(Me, New DMSFlexGridEvents_KeyPressEvent(127))
        End Sub

        Private Sub grid_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles grid.KeyPress
            If e.KeyChar <> Chr(127) Then RaiseEvent KeyPressEvent(Me, New DMSFlexGridEvents_KeyPressEvent(AscW(e.KeyChar)))
        End Sub

    End Class

End Namespace
