' Lets the user edit wire records in a grid bound through `_dvWireData` to `_dtWireData`, then
' writes the pending changes back as SQL statements. Load takes the table from
' `ImportsDtWireData`/`DtWireData`, swaps the integer 線種 column for a combo column, and then
' applies layout and null rules in `DgvSetting`. Edits pass through `CellValidating` for range
' checks and `CellEndEdit` for digit trimming, while the row buttons change only the rows and
' RowStates of `_dtWireData`. Save turns those RowStates into statements through `ArraySQL` and,
' on success, reloads the table and sets `_reNew` to Yes, which `FormClosing` hands to the caller
' as the dialog result.
Imports Gslsn08.Win.Forms

Public Class FrmWireMainte

    ''DataTable
    Private _dtWireData As DataTable
    ''DataTable参照用DataView
    Private _dvWireData As New DataView
    ''閉じたときの戻り値
    Private _reNew As DialogResult

    ''' <summary>
    ''' Closing always overwrites `DialogResult` with `_reNew`, so the caller sees Yes once a save
    ''' has succeeded in this session and No otherwise, whatever result was set before closing.
    ''' </summary>
    Private Sub FrmWireMainte_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.DialogResult = _reNew
    End Sub

    Private Sub FrmWireMainte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Resources.icon
        ImportsDtWireData()
        _dtWireData = DtWireData
        _dvWireData.Table = _dtWireData
        dgvWireMainte.DataSource = _dvWireData
        ''線種をDataですり替える
        WireSenSyu()
        DgvSetting()
    End Sub
#Region "DgvSetting"
    ''Column幅の設定
    Private Sub DgvSetting()
        ' Each call starts the return value at No, including the call after a successful save,
        ' which is why `btnSave_Click` sets Yes only after calling this.
        _reNew = Windows.Forms.DialogResult.No
        With dgvWireMainte
            .AllowUserToResizeRows = False ''行のサイズ変更を不可
            .AllowUserToResizeColumns = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing ''行ヘッダーサイズ変更不可
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing ''カラムサイズ不変
            .DefaultCellStyle.SelectionForeColor = Color.Black '選択状態の文字色（黒）
            .AllowUserToAddRows = False '行追加不可
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect  ''行単位選択
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(255, 224, 187) '選択時薄いオレンジ
            ''横幅
            .Columns("種別").Width = 142
            .Columns("線種").Width = 50
            .Columns("径").Width = 50
            .Columns("上層素線径").Width = 83
            .Columns("計算断面積").Width = 79
            .Columns("切断荷重_SI").Width = 71
            .Columns("切断荷重_CGS").Width = 71
            ' Fill lets 単位重量 take whatever width the fixed columns leave, so the last column
            ' reaches the grid's right edge.
            .Columns("単位重量").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            '書式設定数値
            .Columns("径").DefaultCellStyle.Format = "0.0"
            ' These decimal places (1, 3, 2, 3, 3, 4) match the digit counts passed to
            ' `MyRoundDown` in `CellEndEdit` and the bound strings in `CellValidating`.
            .Columns("上層素線径").DefaultCellStyle.Format = "0.000"
            .Columns("計算断面積").DefaultCellStyle.Format = "0.00"
            .Columns("切断荷重_SI").DefaultCellStyle.Format = "0.000"
            .Columns("切断荷重_CGS").DefaultCellStyle.Format = "0.000"
            .Columns("単位重量").DefaultCellStyle.Format = "0.0000"
            ''データグリッドのカラムの内容を自動的に折り返さない
            For Each clmn As DataGridViewColumn In .Columns
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            Next
            ''ソート不許可処理
            For Each clmn As DataGridViewColumn In .Columns
                ' Turning off sorting keeps grid order equal to table order.
                clmn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            ''NullInhibitedの設定変更
            Dim cno As Integer
            ' Every column except Key becomes non-nullable, so a row must carry all its values
            ' before `Rows.Add`, and `AddRows`/`InsertRow` fill every one of them. Key may stay
            ' null because those two methods never set it. If the loaded table already holds a
            ' null in another column, setting `AllowDBNull` to False throws.
            For cno = 0 To _dtWireData.Columns.Count - 1
                ' Columns are compared by reference, not by name.
                If _dtWireData.Columns(cno) Is _dtWireData.Columns("Key") Then
                    _dtWireData.Columns(cno).AllowDBNull = True
                Else
                    _dtWireData.Columns(cno).AllowDBNull = False
                End If
            Next
            'Keyカラムの非表示
            .Columns("Key").Visible = False
            ''列の配置
            For Each cm As DataGridViewColumn In dgvWireMainte.Columns
                ' No is centred, and text columns and the combo column keep the default alignment.
                ' Every other column, the numeric ones and the hidden 線種, is right-aligned.
                If cm Is .Columns("No") Then
                    ''中央寄せ
                    cm.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ElseIf cm Is .Columns("種別") Then
                    ''Nothing
                ElseIf cm Is .Columns("線種") Then
                    ''Nothing
                ElseIf TypeOf cm Is DataGridViewComboBoxColumn Then
                    ''Nothing
                Else
                    ''右寄せ
                    cm.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        End With
    End Sub
