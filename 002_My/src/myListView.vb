Imports System.ComponentModel

''' <summary>
''' ListView that keeps controls (such as progress bars) over the bounds of a cell and moves them
''' with the rows when the list is redrawn or scrolled.
''' </summary>
Public Class myListView
    Inherits ListView

    Private Structure embeddedControl
        Public control As Control
        Public column As Integer
        Public row As Integer
        Public dock As DockStyle
        Public fitCellWidth As Boolean
    End Structure

    Private _embedded As New List(Of embeddedControl)

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>
    ''' dock places the control in the cell: Fill covers it, Left and Right keep the control's width
    ''' against that side, any other value keeps its size at the cell's top left. fitCellWidth gives
    ''' the control the full width of the cell whatever the dock.
    ''' </summary>
    Public Sub AddEmbeddedControl(ByVal c As Control, ByVal column As Integer, ByVal row As Integer, ByVal dock As DockStyle, ByVal fitCellWidth As Boolean)
        RemoveEmbeddedControl(GetEmbeddedControl(column, row))
        _embedded.Add(New embeddedControl With {.control = c, .column = column, .row = row, .dock = dock, .fitCellWidth = fitCellWidth})
        Controls.Add(c)
        placeControls()
    End Sub

    Public Function GetEmbeddedControl(ByVal column As Integer, ByVal row As Integer) As Control
        For Each e As embeddedControl In _embedded
            If e.column = column And e.row = row Then Return e.control
        Next
        Return Nothing
    End Function

    Public Sub RemoveEmbeddedControl(ByVal c As Control)
        If c Is Nothing Then Exit Sub
        _embedded.RemoveAll(Function(e) e.control Is c)
        Controls.Remove(c)
        c.Dispose()
    End Sub

    Private Sub placeControls()
        For Each e As embeddedControl In _embedded
            If e.row >= Items.Count Or e.column >= Columns.Count Then
                e.control.Visible = False
                Continue For
            End If
            Dim cell As Rectangle = Items(e.row).GetBounds(ItemBoundsPortion.Entire)
            For i As Integer = 0 To e.column - 1
                cell.X += Columns(i).Width
            Next
            cell.Width = Columns(e.column).Width
            Dim bounds As New Rectangle(cell.X, cell.Y, e.control.Width, cell.Height)
            If e.dock = DockStyle.Fill Or e.fitCellWidth Then
                bounds.Width = cell.Width
            ElseIf e.dock = DockStyle.Right Then
                bounds.X = cell.Right - bounds.Width
            ElseIf e.dock <> DockStyle.Left Then
                bounds.Height = e.control.Height
            End If
            e.control.Bounds = bounds
            e.control.Visible = cell.Bottom > 0 And cell.Top < ClientSize.Height
        Next
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_PAINT As Integer = &HF
        If m.Msg = WM_PAINT Then placeControls()
        MyBase.WndProc(m)
    End Sub
End Class
