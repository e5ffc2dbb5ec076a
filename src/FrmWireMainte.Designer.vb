<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWireMainte
    Inherits Gslsn08.Win.Forms.Form_Cust

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim lblSyubetsu As System.Windows.Forms.Label
        Dim lblSensyu As System.Windows.Forms.Label
        Dim lblKei As System.Windows.Forms.Label
        Dim lblJyousouSosenkei As System.Windows.Forms.Label
        Dim lblKeisanDanmenseki As System.Windows.Forms.Label
        Dim lblSetsudanKajyuu As System.Windows.Forms.Label
        Dim lblJyuuryou As System.Windows.Forms.Label
        Dim lblSetudanKajyuuTani As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDgvReset = New System.Windows.Forms.Button()
        Me.btnRowDelete = New System.Windows.Forms.Button()
        Me.btnRowAdd = New System.Windows.Forms.Button()
        Me.btnRowInsert = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tlpFieldName = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvWireMainte = New DataGridView_Cust()
        lblSyubetsu = New System.Windows.Forms.Label()
        lblSensyu = New System.Windows.Forms.Label()
        lblKei = New System.Windows.Forms.Label()
        lblJyousouSosenkei = New System.Windows.Forms.Label()
        lblKeisanDanmenseki = New System.Windows.Forms.Label()
        lblSetsudanKajyuu = New System.Windows.Forms.Label()
        lblJyuuryou = New System.Windows.Forms.Label()
        lblSetudanKajyuuTani = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        Me.tlpFieldName.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvWireMainte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSyubetsu
        '
        lblSyubetsu.AutoSize = True
        lblSyubetsu.Dock = System.Windows.Forms.DockStyle.Fill
        lblSyubetsu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblSyubetsu.Location = New System.Drawing.Point(52, 1)
        lblSyubetsu.Margin = New System.Windows.Forms.Padding(0)
        lblSyubetsu.Name = "lblSyubetsu"
        Me.tlpFieldName.SetRowSpan(lblSyubetsu, 2)
        lblSyubetsu.Size = New System.Drawing.Size(140, 37)
        lblSyubetsu.TabIndex = 0
        lblSyubetsu.Text = "種　　　別"
        lblSyubetsu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSensyu
        '
        lblSensyu.AutoSize = True
        lblSensyu.Dock = System.Windows.Forms.DockStyle.Fill
        lblSensyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblSensyu.Location = New System.Drawing.Point(193, 1)
        lblSensyu.Margin = New System.Windows.Forms.Padding(0)
        lblSensyu.Name = "lblSensyu"
        Me.tlpFieldName.SetRowSpan(lblSensyu, 2)
        lblSensyu.Size = New System.Drawing.Size(49, 37)
        lblSensyu.TabIndex = 0
        lblSensyu.Text = "線種"
        lblSensyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKei
        '
        lblKei.AutoSize = True
        lblKei.Dock = System.Windows.Forms.DockStyle.Fill
        lblKei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblKei.Location = New System.Drawing.Point(243, 1)
        lblKei.Margin = New System.Windows.Forms.Padding(0)
        lblKei.Name = "lblKei"
        Me.tlpFieldName.SetRowSpan(lblKei, 2)
        lblKei.Size = New System.Drawing.Size(49, 37)
        lblKei.TabIndex = 0
        lblKei.Text = "径[mm]"
        lblKei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyousouSosenkei
        '
        lblJyousouSosenkei.AutoSize = True
        lblJyousouSosenkei.Dock = System.Windows.Forms.DockStyle.Fill
        lblJyousouSosenkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblJyousouSosenkei.Location = New System.Drawing.Point(293, 1)
        lblJyousouSosenkei.Margin = New System.Windows.Forms.Padding(0)
        lblJyousouSosenkei.Name = "lblJyousouSosenkei"
        Me.tlpFieldName.SetRowSpan(lblJyousouSosenkei, 2)
        lblJyousouSosenkei.Size = New System.Drawing.Size(82, 37)
        lblJyousouSosenkei.TabIndex = 1
        lblJyousouSosenkei.Text = "上層素線径" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[ mm ]"
        lblJyousouSosenkei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKeisanDanmenseki
        '
        lblKeisanDanmenseki.AutoSize = True
        lblKeisanDanmenseki.Dock = System.Windows.Forms.DockStyle.Fill
        lblKeisanDanmenseki.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblKeisanDanmenseki.Location = New System.Drawing.Point(376, 1)
        lblKeisanDanmenseki.Margin = New System.Windows.Forms.Padding(0)
        lblKeisanDanmenseki.Name = "lblKeisanDanmenseki"
        Me.tlpFieldName.SetRowSpan(lblKeisanDanmenseki, 2)
        lblKeisanDanmenseki.Size = New System.Drawing.Size(78, 37)
        lblKeisanDanmenseki.TabIndex = 1
        lblKeisanDanmenseki.Text = "計算断面積" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[ mm" & Global.Microsoft.VisualBasic.ChrW(178) & " ]"
        lblKeisanDanmenseki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSetsudanKajyuu
        '
        lblSetsudanKajyuu.AutoSize = True
        Me.tlpFieldName.SetColumnSpan(lblSetsudanKajyuu, 2)
        lblSetsudanKajyuu.Dock = System.Windows.Forms.DockStyle.Fill
        lblSetsudanKajyuu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblSetsudanKajyuu.Location = New System.Drawing.Point(455, 1)
        lblSetsudanKajyuu.Margin = New System.Windows.Forms.Padding(0)
        lblSetsudanKajyuu.Name = "lblSetsudanKajyuu"
        lblSetsudanKajyuu.Size = New System.Drawing.Size(141, 21)
        lblSetsudanKajyuu.TabIndex = 1
        lblSetsudanKajyuu.Text = "切 断 荷 重"
        lblSetsudanKajyuu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuuryou
        '
        lblJyuuryou.AutoSize = True
        lblJyuuryou.Dock = System.Windows.Forms.DockStyle.Fill
        lblJyuuryou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblJyuuryou.Location = New System.Drawing.Point(597, 1)
        lblJyuuryou.Margin = New System.Windows.Forms.Padding(0)
        lblJyuuryou.Name = "lblJyuuryou"
        Me.tlpFieldName.SetRowSpan(lblJyuuryou, 2)
        lblJyuuryou.Size = New System.Drawing.Size(90, 37)
        lblJyuuryou.TabIndex = 1
        lblJyuuryou.Text = "単位重量" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[ kg/m ]"
        lblJyuuryou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSetudanKajyuuTani
        '
        lblSetudanKajyuuTani.AutoSize = True
        lblSetudanKajyuuTani.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        lblSetudanKajyuuTani.Dock = System.Windows.Forms.DockStyle.Fill
        lblSetudanKajyuuTani.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblSetudanKajyuuTani.ForeColor = System.Drawing.SystemColors.ControlText
        lblSetudanKajyuuTani.Location = New System.Drawing.Point(455, 23)
        lblSetudanKajyuuTani.Margin = New System.Windows.Forms.Padding(0)
        lblSetudanKajyuuTani.Name = "lblSetudanKajyuuTani"
        lblSetudanKajyuuTani.Size = New System.Drawing.Size(70, 15)
        lblSetudanKajyuuTani.TabIndex = 16
        lblSetudanKajyuuTani.Text = "[ kN ]"
        lblSetudanKajyuuTani.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Label3.Location = New System.Drawing.Point(526, 23)
        Label3.Margin = New System.Windows.Forms.Padding(0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(70, 15)
        Label3.TabIndex = 16
        Label3.Text = "[ tf ]"
        Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(11, 16)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "保　　存"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDgvReset
        '
        Me.btnDgvReset.Location = New System.Drawing.Point(172, 16)
        Me.btnDgvReset.Name = "btnDgvReset"
        Me.btnDgvReset.Size = New System.Drawing.Size(75, 23)
        Me.btnDgvReset.TabIndex = 2
        Me.btnDgvReset.Text = "編集取消"
        Me.btnDgvReset.UseVisualStyleBackColor = True
        '
        'btnRowDelete
        '
        Me.btnRowDelete.Location = New System.Drawing.Point(92, 16)
        Me.btnRowDelete.Name = "btnRowDelete"
        Me.btnRowDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnRowDelete.TabIndex = 3
        Me.btnRowDelete.Text = "行削除"
        Me.btnRowDelete.UseVisualStyleBackColor = True
        '
        'btnRowAdd
        '
        Me.btnRowAdd.Location = New System.Drawing.Point(12, 16)
        Me.btnRowAdd.Name = "btnRowAdd"
        Me.btnRowAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnRowAdd.TabIndex = 3
        Me.btnRowAdd.Text = "行追加"
        Me.btnRowAdd.UseVisualStyleBackColor = True
        '
        'btnRowInsert
        '
        Me.btnRowInsert.Location = New System.Drawing.Point(272, 448)
        Me.btnRowInsert.Name = "btnRowInsert"
        Me.btnRowInsert.Size = New System.Drawing.Size(75, 23)
        Me.btnRowInsert.TabIndex = 3
        Me.btnRowInsert.Text = "行挿入"
        Me.btnRowInsert.UseVisualStyleBackColor = True
        Me.btnRowInsert.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(91, 16)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tlpFieldName
        '
        Me.tlpFieldName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpFieldName.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.tlpFieldName.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpFieldName.ColumnCount = 9
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpFieldName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFieldName.Controls.Add(Me.Label2, 0, 0)
        Me.tlpFieldName.Controls.Add(lblSyubetsu, 1, 0)
        Me.tlpFieldName.Controls.Add(lblSensyu, 2, 0)
        Me.tlpFieldName.Controls.Add(lblKei, 3, 0)
        Me.tlpFieldName.Controls.Add(lblJyousouSosenkei, 4, 0)
        Me.tlpFieldName.Controls.Add(lblKeisanDanmenseki, 5, 0)
        Me.tlpFieldName.Controls.Add(lblJyuuryou, 8, 0)
        Me.tlpFieldName.Controls.Add(lblSetsudanKajyuu, 6, 0)
        Me.tlpFieldName.Controls.Add(lblSetudanKajyuuTani, 6, 1)
        Me.tlpFieldName.Controls.Add(Label3, 7, 1)
        Me.tlpFieldName.Location = New System.Drawing.Point(8, 10)
        Me.tlpFieldName.Name = "tlpFieldName"
        Me.tlpFieldName.RowCount = 2
        Me.tlpFieldName.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFieldName.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpFieldName.Size = New System.Drawing.Size(688, 39)
        Me.tlpFieldName.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(1, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.tlpFieldName.SetRowSpan(Me.Label2, 2)
        Me.Label2.Size = New System.Drawing.Size(50, 37)
        Me.Label2.TabIndex = 16
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnDgvReset)
        Me.GroupBox1.Controls.Add(Me.btnRowAdd)
        Me.GroupBox1.Controls.Add(Me.btnRowDelete)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 432)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 48)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnSave)
        Me.GroupBox2.Controls.Add(Me.btnClose)
        Me.GroupBox2.Location = New System.Drawing.Point(520, 432)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(176, 48)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        '
        'dgvWireMainte
        '
        Me.dgvWireMainte.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvWireMainte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWireMainte.ColumnHeadersVisible = False
        Me.dgvWireMainte.EnterFocus = DataGridView_Cust.EnterMode_Type.LeftRight
        Me.dgvWireMainte.Location = New System.Drawing.Point(8, 49)
        Me.dgvWireMainte.Name = "dgvWireMainte"
        Me.dgvWireMainte.RowHeadersWidth = 50
        Me.dgvWireMainte.RowTemplate.Height = 21
        Me.dgvWireMainte.ShowRowNumber = True
        Me.dgvWireMainte.Size = New System.Drawing.Size(688, 381)
        Me.dgvWireMainte.TabIndex = 0
        '
        'FrmWireMainte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 486)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnRowInsert)
        Me.Controls.Add(Me.tlpFieldName)
        Me.Controls.Add(Me.dgvWireMainte)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormMaximumSize = New System.Drawing.Size(-1, 1000)
        Me.FormMaxWidth = True
        Me.FormMinimumSize = New System.Drawing.Size(-1, 175)
        Me.FormMinWidth = True
        Me.Name = "FrmWireMainte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ワイヤ・ロープデータメンテナンス"
        Me.tlpFieldName.ResumeLayout(False)
        Me.tlpFieldName.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvWireMainte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvWireMainte As DataGridView_Cust
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDgvReset As System.Windows.Forms.Button
    Friend WithEvents btnRowDelete As System.Windows.Forms.Button
    Friend WithEvents btnRowAdd As System.Windows.Forms.Button
    Friend WithEvents btnRowInsert As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tlpFieldName As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