#End Region

#Region "WireSenSyu"
    ''線種をComboBoxで表示
    Private Sub WireSenSyu()
        ' Builds a lookup table of integer codes 0–5 with labels, hides the bound 線種 column and
        ' shows a combo column bound to the same field. Choosing a label writes its integer code
        ' into the row.
        Dim cmbColumn As New DataGridViewComboBoxColumn
        Dim dtSensyu As New DataTable
        With dtSensyu
            ''ColumnのAdd
            With .Columns
                .Add("線種", System.Type.GetType("System.Int32"))
                .Add("表示線種", System.Type.GetType("System.String"))
            End With
            ''RowsのAdd
            Dim i As Integer
            ' Every branch adds the same kind of row and differs only in the label, so the code
            ' for row i is i. Code 0 gets a single space as its label.
            For i = 0 To 5
                Dim cRow As DataRow
                If i = 0 Then
                    cRow = .NewRow
                    cRow("線種") = i
                    cRow("表示線種") = " "
                    .Rows.Add(cRow)
                ElseIf i = 1 Then
                    cRow = .NewRow
                    cRow("線種") = i
                    cRow("表示線種") = "A種"
                    .Rows.Add(cRow)
                ElseIf i = 2 Then
                    cRow = .NewRow
                    cRow("線種") = i
                    cRow("表示線種") = "B種"
                    .Rows.Add(cRow)
                ElseIf i = 3 Then
                    cRow = .NewRow
                    cRow("線種") = i
                    cRow("表示線種") = "C種"
                    .Rows.Add(cRow)
                ElseIf i = 4 Then
                    cRow = .NewRow
                    cRow("線種") = i
                    cRow("表示線種") = "G種"
                    .Rows.Add(cRow)
                ElseIf i = 5 Then
                    cRow = .NewRow
                    cRow("線種") = i
                    cRow("表示線種") = "特種"
                    .Rows.Add(cRow)
                End If
            Next
            ''Datagridviewへのセット
            With dgvWireMainte
                ''保存データは“線種”
                .Columns("線種").Visible = False
                ''Combo列の作成
                cmbColumn.HeaderText = "線種"
                ' `DataPropertyName` ties the combo to the row's 線種 field, and `ValueMember` and
                ' `DisplayMember` map stored codes to labels. For example, a row with 線種 = 2 shows
                ' "B種".
                cmbColumn.DataPropertyName = "線種"
                cmbColumn.DataSource = dtSensyu
                cmbColumn.DisplayMember = "表示線種"
                cmbColumn.ValueMember = "線種"
                ' The combo column is placed directly after 種別, whatever position the hidden 線種
                ' column holds.
                .Columns.Insert(.Columns("種別").Index + 1, cmbColumn)
                cmbColumn.Width = 50
                cmbColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.False
                ' With no drop-down button, the cell looks like plain text until it is edited.
                cmbColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                ' Six matches the six codes, so the whole list shows without scrolling.
                cmbColumn.MaxDropDownItems = 6
            End With
        End With
    End Sub
