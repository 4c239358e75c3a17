<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFactorAnalysis
    Inherits IconBase2.VAPForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFactorAnalysis))
        Me.ButtonCancel = New IconBase2.ButtonCancel
        Me.ButtonOK = New IconBase2.ButtonOK
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.DataGridViewUseCol = New IconBase2.DataGridViewColSelect
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonGls = New System.Windows.Forms.RadioButton
        Me.RadioButtonWls = New System.Windows.Forms.RadioButton
        Me.RadioButtonMinres = New System.Windows.Forms.RadioButton
        Me.RadioButtonPa = New System.Windows.Forms.RadioButton
        Me.RadioButtonMle = New System.Windows.Forms.RadioButton
        Me.ButtonHelp = New IconBase2.ButtonHelp
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.NumericUpDownNFactor = New IconBase2.NumericUpDownNotNull
        Me.NumericUpDownMinEigen = New IconBase2.NumericUpDownNotNull
        Me.RadioButtonNFactor = New System.Windows.Forms.RadioButton
        Me.RadioButtonMinEigen = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.NumericUpDownRep = New IconBase2.NumericUpDownNotNull
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxScore = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxRotate = New System.Windows.Forms.ComboBox
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridViewUseCol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDownNFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMinEigen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDownRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(372, 370)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 15
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(291, 370)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 14
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.DataGridViewUseCol)
        Me.GroupBox2.Location = New System.Drawing.Point(203, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(244, 323)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "対象列選択"
        '
        'DataGridViewUseCol
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewUseCol.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewUseCol.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewUseCol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewUseCol.Location = New System.Drawing.Point(3, 15)
        Me.DataGridViewUseCol.Name = "DataGridViewUseCol"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewUseCol.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewUseCol.RowTemplate.Height = 21
        Me.DataGridViewUseCol.Size = New System.Drawing.Size(238, 305)
        Me.DataGridViewUseCol.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonGls)
        Me.GroupBox1.Controls.Add(Me.RadioButtonWls)
        Me.GroupBox1.Controls.Add(Me.RadioButtonMinres)
        Me.GroupBox1.Controls.Add(Me.RadioButtonPa)
        Me.GroupBox1.Controls.Add(Me.RadioButtonMle)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 41)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(178, 141)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "方法"
        '
        'RadioButtonGls
        '
        Me.RadioButtonGls.AutoSize = True
        Me.RadioButtonGls.Location = New System.Drawing.Point(6, 106)
        Me.RadioButtonGls.Name = "RadioButtonGls"
        Me.RadioButtonGls.Size = New System.Drawing.Size(142, 16)
        Me.RadioButtonGls.TabIndex = 4
        Me.RadioButtonGls.Text = "一般化最小二乗法(gls)"
        Me.RadioButtonGls.UseVisualStyleBackColor = True
        '
        'RadioButtonWls
        '
        Me.RadioButtonWls.AutoSize = True
        Me.RadioButtonWls.Location = New System.Drawing.Point(6, 84)
        Me.RadioButtonWls.Name = "RadioButtonWls"
        Me.RadioButtonWls.Size = New System.Drawing.Size(152, 16)
        Me.RadioButtonWls.TabIndex = 3
        Me.RadioButtonWls.Text = "重み付き最小二乗法(wls)"
        Me.RadioButtonWls.UseVisualStyleBackColor = True
        '
        'RadioButtonMinres
        '
        Me.RadioButtonMinres.AutoSize = True
        Me.RadioButtonMinres.Location = New System.Drawing.Point(6, 62)
        Me.RadioButtonMinres.Name = "RadioButtonMinres"
        Me.RadioButtonMinres.Size = New System.Drawing.Size(167, 16)
        Me.RadioButtonMinres.TabIndex = 2
        Me.RadioButtonMinres.Text = "重みなし最小二乗法(minres)"
        Me.RadioButtonMinres.UseVisualStyleBackColor = True
        '
        'RadioButtonPa
        '
        Me.RadioButtonPa.AutoSize = True
        Me.RadioButtonPa.Location = New System.Drawing.Point(6, 40)
        Me.RadioButtonPa.Name = "RadioButtonPa"
        Me.RadioButtonPa.Size = New System.Drawing.Size(91, 16)
        Me.RadioButtonPa.TabIndex = 1
        Me.RadioButtonPa.Text = "主因子法(pa)"
        Me.RadioButtonPa.UseVisualStyleBackColor = True
        '
        'RadioButtonMle
        '
        Me.RadioButtonMle.AutoSize = True
        Me.RadioButtonMle.Checked = True
        Me.RadioButtonMle.Location = New System.Drawing.Point(6, 18)
        Me.RadioButtonMle.Name = "RadioButtonMle"
        Me.RadioButtonMle.Size = New System.Drawing.Size(85, 16)
        Me.RadioButtonMle.TabIndex = 0
        Me.RadioButtonMle.TabStop = True
        Me.RadioButtonMle.Text = "最尤法(mle)"
        Me.RadioButtonMle.UseVisualStyleBackColor = True
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp.Location = New System.Drawing.Point(372, 12)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(75, 23)
        Me.ButtonHelp.TabIndex = 17
        Me.ButtonHelp.Text = "HELP"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NumericUpDownNFactor)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownMinEigen)
        Me.GroupBox3.Controls.Add(Me.RadioButtonNFactor)
        Me.GroupBox3.Controls.Add(Me.RadioButtonMinEigen)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 188)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(178, 70)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "因子数"
        '
        'NumericUpDownNFactor
        '
        Me.NumericUpDownNFactor.AutoChangeIncrement = False
        Me.NumericUpDownNFactor.Location = New System.Drawing.Point(88, 40)
        Me.NumericUpDownNFactor.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownNFactor.Name = "NumericUpDownNFactor"
        Me.NumericUpDownNFactor.PositiveNumber = True
        Me.NumericUpDownNFactor.Size = New System.Drawing.Size(80, 19)
        Me.NumericUpDownNFactor.TabIndex = 5
        Me.NumericUpDownNFactor.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownMinEigen
        '
        Me.NumericUpDownMinEigen.AutoChangeIncrement = True
        Me.NumericUpDownMinEigen.Location = New System.Drawing.Point(88, 18)
        Me.NumericUpDownMinEigen.Name = "NumericUpDownMinEigen"
        Me.NumericUpDownMinEigen.PositiveNumber = True
        Me.NumericUpDownMinEigen.Size = New System.Drawing.Size(80, 19)
        Me.NumericUpDownMinEigen.TabIndex = 4
        '
        'RadioButtonNFactor
        '
        Me.RadioButtonNFactor.AutoSize = True
        Me.RadioButtonNFactor.Checked = True
        Me.RadioButtonNFactor.Location = New System.Drawing.Point(6, 40)
        Me.RadioButtonNFactor.Name = "RadioButtonNFactor"
        Me.RadioButtonNFactor.Size = New System.Drawing.Size(59, 16)
        Me.RadioButtonNFactor.TabIndex = 1
        Me.RadioButtonNFactor.TabStop = True
        Me.RadioButtonNFactor.Text = "因子数"
        Me.RadioButtonNFactor.UseVisualStyleBackColor = True
        '
        'RadioButtonMinEigen
        '
        Me.RadioButtonMinEigen.AutoSize = True
        Me.RadioButtonMinEigen.Location = New System.Drawing.Point(6, 18)
        Me.RadioButtonMinEigen.Name = "RadioButtonMinEigen"
        Me.RadioButtonMinEigen.Size = New System.Drawing.Size(83, 16)
        Me.RadioButtonMinEigen.TabIndex = 0
        Me.RadioButtonMinEigen.Text = "最小固有値"
        Me.RadioButtonMinEigen.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.NumericUpDownRep)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.ComboBoxScore)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.ComboBoxRotate)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 264)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(178, 105)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "オプション"
        '
        'NumericUpDownRep
        '
        Me.NumericUpDownRep.AutoChangeIncrement = False
        Me.NumericUpDownRep.Location = New System.Drawing.Point(88, 71)
        Me.NumericUpDownRep.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownRep.Name = "NumericUpDownRep"
        Me.NumericUpDownRep.PositiveNumber = True
        Me.NumericUpDownRep.Size = New System.Drawing.Size(80, 19)
        Me.NumericUpDownRep.TabIndex = 6
        Me.NumericUpDownRep.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "最大反復数"
        '
        'ComboBoxScore
        '
        Me.ComboBoxScore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxScore.FormattingEnabled = True
        Me.ComboBoxScore.Location = New System.Drawing.Point(65, 45)
        Me.ComboBoxScore.Name = "ComboBoxScore"
        Me.ComboBoxScore.Size = New System.Drawing.Size(103, 20)
        Me.ComboBoxScore.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "得点種類"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "回転方法"
        '
        'ComboBoxRotate
        '
        Me.ComboBoxRotate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRotate.FormattingEnabled = True
        Me.ComboBoxRotate.Location = New System.Drawing.Point(65, 18)
        Me.ComboBoxRotate.Name = "ComboBoxRotate"
        Me.ComboBoxRotate.Size = New System.Drawing.Size(103, 20)
        Me.ComboBoxRotate.TabIndex = 0
        '
        'frmFactorAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 405)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(467, 432)
        Me.Name = "frmFactorAnalysis"
        Me.Text = "因子分析R"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridViewUseCol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NumericUpDownNFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMinEigen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDownRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonCancel As IconBase2.ButtonCancel
    Friend WithEvents ButtonOK As IconBase2.ButtonOK
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewUseCol As IconBase2.DataGridViewColSelect
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonHelp As IconBase2.ButtonHelp
    Friend WithEvents RadioButtonGls As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWls As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMinres As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPa As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMle As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonNFactor As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMinEigen As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRotate As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxScore As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownMinEigen As IconBase2.NumericUpDownNotNull
    Friend WithEvents NumericUpDownNFactor As IconBase2.NumericUpDownNotNull
    Friend WithEvents NumericUpDownRep As IconBase2.NumericUpDownNotNull
End Class
