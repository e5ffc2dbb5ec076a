Imports System.Reflection

''' <summary>
''' The dialog as the main program opens it, on a copy of the shipped Wire.mdb.
''' </summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run in order before the constructor body, so the working directory with
    ''' its database copy is current before the dialog is built and shown.
    ''' </summary>
    Private ReadOnly _work As New WorkDirectory()
    Private ReadOnly _form As New FrmWireMainte()

    Public Sub New()
        _form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed first, then the directory is restored and deleted.
        _form.Dispose()
        _work.Dispose()
    End Sub

    Private ReadOnly Property Grid As DataGridView_Cust
        Get
            Return _form.dgvWireMainte
        End Get
    End Property

    ''' <summary>Types text into a cell and ends the edit.</summary>
    Private Sub Edit(ByVal row As Integer, ByVal column As String, ByVal text As String)
        ' The cell is made current before BeginEdit so the editor opens on it; EndEdit then
        ' commits the text, and this is where the checks and their boxes in the edit tests happen.
        Grid.CurrentCell = Grid(column, row)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = text
        Grid.EndEdit()
    End Sub

    Private Sub SelectRow(ByVal row As Integer)
        ' Clearing the selection drops any rows selected earlier, so btnRowDelete sees only the
        ' current row.
        Grid.ClearSelection()
        Grid.CurrentCell = Grid("種別", row)
    End Sub

    Private Sub DeleteCurrentRow()
        ' The delete confirmation is answered Yes; any later box gets OK.
        Using New MessageBoxAnswers(DialogResult.Yes)
            _form.btnRowDelete.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Checked both after opening and after a save: Key and 線種 hidden, a combo column right after
    ''' 種別, formats of one and four decimals, and the combo list in this order with a blank entry
    ''' first.
    ''' </summary>
    Private Sub AssertLoadLayout()
        Assert.False(Grid.Columns("Key").Visible)
        Assert.False(Grid.Columns("線種").Visible)
        Dim combo = Assert.IsType(Of DataGridViewComboBoxColumn)(Grid.Columns(Grid.Columns("種別").Index + 1))
        Assert.Equal("0.0", Grid.Columns("径").DefaultCellStyle.Format)
        Assert.Equal("0.0000", Grid.Columns("単位重量").DefaultCellStyle.Format)
        Dim shown As New List(Of String)
        For Each entry As DataRow In CType(combo.DataSource, DataTable).Rows
            shown.Add(CStr(entry("表示線種")))
        Next
        Assert.Equal(New String() {" ", "A種", "B種", "C種", "G種", "特種"}, shown)
    End Sub

    <Fact>
    Public Sub OpenShowsTheRowsWithTheComboNextToSyubetsu()
        ' The shipped Wire.mdb has six rows, the first being 6×19 with 径 10.
        Assert.Equal(6, Grid.Rows.Count)
        Assert.Equal("6×19", Grid("種別", 0).Value)
        Assert.Equal(10D, Grid("径", 0).Value)
        AssertLoadLayout()
    End Sub

    <Fact>
    Public Sub AddRowAppendsTheLowerBoundsAndGoesToItsSyubetsu()
        ' The new row is appended as the seventh with 種別 Wire, 径 1 and 単位重量 0.01, and its 種別 cell
        ' becomes current.
        _form.btnRowAdd.PerformClick()

        Assert.Equal(7, Grid.Rows.Count)
        Assert.Equal("Wire", Grid("種別", 6).Value)
        Assert.Equal(1D, Grid("径", 6).Value)
        Assert.Equal(0.01D, Grid("単位重量", 6).Value)
        Assert.Same(Grid("種別", 6), Grid.CurrentCell)
    End Sub

    <Fact>
    Public Sub InsertRowGoesBeforeTheCurrentRow()
        ' The designer hides the button; its handler is what is tested.
        _form.btnRowInsert.Visible = True
        ' Row 2 held 6×24; after the insert it moves to index 3, and the new row with 《ワイヤの種類》
        ' takes index 2 and becomes current.
        SelectRow(2)
        _form.btnRowInsert.PerformClick()

        Assert.Equal(7, Grid.Rows.Count)
        Assert.Equal("《ワイヤの種類》", Grid("種別", 2).Value)
        Assert.Equal("6×24", Grid("種別", 3).Value)
        Assert.Same(Grid("種別", 2), Grid.CurrentCell)
    End Sub

    <Fact>
    Public Sub DeleteKeyRemovesOnlyTheCurrentRowAfterTheConfirmation()
        SelectRow(1)
        Using boxes As New MessageBoxAnswers(DialogResult.Yes)
            ' OnKeyDown is taken from Control, and Invoke dispatches to the grid's override, so
            ' the Delete key runs the same path as a real key press.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic) _
                .Invoke(Grid, New Object() {New KeyEventArgs(Keys.Delete)})
            Assert.Equal(New String() {"行削除"}, boxes.Captions)
        End Using

        ' Only row 1 is gone: 6×19 stays first and 6×24, which was at index 2, moves up to index
        ' 1.
        Assert.Equal(5, Grid.Rows.Count)
        Assert.Equal("6×19", Grid("種別", 0).Value)
        Assert.Equal("6×24", Grid("種別", 1).Value)
    End Sub

    <Fact>
    Public Sub DeleteRefusesSeveralRowsAndTheLastRow()
        ' Two rows selected are refused with 複数行選択エラー and nothing is deleted.
        Grid.Rows(0).Selected = True
        Grid.Rows(1).Selected = True
        Using boxes As New MessageBoxAnswers()
            _form.btnRowDelete.PerformClick()
            Assert.Equal(New String() {"複数行選択エラー"}, boxes.Captions)
        End Using
        Assert.Equal(6, Grid.Rows.Count)

        ' Five deletes of the first row leave one row, and deleting that last row is refused.
        For i As Integer = 1 To 5
            SelectRow(0)
            DeleteCurrentRow()
        Next
        Using boxes As New MessageBoxAnswers()
            _form.btnRowDelete.PerformClick()
            Assert.Equal(New String() {"ワイヤ・ロープの削除エラー"}, boxes.Captions)
        End Using
        Assert.Equal(1, Grid.Rows.Count)
    End Sub

    <Fact>
    Public Sub EditChecksTheRangeTheLengthAndTheFormat()
        Using boxes As New MessageBoxAnswers()
            Edit(0, "径", "90.1")
            Edit(0, "径", "")
            Edit(0, "種別", "1234567890123456")
            Edit(0, "種別", "ＷＩＲＥ1234567")
            Edit(0, "径", "abc")
            ' Five edits bring three boxes in this order; the first two captions differ in one
            ' kanji, 規定 and 既定, and each is matched as written.
            Assert.Equal(New String() {"入力値の規定オーバー", "入力値の既定オーバー", "ERROR"}, boxes.Captions)
        End Using

        ' 径 ends at its starting 10, and the 15-character full-width 種別 is kept.
        Assert.Equal(10D, Grid("径", 0).Value)
        Assert.Equal("ＷＩＲＥ1234567", Grid("種別", 0).Value)
    End Sub

    <Fact>
    Public Sub ChangedRowIsRoundedDownAlsoAfterADelete()
        ' After row 0 is deleted, index 1 holds the row that was at index 2, so the edits reach a
        ' row that has moved up.
        SelectRow(0)
        DeleteCurrentRow()
        Edit(1, "径", "12.5")
        Edit(1, "径", "9.37")

        ' 9.37 is cut to one decimal as 9.3, not rounded up to 9.4.
        Assert.Equal(9.3D, Grid("径", 1).Value)
    End Sub

    <Fact>
    Public Sub CancelEditsUndoesEveryChangeAfterTheConfirmation()
        Using boxes As New MessageBoxAnswers()
            ' With nothing changed, the reset shows no box at all.
            _form.btnDgvReset.PerformClick()
            Assert.Empty(boxes.Captions)
        End Using
        Edit(0, "径", "12.5")
        _form.btnRowAdd.PerformClick()
        SelectRow(2)
        DeleteCurrentRow()

        ' After an edit, an add and a delete, Yes to 変更の取り消し restores all six rows and their
        ' values, and a 取り消し完了 box follows.
        Using boxes As New MessageBoxAnswers(DialogResult.Yes)
            _form.btnDgvReset.PerformClick()
            Assert.Equal(New String() {"変更の取り消し", "取り消し完了"}, boxes.Captions)
        End Using
        Assert.Equal(6, Grid.Rows.Count)
        Assert.Equal(10D, Grid("径", 0).Value)
        Assert.Equal("6×24", Grid("種別", 2).Value)
    End Sub

    <Fact>
    Public Sub SaveWritesEveryChangeReloadsWithTheLoadLayoutAndReturnsYes()
        Using boxes As New MessageBoxAnswers()
            _form.btnSave.PerformClick()
            ' A save with no changes shows only 更新不要.
            Assert.Equal(New String() {"更新不要"}, boxes.Captions)
        End Using
        Edit(0, "種別", "6×19'S")
        SelectRow(5)
        DeleteCurrentRow()
        _form.btnRowAdd.PerformClick()

        ' The first save is declined with No and nothing is written; the second is confirmed with
        ' Yes, and 更新成功 follows.
        Using boxes As New MessageBoxAnswers(DialogResult.No, DialogResult.Yes)
            _form.btnSave.PerformClick()
            _form.btnSave.PerformClick()
            Assert.Equal(New String() {"ワイヤデータの更新", "ワイヤデータの更新", "更新成功"}, boxes.Captions)
        End Using

        ImportsDtWireData()
        Dim names As New List(Of String)
        For Each saved As DataRow In DtWireData.Rows
            names.Add(CStr(saved("種別")))
        Next
        Assert.Equal(New String() {"6×19", "6×19'S", "6×24", "6×37", "7×19", "Wire"}, names.ToArray())
        ' After the save the grid is reloaded to six rows with the same layout as on opening.
        Assert.Equal(6, Grid.Rows.Count)
        AssertLoadLayout()
        _form.btnClose.PerformClick()
        ' Closing after a save gives DialogResult.Yes, the value Program prints.
        Assert.Equal(DialogResult.Yes, _form.DialogResult)
    End Sub

    <Fact>
    Public Sub SenSyuComboShowsTheNamesOpensOnTheRowsEntryAndSavesAPick()
        ' The combo column sits right after 種別.
        Dim combo As Integer = Grid.Columns("種別").Index + 1
        ' What the drop-down list does on a click, after it selects the entry.
        Dim reportPick As MethodInfo = GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' Index 3 of the list (blank, A種, B種, C種) is C種, which is saved as 線種 3.
        Assert.Equal("A種", Grid(combo, 0).FormattedValue)
        Using boxes As New MessageBoxAnswers(DialogResult.Yes)
            ' Left without a pick, or picked on its own entry, a row stays unchanged with no message.
            Grid.CurrentCell = Grid(combo, 1)
            Grid.BeginEdit(True)
            Grid.EndEdit()
            Grid.BeginEdit(True)
            reportPick.Invoke(Grid.EditingControl, New Object() {EventArgs.Empty})
            Assert.Equal(DataRowState.Unchanged, CType(Grid.Rows(1).DataBoundItem, DataRowView).Row.RowState)

            Grid.CurrentCell = Grid(combo, 0)
            Grid.BeginEdit(True)
            Dim editing As ComboBox = CType(Grid.EditingControl, ComboBox)
            Assert.Equal("A種", editing.Text)
            ' The item height must be at least the height of "C種" measured in the editor's font.
            Assert.True(editing.ItemHeight >= TextRenderer.MeasureText("C種", editing.Font).Height)
            editing.SelectedIndex = 3
            reportPick.Invoke(editing, New Object() {EventArgs.Empty})
            ' Moving to row 1 ends the edit, so the pick is committed before the save.
            SelectRow(1)
            _form.btnSave.PerformClick()
            Assert.Equal(New String() {"ワイヤデータの更新", "更新成功"}, boxes.Captions)
        End Using

        ImportsDtWireData()
        Assert.Equal(3, DtWireData.Rows(0)("線種"))
        Assert.Equal(1, DtWireData.Rows(1)("線種"))
        Assert.Equal("C種", Grid(combo, 0).FormattedValue)
    End Sub

    <Fact>
    Public Sub CloseAsksWhenChangesAreUnsavedAndReturnsNo()
        ' An unsaved add makes Close ask; No keeps the dialog open, and Yes closes it with
        ' DialogResult.No, unlike the Yes that follows a save.
        _form.btnRowAdd.PerformClick()
        Using boxes As New MessageBoxAnswers(DialogResult.No, DialogResult.Yes)
            _form.btnClose.PerformClick()
            Assert.True(_form.Visible)
            _form.btnClose.PerformClick()
            Assert.Equal(New String() {"終了処理", "終了処理"}, boxes.Captions)
        End Using

        Assert.False(_form.Visible)
        Assert.Equal(DialogResult.No, _form.DialogResult)
    End Sub
End Class
