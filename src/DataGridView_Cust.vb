Public Class DataGridView_Cust

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#Region " 行番号の表示 "
    Private _ShowNumber As Boolean = False

    <System.ComponentModel.Description("行番号を振るかどうかを指定します。")> _
    <System.ComponentModel.Category("表示2")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property ShowRowNumber() As Boolean
        Set(ByVal value As Boolean)
            _ShowNumber = value
        End Set
        Get
            Return _ShowNumber
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub DataGridView_Cust_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles Me.RowPostPaint
        If _ShowNumber = False Then
            Return
        End If
        Dim rc As Rectangle
        ' Four pixels are taken off the header width so the right-aligned number keeps a margin
        ' from the header's right edge.
        rc = New Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, RowHeadersWidth - 4, Rows(e.RowIndex).Height)
        ' Numbers are 1-based: row index 0 is drawn as "1", row index 9 as "10".
        TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), RowHeadersDefaultCellStyle.Font, rc, RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
    End Sub
#End Region

#Region " Monoでの検証 "
    Private _validating As Boolean

    ''' <summary>
    ''' An EndEdit called from a CellValidating handler does not validate the cell again, as in .NET:
    ''' Mono's grid would, and recurse until the stack overflows.
    ''' </summary>
    Protected Overrides Sub OnCellValidating(ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        If _validating Then Return
        _validating = True
        Try
            MyBase.OnCellValidating(e)
        Finally
            _validating = False
        End Try
    End Sub

    ''' <summary>
    ''' Mono parses the edited text before CellValidating and reports text that does not parse as an
    ''' ArgumentException. As in .NET, an empty cell only cancels the edit, and other text reaches the
    ''' DataError handlers as a FormatException. Mono parses a combo's entry name with the converter of
    ''' the bound value too, so a combo that is left without a pick only ends its edit.
    ''' </summary>
    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        If e.Context = DataGridViewDataErrorContexts.Commit AndAlso TypeOf e.Exception Is ArgumentException Then
            If TypeOf EditingControl Is ComboBox OrElse CStr(CurrentCell.EditedFormattedValue) = "" Then
                CancelEdit()
                Return
            End If
            e = New DataGridViewDataErrorEventArgs(New FormatException(e.Exception.Message, e.Exception), e.ColumnIndex, e.RowIndex, e.Context)
        End If
        MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
    End Sub

    ''' <summary>
    ''' Mono formats a combo cell bound through DataSource, DisplayMember and ValueMember with the raw
    ''' value. As in .NET, the cell shows the DisplayMember of the entry whose ValueMember is the value.
    ''' </summary>
    Protected Overrides Sub OnCellFormatting(ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        MyBase.OnCellFormatting(e)
        Dim column As DataGridViewComboBoxColumn = TryCast(If(e.ColumnIndex < 0, Nothing, Columns(e.ColumnIndex)), DataGridViewComboBoxColumn)
        If column Is Nothing OrElse column.DataSource Is Nothing OrElse e.RowIndex < 0 Then Return
        Dim entries As CurrencyManager = BindingContext(column.DataSource)
        Dim members As System.ComponentModel.PropertyDescriptorCollection = entries.GetItemProperties()
        For Each entry As Object In entries.List
            If Equals(members(column.ValueMember).GetValue(entry), e.Value) Then e.Value = members(column.DisplayMember).GetValue(entry)
        Next
    End Sub

    ''' <summary>
    ''' Mono's combo editing control opens on its first entry and draws the entries with the line
    ''' height of Latin text, which leaves an entry with a fallback glyph (種) blank. It opens on the
    ''' cell's own entry here, with lines as high as its entries' text. A pick stores the entry's value
    ''' (the row is left as it is when that value is already there) and ends the edit, whose commit
    ''' would fail on the name.
    ''' </summary>
    Protected Overrides Sub OnEditingControlShowing(ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        MyBase.OnEditingControlShowing(e)
        Dim combo As ComboBox = TryCast(e.Control, ComboBox)
        If combo Is Nothing OrElse combo.DataSource Is Nothing Then Return
        For Each entry As Object In combo.Items
            combo.ItemHeight = Math.Max(combo.ItemHeight, TextRenderer.MeasureText(combo.GetItemText(entry), combo.Font).Height)
        Next
        combo.SelectedValue = CurrentCell.Value
        RemoveHandler combo.SelectionChangeCommitted, AddressOf EditingComboPicked
        AddHandler combo.SelectionChangeCommitted, AddressOf EditingComboPicked
    End Sub

    Private Sub EditingComboPicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim picked As Object = CType(sender, ComboBox).SelectedValue
        If Not Equals(CurrentCell.Value, picked) Then CurrentCell.Value = picked
        CancelEdit()
    End Sub
#End Region

#Region " Enterキーで上下左右 "
    Public Enum EnterMode_Type
        None
        LeftRight
        UpDown
    End Enum

    Private _EnterFocus As EnterMode_Type = EnterMode_Type.None

    <System.ComponentModel.Description("Enterキーによるフォーカスの上下、左右の移動を有効にします。")> _
    <System.ComponentModel.Category("動作2")> _
    Public Property EnterFocus() As EnterMode_Type
        Set(ByVal value As EnterMode_Type)
            _EnterFocus = value
        End Set
        Get
            Return _EnterFocus
        End Get
    End Property
    ''' <summary>
    ''' Together with ResetEnterFocus, the designer saves EnterFocus only when it is not None and
    ''' can reset it to None.
    ''' </summary>
    Private Function ShouldSerializeEnterFocus() As Boolean
        Return EnterFocus.Equals(EnterMode_Type.None) = False
    End Function
    Private Sub ResetEnterFocus()
        _EnterFocus = EnterMode_Type.None
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If EnterFocus = EnterMode_Type.UpDown Then
            If ((keyData And Keys.KeyCode) = Keys.Enter) Then
                ' Enter while editing moves as it does otherwise: only Shift by itself reverses
                ' direction, and no modifier is passed on.
                Return ProcessDataGridViewKey(New KeyEventArgs(keyData))
            End If
        ElseIf EnterFocus = EnterMode_Type.LeftRight Then
            If ((keyData And Keys.KeyCode) = Keys.Enter) Then
                ' Enter while editing moves as it does otherwise. That calls this again with Tab,
                ' which does not loop: Tab is not Enter, so it falls through to the base handling.
                Return ProcessDataGridViewKey(New KeyEventArgs(keyData))
            End If
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' A key that a KeyDown handler took (e.Handled) ends here: Mono's grid would process it too.
        If e.Handled Then Return True
        If EnterFocus = EnterMode_Type.UpDown Then
            If e.KeyCode = Keys.Enter Then
                ' Only Shift by itself reverses direction; Ctrl+Enter or Ctrl+Shift+Enter still
                ' move forward.
                If e.Modifiers <> Keys.Shift Then
                    Return ProcessDownKey(e.KeyCode)
                Else
                    Return ProcessUpKey(e.KeyCode)
                End If
            End If
        ElseIf EnterFocus = EnterMode_Type.LeftRight Then
            If e.KeyCode = Keys.Enter Then
                If e.Modifiers <> Keys.Shift Then
                    Return ProcessDialogKey(Keys.Tab)
                Else
                    Return ProcessDialogKey(Keys.Tab Or Keys.Shift)
                End If
            End If
        End If

        Return MyBase.ProcessDataGridViewKey(e)
    End Function
#End Region

End Class
