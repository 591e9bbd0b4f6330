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
    ''' The control takes the cell's height at its left edge and keeps its own width, unless dock is
    ''' Fill or fitCellWidth is set, which give it the cell's width.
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
            e.control.Bounds = New Rectangle(cell.X, cell.Y, If(e.dock = DockStyle.Fill Or e.fitCellWidth, cell.Width, e.control.Width), cell.Height)
            e.control.Visible = cell.Bottom > 0 And cell.Top < ClientSize.Height
        Next
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_PAINT As Integer = &HF
        If m.Msg = WM_PAINT Then placeControls()
        MyBase.WndProc(m)
    End Sub
End Class
