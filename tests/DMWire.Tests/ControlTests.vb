Imports System.Drawing
Imports System.Reflection

''' <summary>The project's own grid and combo box as a form that holds them uses them.</summary>
Public Class ControlTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test and disposes it afterwards, so each
    ''' test gets its own form, and disposing the form also disposes every control the test placed
    ''' on it.
    ''' </summary>
    Private ReadOnly _form As New Form()

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
    End Sub

    ''' <summary>
    ''' Finds a non-public instance method by name and invokes it with the event args as its only
    ''' argument, so a key can be fed without a keyboard; a name that is not found makes the call
    ''' fail with an exception, and the method's return value is ignored by every caller here.
    ''' </summary>
    Private Shared Function Press(ByVal control As Control, ByVal method As String, ByVal e As EventArgs) As Object
        Return control.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, New Object() {e})
    End Function

    ''' <summary>
    ''' No new-row line is added, so only the 12 rows given exist; the form is shown before
    ''' CurrentCell is set so the grid is created and laid out, and cell (1,1) has a neighbour on
    ''' every side, so a step in any direction can be seen.
    ''' </summary>
    Private Function ShownGrid() As DataGridView_Cust
        Dim grid As New DataGridView_Cust With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
        grid.Columns.Add("a", "a")
        grid.Columns.Add("b", "b")
        grid.Columns.Add("c", "c")
        grid.Rows.Add(12)
        _form.Controls.Add(grid)
        _form.Show()
        grid.CurrentCell = grid(1, 1)
        Return grid
    End Function

    <Fact>
    Public Sub EnterMovesAcrossOrDownAndShiftEnterBack()
        Dim grid As DataGridView_Cust = ShownGrid()
        ' CurrentCellAddress holds the column as X and the row as Y: in LeftRight mode Enter goes
        ' from column 1 to column 2 in row 1, and Shift+Enter comes back.
        grid.EnterFocus = DataGridView_Cust.EnterMode_Type.LeftRight
        Press(grid, "ProcessDataGridViewKey", New KeyEventArgs(Keys.Enter))
        Assert.Equal(New Point(2, 1), grid.CurrentCellAddress)
        Press(grid, "ProcessDataGridViewKey", New KeyEventArgs(Keys.Enter Or Keys.Shift))
        Assert.Equal(New Point(1, 1), grid.CurrentCellAddress)

        ' The same keys now step by row: Enter goes from row 1 to row 2 in column 1, and
        ' Shift+Enter back to row 1.
        grid.EnterFocus = DataGridView_Cust.EnterMode_Type.UpDown
        Press(grid, "ProcessDataGridViewKey", New KeyEventArgs(Keys.Enter))
        Assert.Equal(New Point(1, 2), grid.CurrentCellAddress)
        Press(grid, "ProcessDataGridViewKey", New KeyEventArgs(Keys.Enter Or Keys.Shift))
        Assert.Equal(New Point(1, 1), grid.CurrentCellAddress)
    End Sub

    <Fact>
    Public Sub ShowRowNumberDrawsOneBasedNumbersInTheRowHeaders()
        Dim grid As DataGridView_Cust = ShownGrid()
        ' Column index -1 addresses the row header, so this is the header cell of row 0; only its
        ' pixels are compared below.
        Dim header As Rectangle = grid.GetCellDisplayRectangle(-1, 0, False)
        Dim plain As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(plain, New Rectangle(Point.Empty, grid.Size))
        grid.ShowRowNumber = True
        Dim numbered As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(numbered, New Rectangle(Point.Empty, grid.Size))

        ' The expected picture is made by drawing "1" on the plain image, right-aligned and
        ' vertically centred in the header width less 4 pixels. Zero differing pixels means the
        ' grid drew exactly that, so any change to the font, colour, alignment or padding of the
        ' number fails the test.
        Using g As Graphics = Graphics.FromImage(plain)
            TextRenderer.DrawText(g, "1", grid.RowHeadersDefaultCellStyle.Font, New Rectangle(header.X, header.Y, grid.RowHeadersWidth - 4, header.Height),
                                  grid.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
        End Using
        Dim differing As Integer
        For x As Integer = header.Left To header.Right - 1
            For y As Integer = header.Top To header.Bottom - 1
                If plain.GetPixel(x, y) <> numbered.GetPixel(x, y) Then differing += 1
            Next
        Next
        Assert.Equal(0, differing)
    End Sub

    <Fact>
    Public Sub ReadOnlyComboBlocksInputAndTurnsYellowUntilItIsOff()
        ' A starting colour other than the read-only yellow, so the restore when ReadOnly is
        ' turned off can be seen.
        Dim combo As New ComboBox_Cust With {.BackColor = Color.LightBlue}
        combo.Items.AddRange(New Object() {"A種", "B種", "C種"})
        _form.Controls.Add(combo)
        _form.Show()
        ' Index 1 is the selection that every blocked key below must leave in place.
        combo.SelectedIndex = 1

        combo.ReadOnly = True
        Assert.Equal(Color.FromArgb(255, 255, 192), combo.BackColor)
        ' Each key that could open the list, delete or move the selection must come back with
        ' Handled set from KeyDown.
        For Each key As Keys In New Keys() {Keys.F4, Keys.Delete, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown}
            Dim down As New KeyEventArgs(key)
            Press(combo, "OnKeyDown", down)
            Assert.True(down.Handled, key.ToString())
        Next
        ' Ctrl+V and Ctrl+X type the control characters 22 and 24.
        Dim typing As New Dictionary(Of Keys, Char) From {{Keys.Control Or Keys.V, ChrW(22)}, {Keys.Control Or Keys.X, ChrW(24)}, {Keys.A, "a"c}}
        ' Each entry goes through KeyDown and then through KeyPress with its character, as a real
        ' keystroke does; the KeyPress must be handled for the paste, the cut and a plain letter
        ' alike.
        For Each key As KeyValuePair(Of Keys, Char) In typing
            Press(combo, "OnKeyDown", New KeyEventArgs(key.Key))
            Dim typed As New KeyPressEventArgs(key.Value)
            Press(combo, "OnKeyPress", typed)
            Assert.True(typed.Handled, key.Key.ToString())
        Next
        Assert.Equal(1, combo.SelectedIndex)

        ' Turning ReadOnly off brings back the light blue set before and lets the same letter
        ' through unhandled.
        combo.ReadOnly = False
        Assert.Equal(Color.LightBlue, combo.BackColor)
        Dim again As New KeyPressEventArgs("a"c)
        Press(combo, "OnKeyPress", again)
        Assert.False(again.Handled)
    End Sub
End Class