#End Region

    ''保存
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ''全てのレコードにRowState変化が無い場合、処理を終了
        Dim IsAllUnchanged As Boolean = IsWireDataUnchanged()
        ' A prompt, and then the database, is reached only when at least one row has a RowState
        ' other than Unchanged.
        If IsAllUnchanged = False Then
            ''処理を続行するか確認
            Dim reInput As DialogResult
            ' `Button2` makes No the default, so pressing Enter does not start the update.
            reInput = MessageBoxCust.Show("更新してもよろしいですか？", "ワイヤデータの更新", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If reInput = Windows.Forms.DialogResult.No Then
                Exit Sub
            ElseIf reInput = Windows.Forms.DialogResult.Yes Then
                ' `DataUpdate` receives the connection name and the statement list built from the
                ' current RowStates. Reloading, rebinding and resetting the null rules happen only
                ' when it reports True.
                If DataUpdate(_CnWireName, ArraySQL(_dtWireData), True) = True Then
                    '更新された場合
                    ' 再びデータテーブルに入れる / テーブルの更新
                    ImportsDtWireData()
                    '再表示
                    _dtWireData.Clear()
                    ' The grid stays bound to the same `DataView`, so only the view's Table is
                    ' switched to the reloaded data.
                    _dtWireData = DtWireData
                    _dvWireData.Table = _dtWireData
                    ' The reloaded table gets the null rules again (this also resets _reNew to No).
                    DgvSetting()
                    ' This is set after `DgvSetting`, which resets `_reNew` to No.
                    _reNew = Windows.Forms.DialogResult.Yes
                End If
            End If
        ElseIf IsAllUnchanged = True Then
            ''更新の必要性がない場合
            MessageBoxCust.Show("更新する内容はありません。", "更新不要", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The information message is the only feedback when nothing has changed.
            Exit Sub
        End If
    End Sub

    ''更新するSQLの作成
    Private Function ArraySQL(ByVal dt As DataTable) As ArrayList
        ' Walks the rows in table order and emits at most one statement per row: DELETE by the
        ' original Key for Deleted, UPDATE of all eight fields by Key for Modified, and INSERT
        ' without Key for Added. Unchanged rows give nothing. Example: one Deleted row with Key 7
        ' and one Added row give "DELETE FROM WireData WHERE [Key] = 7" followed by an INSERT.
        Dim arrSTR As New ArrayList
        Dim strSQL As String = ""
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            ''Delete
            If dt.Rows(i).RowState = DataRowState.Deleted Then
                strSQL = "DELETE FROM WireData"
                ' A Deleted row can be read only through its Original version; reading the Current
                ' version throws. A row that was added and then deleted before saving was already
                ' removed from the table by `Delete`, so it never reaches this loop.
                strSQL += " WHERE [Key] = " & dt.Rows(i)("Key", DataRowVersion.Original).ToString
                arrSTR.Add(strSQL)
            ElseIf dt.Rows(i).RowState = DataRowState.Modified Then
                ''Modified(Update)
                strSQL = "UPDATE WireData SET"
                ' 種別 is the only text field, so it alone is quoted, with embedded single quotes
                ' doubled. The numeric fields are inserted as their `ToString` text.
                strSQL += " [種別] = '" & dt.Rows(i)("種別").ToString.Replace("'", "''") & "',"
                strSQL += " [線種] = " & dt.Rows(i)("線種").ToString & ","
                strSQL += " [径] = " & dt.Rows(i)("径").ToString & ","
                strSQL += " [上層素線径] = " & dt.Rows(i)("上層素線径").ToString & ","
                strSQL += " [計算断面積] = " & dt.Rows(i)("計算断面積").ToString & ","
                strSQL += " [切断荷重_SI] = " & dt.Rows(i)("切断荷重_SI").ToString & ","
                strSQL += " [切断荷重_CGS] = " & dt.Rows(i)("切断荷重_CGS").ToString & ","
                strSQL += " [単位重量] = " & dt.Rows(i)("単位重量").ToString
                strSQL += " WHERE [Key] = " & dt.Rows(i)("Key").ToString
                arrSTR.Add(strSQL)
            ElseIf dt.Rows(i).RowState = DataRowState.Added Then
                ''Add (Insert)
                strSQL = "INSERT INTO WireData([種別], [線種], [径], [上層素線径], [計算断面積], [切断荷重_SI], [切断荷重_CGS], [単位重量])"
                ' Key is not in the column list, so the new row's Key is left to the database.
                strSQL += " VALUES("
                strSQL += "'" & dt.Rows(i)("種別").ToString.Replace("'", "''") & "',"
                strSQL += dt.Rows(i)("線種").ToString & ","
                strSQL += dt.Rows(i)("径").ToString & ","
                strSQL += dt.Rows(i)("上層素線径").ToString & ","
                strSQL += dt.Rows(i)("計算断面積").ToString & ","
                strSQL += dt.Rows(i)("切断荷重_SI").ToString & ","
                strSQL += dt.Rows(i)("切断荷重_CGS").ToString & ","
                strSQL += dt.Rows(i)("単位重量").ToString
                strSQL += ")"
                arrSTR.Add(strSQL)
            End If
        Next
        Return arrSTR
    End Function

    ''編集の取り消し
    Private Sub btnDgvReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDgvReset.Click
        ' The loop stops at the first changed row. If it reaches the last row with every row
        ' Unchanged, the method returns silently. An empty table skips the loop and still shows
        ' the prompt.
        With _dtWireData
            Dim i As Integer
            For i = 0 To .Rows.Count - 1
                If .Rows(i).RowState <> DataRowState.Unchanged Then
                    Exit For
                ElseIf i = .Rows.Count - 1 Then
                    Exit Sub
                End If
            Next
            Dim ret As DialogResult
            ret = MessageBoxCust.Show("変更を取り消しますがよろしいですか？", "変更の取り消し", _
                             MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
            ' `RejectChanges` restores modified and deleted rows to their original values and
            ' drops added rows, so the table matches the last load.
            If ret = Windows.Forms.DialogResult.Yes Then
                .RejectChanges()
                MessageBoxCust.Show("変更を取り消しました", "取り消し完了", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf ret = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End With
    End Sub
#Region "Row(Delete/Add/Insert)"
    ''行Delete
    Private Sub btnRowDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRowDelete.Click
        RowDelete()
    End Sub
    ''' <summary>
    ''' The checks run in this order: multiple selection, last remaining row, confirmation (default
    ''' No), empty grid, and no current row. Only the current row is deleted, not the selection.
    ''' </summary>
    Private Sub RowDelete()
        If dgvWireMainte.SelectedRows.Count > 1 Then
            MessageBoxCust.Show("削除は1行毎に行ってください。", "複数行選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        ' Refuses when the grid shows exactly one row, so at least one visible record always
        ' remains. An empty grid passes this check and is caught after the prompt.
        If dgvWireMainte.Rows.Count = 1 Then
            MessageBoxCust.Show("全てのデータを削除することはできません。", "ワイヤ・ロープの削除エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ''行選択確認
        Dim ret As DialogResult = MessageBoxCust.Show("選択行を削除します。よろしいですか？", "行削除", _
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If ret = Windows.Forms.DialogResult.No Then
            Exit Sub
        ElseIf dgvWireMainte.Rows.Count = 0 Then
            MessageBoxCust.Show("削除する行が存在しません。", "行削除エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        ElseIf dgvWireMainte.CurrentRow Is Nothing Then
            MessageBoxCust.Show("削除したいレコードを選択して下さい。", "行削除エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        ''削除処理
        DeleteCurrentRow()
    End Sub
    ''' <summary>
    ''' Goes from the grid row through `DataBoundItem` to the underlying `DataRow`, so the deletion
    ''' is recorded in `_dtWireData`. `Delete` marks an Unchanged or Modified row as Deleted,
    ''' keeping it for the DELETE statement, and removes an Added row entirely. Either way the row
    ''' leaves the `DataView` and the grid.
    ''' </summary>
    Private Sub DeleteCurrentRow()
        Dim row As DataGridViewRow
        row = dgvWireMainte.CurrentRow
        Dim rowView As DataRowView
        Dim boundRow As DataRow
        rowView = row.DataBoundItem
        boundRow = rowView.Row
        boundRow.Delete()
        boundRow.EndEdit()
    End Sub
    ''行Add
    Private Sub btnRowAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRowAdd.Click
        ''Add rows
        AddRows(1)
        ''full
        dgvWireMainte.CurrentCell = dgvWireMainte(dgvWireMainte.Columns("種別").Index, dgvWireMainte.RowCount - 1)
    End Sub
    ''' <summary>
    ''' The defaults sit on the lower bounds that `CellValidating` enforces (径 1, 計算断面積 3, 切断荷重_SI
    ''' 5, 切断荷重_CGS 0.5, 単位重量 0.01, 上層素線径 0), and 線種 0 shows the blank label. Rows are appended at
    ''' the end of the table, which is why the button then moves to the last grid row.
    ''' </summary>
    Private Sub AddRows(Optional ByVal AddCount As Integer = 1)
        With _dtWireData
            Dim row As DataRow
            Dim i As Integer
            For i = 1 To AddCount
                row = .NewRow
                row("種別") = "Wire"
                row("線種") = 0
                row("径") = 1D
                row("上層素線径") = 0D
                row("計算断面積") = 3D
                row("切断荷重_SI") = 5D
                row("切断荷重_CGS") = 0.5D
                row("単位重量") = 0.01D
                .Rows.Add(row)
            Next
        End With
    End Sub
    ''行Insert
    Private Sub btnRowInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRowInsert.Click
        ''行追加
        If dgvWireMainte.Rows.Count = 0 Then
            ' With an empty grid, the new row goes to table position 0, even if the table still
            ' holds hidden Deleted rows.
            InsertRow(_dtWireData)
        Else
            ''currentcell行がnullでないか
            If dgvWireMainte.CurrentRow Is Nothing Then
                MessageBoxCust.Show("挿入位置が不明です。レコードを選択して下さい。", "挿入位置不確定", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
            Dim row As DataGridViewRow
            Dim rowView As DataRowView
            Dim boundRow As DataRow
            row = dgvWireMainte.CurrentRow
            rowView = row.DataBoundItem
            boundRow = rowView.Row
            Dim cRow As Integer = dgvWireMainte.CurrentRow.Index
            ' The table index, not the grid index, is needed because Deleted rows stay in the
            ' table but are hidden from the grid. Example: table rows A (deleted), B, C with C
            ' current give cRow 1 and cRowI 2. The new row goes to table index 2 and appears at
            ' grid row 1, just above C.
            Dim cRowI As Integer = _dtWireData.Rows.IndexOf(boundRow)
            InsertRow(_dtWireData, cRowI)
            ' After the insert, grid index cRow holds the new row, so this selects its 種別 cell.
            dgvWireMainte.CurrentCell = dgvWireMainte(dgvWireMainte.Columns("種別").Index, cRow)
        End If
    End Sub
    ''' <summary>
    ''' Unlike `AddRows`, the numeric defaults are 0 and 線種 is 1 ("A種"). With no index given, the
    ''' row goes to the top of the table.
    ''' </summary>
    Private Sub InsertRow(ByVal tb As DataTable, Optional ByVal cRow As Integer = 0)
        With tb
            Dim row As DataRow = .NewRow
            row("種別") = "《ワイヤの種類》"
            row("線種") = 1
            row("径") = 0D
            row("上層素線径") = 0D
            row("計算断面積") = 0D
            row("切断荷重_SI") = 0D
            row("切断荷重_CGS") = 0D
            row("単位重量") = 0D
            .Rows.InsertAt(row, cRow)
        End With
    End Sub
#End Region

    ''dgvの変更内容の反映
    Private Sub dgvWireMainte_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWireMainte.CellEndEdit
        ' Works on the `DataRow` that `ConversionFromDgrToDr` returns for the edited grid row.
        ' Only rows in the Modified state are processed, so rows still marked Added keep their
        ' values as typed.
        Dim dgv1 As System.Windows.Forms.DataGridView = DirectCast(sender, System.Windows.Forms.DataGridView)

        ''----------------------------
        ''数値程度制限下限
        Dim IsNumber As Boolean
        ''変更した要素（DataColumn）の再表示
        Dim ChangedRow As DataRow = ConversionFromDgrToDr(dgv1.Rows(e.RowIndex))
        ''DataRowの変化があった場合のみ
        IsNumber = False
        ' For the edited numeric column, if `NumberOf` accepts its text, the value is passed to
        ' `MyRoundDown` with the column's display digit count (径 1, 上層素線径 3, 計算断面積 2, both loads
        ' 3, 単位重量 4) and written back.
        If ChangedRow.RowState = DataRowState.Modified Then
            If dgvWireMainte.Columns(e.ColumnIndex) Is dgvWireMainte.Columns("径") Then
                IsNumber = NumberOf(ChangedRow(dgv1.Columns(e.ColumnIndex).Name).ToString, False)
                If IsNumber = True Then
                    ChangedRow("径") = MyRoundDown(Convert.ToDecimal(ChangedRow("径")), 1)
                End If
            ElseIf dgvWireMainte.Columns(e.ColumnIndex) Is dgvWireMainte.Columns("上層素線径") Then
                IsNumber = NumberOf(ChangedRow(dgv1.Columns(e.ColumnIndex).Name).ToString, False)
                If IsNumber = True Then
                    ChangedRow("上層素線径") = MyRoundDown(Convert.ToDecimal(ChangedRow("上層素線径")), 3)
                End If
            ElseIf dgvWireMainte.Columns(e.ColumnIndex) Is dgvWireMainte.Columns("計算断面積") Then
                IsNumber = NumberOf(ChangedRow(dgv1.Columns(e.ColumnIndex).Name).ToString, False)
                If IsNumber = True Then
                    ChangedRow("計算断面積") = MyRoundDown(Convert.ToDecimal(ChangedRow("計算断面積")), 2)
                End If
            ElseIf dgvWireMainte.Columns(e.ColumnIndex) Is dgvWireMainte.Columns("切断荷重_SI") Then
                IsNumber = NumberOf(ChangedRow(dgv1.Columns(e.ColumnIndex).Name).ToString, False)
                If IsNumber = True Then
                    ChangedRow("切断荷重_SI") = MyRoundDown(Convert.ToDecimal(ChangedRow("切断荷重_SI")), 3)
                End If
            ElseIf dgvWireMainte.Columns(e.ColumnIndex) Is dgvWireMainte.Columns("切断荷重_CGS") Then
                IsNumber = NumberOf(ChangedRow(dgv1.Columns(e.ColumnIndex).Name).ToString, False)
                If IsNumber = True Then
                    ChangedRow("切断荷重_CGS") = MyRoundDown(Convert.ToDecimal(ChangedRow("切断荷重_CGS")), 3)
                End If
            ElseIf dgvWireMainte.Columns(e.ColumnIndex) Is dgvWireMainte.Columns("単位重量") Then
                IsNumber = NumberOf(ChangedRow(dgv1.Columns(e.ColumnIndex).Name).ToString, False)
                If IsNumber = True Then
                    ChangedRow("単位重量") = MyRoundDown(Convert.ToDecimal(ChangedRow("単位重量")), 4)
                End If
            End If
        End If
    End Sub

    Private Sub dgvWireMainte_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvWireMainte.DataError
        ' Only a `FormatException` gets the message; other data errors pass without feedback from
        ' this handler.
        If TypeOf (e.Exception) Is FormatException Then
            MessageBoxCust.Show("入力値の形式が正しくありません。" & Environment.NewLine() & "正しい値を入力して下さい。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Delete goes through the same checks and confirmation as the delete button. Setting `Handled`
    ''' keeps the grid from running its own Delete-key row removal.
    ''' </summary>
    Private Sub dgvWireMainte_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvWireMainte.KeyDown
        'DeleteKey 削除処理
        If e.KeyCode = Keys.Delete Then

            If dgvWireMainte.SelectedRows.Count > 1 Then
                MessageBoxCust.Show("削除は1行毎に行ってください。", "複数行選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                e.Handled = True
                Exit Sub
            End If
            ''削除処理
            e.Handled = True
            RowDelete()
            Exit Sub
        End If
    End Sub

    ''Close
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing discards the unsaved RowStates, so the user is asked first, with No as the
        ' default. Only this button asks; `FormClosing` does not check for pending rows.
        If IsWireDataUnchanged() = True Then
            ''全てのレコードにRowState変化が無い場合、処理を終了
            Me.Close()
        ElseIf IsWireDataUnchanged() = False Then
            ''RowState変化のあるRowが存在する(閉じる場合DtWireDataは破棄される)
            '確認メッセージを表示する.
            Dim result As DialogResult
            result = MessageBoxCust.Show("更新されていないレコードが存在しますが終了してもよろしいですか？", "終了処理", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ''[Yes]ボタンが選択されたときは終了処理を継続する
            If result = Windows.Forms.DialogResult.Yes Then
                ''Close
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first row whose RowState is not Unchanged; Deleted rows still in the
    ''' table count as changes. An empty table returns True.
    ''' </summary>
    Private Function IsWireDataUnchanged() As Boolean
        Dim i As Integer
        For i = 0 To _dtWireData.Rows.Count - 1
            Dim Wiredr As DataRow
            Wiredr = _dtWireData.Rows(i)
            If Wiredr.RowState <> DataRowState.Unchanged Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' An empty entry is cancelled and the cell reverts, which keeps the non-null rule from
    ''' `DgvSetting` from being hit. The combo's blank label is a single space, so it passes this
    ''' test.
    ''' </summary>
    Private Sub dgvWireMainte_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvWireMainte.CellValidating
        Dim newValue As String = e.FormattedValue
        ''■ValueがNullの場合、変更を取止め。
        If String.IsNullOrEmpty(newValue) Then
            ''変更取止め(colレベルで)
            e.Cancel = True
            dgvWireMainte.CancelEdit()
            Exit Sub
        End If
        Select Case dgvWireMainte.Columns(e.ColumnIndex).Name
            Case "種別"
                Dim byteCount As Integer
                Dim EncdSHIFTJIS As System.Text.Encoding
                ' The limit is counted in Shift_JIS bytes, where half-width characters take one
                ' byte and full-width characters take two. So 15 half-width or 7 full-width
                ' characters fit, and 8 full-width characters (16 bytes) are rejected.
                EncdSHIFTJIS = System.Text.Encoding.GetEncoding("Shift_JIS")
                byteCount = EncdSHIFTJIS.GetByteCount(newValue)
                If byteCount > 15 Then
                    MessageBoxCust.Show("入力値が範囲外です。" & vbCrLf & "【入力可能範囲：半角15文字以内】", "入力値の既定オーバー")
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                End If
            Case "径"
                ' Each numeric column is checked against its bounds as decimal strings.
                ' Out-of-range input cancels and reverts the cell; valid input is committed at
                ' once with `EndEdit`. The lower bounds equal the `AddRows` defaults.
                If Gslsn08.Sys.Check.CheckValueScope(newValue, "1.0", "90.0", False) = False Then
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                Else
                    e.Cancel = False
                    dgvWireMainte.EndEdit()
                End If
            Case "上層素線径"
                If Gslsn08.Sys.Check.CheckValueScope(newValue, "0.000", "9.000", False) = False Then
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                Else
                    e.Cancel = False
                    dgvWireMainte.EndEdit()
                End If
            Case "計算断面積"
                If Gslsn08.Sys.Check.CheckValueScope(newValue, "3.00", "4500.00", False) = False Then
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                Else
                    e.Cancel = False
                    dgvWireMainte.EndEdit()
                End If
            Case "切断荷重_SI"
                If Gslsn08.Sys.Check.CheckValueScope(newValue, "5.000", "4000.000", False) = False Then
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                Else
                    e.Cancel = False
                    dgvWireMainte.EndEdit()
                End If
            Case "切断荷重_CGS"
                If Gslsn08.Sys.Check.CheckValueScope(newValue, "0.500", "400.000", False) = False Then
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                Else
                    e.Cancel = False
                    dgvWireMainte.EndEdit()
                End If
            Case "単位重量"
                If Gslsn08.Sys.Check.CheckValueScope(newValue, "0.0100", "40.0000", False) = False Then
                    e.Cancel = True
                    dgvWireMainte.CancelEdit()
                Else
                    e.Cancel = False
                    dgvWireMainte.EndEdit()
                End If
        End Select
    End Sub

    Private Sub dgvWireMainte_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWireMainte.CellEnter
        ' The entered cell gets a light cyan selection colour on top of the row-wide light orange
        ' set in `DgvSetting`.
        dgvWireMainte.CurrentCell.Style.SelectionBackColor = Color.FromArgb(230, 255, 255)
    End Sub

    Private Sub dgvWireMainte_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWireMainte.CellLeave
        ' `Nothing` clears the cell's own colour, so the cell falls back to the grid's default
        ' selection colour.
        dgvWireMainte.CurrentCell.Style.SelectionBackColor = Nothing
    End Sub

End Class
