' The user's clicks and keys on a grid, through the grid's own mouse and key handling (also built into BravoVio.Tests).
Imports System.Reflection

Friend Module GridInput
    Private Sub Handle(ByVal grid As DataGridView, ByVal sMethod As String, ByVal arg As Object)
        GetType(DataGridView).GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {arg})
    End Sub

    ''' <summary>A click on the cell's middle (a tick box's box), as Mono's control passes it on: down, click, up.</summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal iRow As Integer, ByVal sColumn As String)
        Dim r As Rectangle = grid.GetCellDisplayRectangle(grid.Columns(sColumn).Index, iRow, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        Handle(grid, "OnMouseDown", e)
        Handle(grid, "OnMouseClick", e)
        Handle(grid, "OnMouseUp", e)
    End Sub

    ''' <summary>sText typed in the current cell: its first key begins the edit, the editing control takes the text.</summary>
    Public Sub TypeText(ByVal grid As DataGridView, ByVal sText As String)
        Handle(grid, "ProcessKeyEventArgs", Message.Create(grid.Handle, &H100, New IntPtr(Keys.A), IntPtr.Zero))
        grid.EditingControl.Text = sText
    End Sub

    ''' <summary>Tab or Return pressed while the grid edits.</summary>
    Public Sub PressKey(ByVal grid As DataGridView, ByVal key As Keys)
        Handle(grid, "ProcessDialogKey", key)
    End Sub

    ''' <summary>Two rows typed on the new-row line: one ended with Return in sFirstColumn, one with Tab from sColumn into the
    ''' next column and Return there; then a click on the next line.</summary>
    Public Sub TypeTwoRows(ByVal grid As DataGridView, ByVal sFirstColumn As String, ByVal sFirst As String, ByVal sColumn As String, ByVal sSecond As String, ByVal sSecondNext As String)
        ClickCell(grid, grid.NewRowIndex, sFirstColumn)
        TypeText(grid, sFirst)
        PressKey(grid, Keys.Return)
        ClickCell(grid, grid.NewRowIndex, sColumn)
        TypeText(grid, sSecond)
        PressKey(grid, Keys.Tab)
        TypeText(grid, sSecondNext)
        PressKey(grid, Keys.Return)
        ClickCell(grid, grid.NewRowIndex, sColumn)
    End Sub
End Module
