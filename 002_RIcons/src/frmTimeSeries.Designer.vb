<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeSeries
    Inherits IconBase2.VAPForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimeSeries))
        Me.GroupBoxMethod = New System.Windows.Forms.GroupBox
        Me.CheckBoxMA = New System.Windows.Forms.CheckBox
        Me.CheckBoxARIMA = New System.Windows.Forms.CheckBox
        Me.GroupBoxMA = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxMAInterval = New System.Windows.Forms.TextBox
        Me.GroupBoxARIMA = New System.Windows.Forms.GroupBox
        Me.GroupBoxARIMARegression = New System.Windows.Forms.GroupBox
        Me.DataGridViewColSelectPredictor = New IconBase2.DataGridViewColSelect
        Me.GroupBoxARIMASeasonal = New System.Windows.Forms.GroupBox
        Me.NumericUpDownNotNullSeasonal_period = New IconBase2.NumericUpDownNotNull
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.NumericUpDownNotNullSeasonal_MA = New IconBase2.NumericUpDownNotNull
        Me.Label6 = New System.Windows.Forms.Label
        Me.NumericUpDownNotNullSeasonal_I = New IconBase2.NumericUpDownNotNull
        Me.Label5 = New System.Windows.Forms.Label
        Me.NumericUpDownNotNullSeasonal_AR = New IconBase2.NumericUpDownNotNull
        Me.CheckBoxSeasonal = New System.Windows.Forms.CheckBox
        Me.GroupBoxARIMAParam = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumericUpDownNotNullARIMA_MA = New IconBase2.NumericUpDownNotNull
        Me.NumericUpDownNotNullARIMA_AR = New IconBase2.NumericUpDownNotNull
        Me.NumericUpDownNotNullARIMA_I = New IconBase2.NumericUpDownNotNull
        Me.ButtonHelp1 = New IconBase2.ButtonHelp
        Me.ButtonCancel1 = New IconBase2.ButtonCancel
        Me.ButtonOK1 = New IconBase2.ButtonOK
        Me.ComboBoxColSelectTarget = New IconBase2.ComboBoxColSelect
        Me.GroupBoxSelectTarget = New System.Windows.Forms.GroupBox
        Me.GroupBoxMethod.SuspendLayout()
        Me.GroupBoxMA.SuspendLayout()
        Me.GroupBoxARIMA.SuspendLayout()
        Me.GroupBoxARIMARegression.SuspendLayout()
        CType(Me.DataGridViewColSelectPredictor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxARIMASeasonal.SuspendLayout()
        CType(Me.NumericUpDownNotNullSeasonal_period, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNotNullSeasonal_MA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNotNullSeasonal_I, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNotNullSeasonal_AR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxARIMAParam.SuspendLayout()
        CType(Me.NumericUpDownNotNullARIMA_MA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNotNullARIMA_AR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNotNullARIMA_I, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSelectTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxMethod
        '
        Me.GroupBoxMethod.Controls.Add(Me.CheckBoxMA)
        Me.GroupBoxMethod.Controls.Add(Me.CheckBoxARIMA)
        Me.GroupBoxMethod.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxMethod.Name = "GroupBoxMethod"
        Me.GroupBoxMethod.Size = New System.Drawing.Size(178, 52)
        Me.GroupBoxMethod.TabIndex = 0
        Me.GroupBoxMethod.TabStop = False
        Me.GroupBoxMethod.Text = "実行する分析の選択"
        '
        'CheckBoxMA
        '
        Me.CheckBoxMA.AutoSize = True
        Me.CheckBoxMA.Location = New System.Drawing.Point(95, 22)
        Me.CheckBoxMA.Name = "CheckBoxMA"
        Me.CheckBoxMA.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxMA.TabIndex = 1
        Me.CheckBoxMA.Text = "移動平均"
        Me.CheckBoxMA.UseVisualStyleBackColor = True
        '
        'CheckBoxARIMA
        '
        Me.CheckBoxARIMA.AutoSize = True
        Me.CheckBoxARIMA.Location = New System.Drawing.Point(6, 22)
        Me.CheckBoxARIMA.Name = "CheckBoxARIMA"
        Me.CheckBoxARIMA.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxARIMA.TabIndex = 0
        Me.CheckBoxARIMA.Text = "ARIMA"
        Me.CheckBoxARIMA.UseVisualStyleBackColor = True
        '
        'GroupBoxMA
        '
        Me.GroupBoxMA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxMA.Controls.Add(Me.Label1)
        Me.GroupBoxMA.Controls.Add(Me.TextBoxMAInterval)
        Me.GroupBoxMA.Location = New System.Drawing.Point(12, 70)
        Me.GroupBoxMA.Name = "GroupBoxMA"
        Me.GroupBoxMA.Size = New System.Drawing.Size(446, 53)
        Me.GroupBoxMA.TabIndex = 2
        Me.GroupBoxMA.TabStop = False
        Me.GroupBoxMA.Text = "移動平均設定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "移動平均区間"
        '
        'TextBoxMAInterval
        '
        Me.TextBoxMAInterval.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMAInterval.Location = New System.Drawing.Point(89, 18)
        Me.TextBoxMAInterval.Name = "TextBoxMAInterval"
        Me.TextBoxMAInterval.Size = New System.Drawing.Size(351, 19)
        Me.TextBoxMAInterval.TabIndex = 0
        '
        'GroupBoxARIMA
        '
        Me.GroupBoxARIMA.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxARIMA.Controls.Add(Me.GroupBoxARIMARegression)
        Me.GroupBoxARIMA.Controls.Add(Me.GroupBoxARIMASeasonal)
        Me.GroupBoxARIMA.Controls.Add(Me.GroupBoxARIMAParam)
        Me.GroupBoxARIMA.Location = New System.Drawing.Point(12, 129)
        Me.GroupBoxARIMA.Name = "GroupBoxARIMA"
        Me.GroupBoxARIMA.Size = New System.Drawing.Size(448, 280)
        Me.GroupBoxARIMA.TabIndex = 1
        Me.GroupBoxARIMA.TabStop = False
        Me.GroupBoxARIMA.Text = "ARIMA設定"
        '
        'GroupBoxARIMARegression
        '
        Me.GroupBoxARIMARegression.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxARIMARegression.Controls.Add(Me.DataGridViewColSelectPredictor)
        Me.GroupBoxARIMARegression.Location = New System.Drawing.Point(198, 18)
        Me.GroupBoxARIMARegression.Name = "GroupBoxARIMARegression"
        Me.GroupBoxARIMARegression.Size = New System.Drawing.Size(244, 251)
        Me.GroupBoxARIMARegression.TabIndex = 2
        Me.GroupBoxARIMARegression.TabStop = False
        Me.GroupBoxARIMARegression.Text = "回帰成分"
        '
        'DataGridViewColSelectPredictor
        '
        Me.DataGridViewColSelectPredictor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewColSelectPredictor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewColSelectPredictor.Location = New System.Drawing.Point(3, 15)
        Me.DataGridViewColSelectPredictor.Name = "DataGridViewColSelectPredictor"
        Me.DataGridViewColSelectPredictor.RowTemplate.Height = 21
        Me.DataGridViewColSelectPredictor.Size = New System.Drawing.Size(238, 233)
        Me.DataGridViewColSelectPredictor.TabIndex = 2
        '
        'GroupBoxARIMASeasonal
        '
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.NumericUpDownNotNullSeasonal_period)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.Label8)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.Label7)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.NumericUpDownNotNullSeasonal_MA)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.Label6)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.NumericUpDownNotNullSeasonal_I)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.Label5)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.NumericUpDownNotNullSeasonal_AR)
        Me.GroupBoxARIMASeasonal.Controls.Add(Me.CheckBoxSeasonal)
        Me.GroupBoxARIMASeasonal.Location = New System.Drawing.Point(6, 120)
        Me.GroupBoxARIMASeasonal.Name = "GroupBoxARIMASeasonal"
        Me.GroupBoxARIMASeasonal.Size = New System.Drawing.Size(186, 149)
        Me.GroupBoxARIMASeasonal.TabIndex = 1
        Me.GroupBoxARIMASeasonal.TabStop = False
        Me.GroupBoxARIMASeasonal.Text = "季節成分"
        '
        'NumericUpDownNotNullSeasonal_period
        '
        Me.NumericUpDownNotNullSeasonal_period.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullSeasonal_period.AutoChangeIncrement = False
        Me.NumericUpDownNotNullSeasonal_period.Location = New System.Drawing.Point(89, 117)
        Me.NumericUpDownNotNullSeasonal_period.Name = "NumericUpDownNotNullSeasonal_period"
        Me.NumericUpDownNotNullSeasonal_period.PositiveNumber = False
        Me.NumericUpDownNotNullSeasonal_period.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullSeasonal_period.TabIndex = 11
        Me.NumericUpDownNotNullSeasonal_period.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "周期"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 94)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 12)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "移動平均指数"
        '
        'NumericUpDownNotNullSeasonal_MA
        '
        Me.NumericUpDownNotNullSeasonal_MA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullSeasonal_MA.AutoChangeIncrement = False
        Me.NumericUpDownNotNullSeasonal_MA.Location = New System.Drawing.Point(89, 92)
        Me.NumericUpDownNotNullSeasonal_MA.Name = "NumericUpDownNotNullSeasonal_MA"
        Me.NumericUpDownNotNullSeasonal_MA.PositiveNumber = False
        Me.NumericUpDownNotNullSeasonal_MA.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullSeasonal_MA.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 12)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "自己回帰指数"
        '
        'NumericUpDownNotNullSeasonal_I
        '
        Me.NumericUpDownNotNullSeasonal_I.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullSeasonal_I.AutoChangeIncrement = False
        Me.NumericUpDownNotNullSeasonal_I.Location = New System.Drawing.Point(89, 40)
        Me.NumericUpDownNotNullSeasonal_I.Name = "NumericUpDownNotNullSeasonal_I"
        Me.NumericUpDownNotNullSeasonal_I.PositiveNumber = False
        Me.NumericUpDownNotNullSeasonal_I.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullSeasonal_I.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "差分数"
        '
        'NumericUpDownNotNullSeasonal_AR
        '
        Me.NumericUpDownNotNullSeasonal_AR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullSeasonal_AR.AutoChangeIncrement = False
        Me.NumericUpDownNotNullSeasonal_AR.Location = New System.Drawing.Point(89, 65)
        Me.NumericUpDownNotNullSeasonal_AR.Name = "NumericUpDownNotNullSeasonal_AR"
        Me.NumericUpDownNotNullSeasonal_AR.PositiveNumber = False
        Me.NumericUpDownNotNullSeasonal_AR.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullSeasonal_AR.TabIndex = 4
        Me.NumericUpDownNotNullSeasonal_AR.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxSeasonal
        '
        Me.CheckBoxSeasonal.AutoSize = True
        Me.CheckBoxSeasonal.Location = New System.Drawing.Point(6, 18)
        Me.CheckBoxSeasonal.Name = "CheckBoxSeasonal"
        Me.CheckBoxSeasonal.Size = New System.Drawing.Size(103, 16)
        Me.CheckBoxSeasonal.TabIndex = 0
        Me.CheckBoxSeasonal.Text = "季節成分を含む"
        Me.CheckBoxSeasonal.UseVisualStyleBackColor = True
        '
        'GroupBoxARIMAParam
        '
        Me.GroupBoxARIMAParam.Controls.Add(Me.Label4)
        Me.GroupBoxARIMAParam.Controls.Add(Me.Label3)
        Me.GroupBoxARIMAParam.Controls.Add(Me.Label2)
        Me.GroupBoxARIMAParam.Controls.Add(Me.NumericUpDownNotNullARIMA_MA)
        Me.GroupBoxARIMAParam.Controls.Add(Me.NumericUpDownNotNullARIMA_AR)
        Me.GroupBoxARIMAParam.Controls.Add(Me.NumericUpDownNotNullARIMA_I)
        Me.GroupBoxARIMAParam.Location = New System.Drawing.Point(6, 18)
        Me.GroupBoxARIMAParam.Name = "GroupBoxARIMAParam"
        Me.GroupBoxARIMAParam.Size = New System.Drawing.Size(186, 96)
        Me.GroupBoxARIMAParam.TabIndex = 0
        Me.GroupBoxARIMAParam.TabStop = False
        Me.GroupBoxARIMAParam.Text = "ARIMAモデルパラメータ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "移動平均指数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "自己回帰指数"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "差分の階数"
        '
        'NumericUpDownNotNullARIMA_MA
        '
        Me.NumericUpDownNotNullARIMA_MA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullARIMA_MA.AutoChangeIncrement = False
        Me.NumericUpDownNotNullARIMA_MA.Location = New System.Drawing.Point(89, 68)
        Me.NumericUpDownNotNullARIMA_MA.Name = "NumericUpDownNotNullARIMA_MA"
        Me.NumericUpDownNotNullARIMA_MA.PositiveNumber = False
        Me.NumericUpDownNotNullARIMA_MA.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullARIMA_MA.TabIndex = 2
        '
        'NumericUpDownNotNullARIMA_AR
        '
        Me.NumericUpDownNotNullARIMA_AR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullARIMA_AR.AutoChangeIncrement = False
        Me.NumericUpDownNotNullARIMA_AR.Location = New System.Drawing.Point(89, 43)
        Me.NumericUpDownNotNullARIMA_AR.Name = "NumericUpDownNotNullARIMA_AR"
        Me.NumericUpDownNotNullARIMA_AR.PositiveNumber = False
        Me.NumericUpDownNotNullARIMA_AR.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullARIMA_AR.TabIndex = 1
        Me.NumericUpDownNotNullARIMA_AR.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownNotNullARIMA_I
        '
        Me.NumericUpDownNotNullARIMA_I.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownNotNullARIMA_I.AutoChangeIncrement = False
        Me.NumericUpDownNotNullARIMA_I.Location = New System.Drawing.Point(89, 18)
        Me.NumericUpDownNotNullARIMA_I.Name = "NumericUpDownNotNullARIMA_I"
        Me.NumericUpDownNotNullARIMA_I.PositiveNumber = False
        Me.NumericUpDownNotNullARIMA_I.Size = New System.Drawing.Size(86, 19)
        Me.NumericUpDownNotNullARIMA_I.TabIndex = 0
        '
        'ButtonHelp1
        '
        Me.ButtonHelp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp1.Location = New System.Drawing.Point(383, 12)
        Me.ButtonHelp1.Name = "ButtonHelp1"
        Me.ButtonHelp1.Size = New System.Drawing.Size(75, 23)
        Me.ButtonHelp1.TabIndex = 2
        Me.ButtonHelp1.Text = "Help"
        Me.ButtonHelp1.UseVisualStyleBackColor = True
        '
        'ButtonCancel1
        '
        Me.ButtonCancel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel1.Location = New System.Drawing.Point(383, 415)
        Me.ButtonCancel1.Name = "ButtonCancel1"
        Me.ButtonCancel1.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel1.TabIndex = 3
        Me.ButtonCancel1.Text = "Cancel"
        Me.ButtonCancel1.UseVisualStyleBackColor = True
        '
        'ButtonOK1
        '
        Me.ButtonOK1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK1.Location = New System.Drawing.Point(302, 415)
        Me.ButtonOK1.Name = "ButtonOK1"
        Me.ButtonOK1.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK1.TabIndex = 4
        Me.ButtonOK1.Text = "OK"
        Me.ButtonOK1.UseVisualStyleBackColor = True
        '
        'ComboBoxColSelectTarget
        '
        Me.ComboBoxColSelectTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxColSelectTarget.FormattingEnabled = True
        Me.ComboBoxColSelectTarget.Location = New System.Drawing.Point(3, 15)
        Me.ComboBoxColSelectTarget.Name = "ComboBoxColSelectTarget"
        Me.ComboBoxColSelectTarget.Size = New System.Drawing.Size(175, 20)
        Me.ComboBoxColSelectTarget.TabIndex = 5
        '
        'GroupBoxSelectTarget
        '
        Me.GroupBoxSelectTarget.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxSelectTarget.Controls.Add(Me.ComboBoxColSelectTarget)
        Me.GroupBoxSelectTarget.Location = New System.Drawing.Point(196, 12)
        Me.GroupBoxSelectTarget.Name = "GroupBoxSelectTarget"
        Me.GroupBoxSelectTarget.Size = New System.Drawing.Size(181, 52)
        Me.GroupBoxSelectTarget.TabIndex = 6
        Me.GroupBoxSelectTarget.TabStop = False
        Me.GroupBoxSelectTarget.Text = "分析対象列"
        '
        'frmTimeSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 450)
        Me.Controls.Add(Me.GroupBoxMA)
        Me.Controls.Add(Me.GroupBoxSelectTarget)
        Me.Controls.Add(Me.ButtonOK1)
        Me.Controls.Add(Me.ButtonCancel1)
        Me.Controls.Add(Me.ButtonHelp1)
        Me.Controls.Add(Me.GroupBoxARIMA)
        Me.Controls.Add(Me.GroupBoxMethod)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTimeSeries"
        Me.Text = "時系列分析R"
        Me.GroupBoxMethod.ResumeLayout(False)
        Me.GroupBoxMethod.PerformLayout()
        Me.GroupBoxMA.ResumeLayout(False)
        Me.GroupBoxMA.PerformLayout()
        Me.GroupBoxARIMA.ResumeLayout(False)
        Me.GroupBoxARIMARegression.ResumeLayout(False)
        CType(Me.DataGridViewColSelectPredictor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxARIMASeasonal.ResumeLayout(False)
        Me.GroupBoxARIMASeasonal.PerformLayout()
        CType(Me.NumericUpDownNotNullSeasonal_period, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNotNullSeasonal_MA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNotNullSeasonal_I, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNotNullSeasonal_AR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxARIMAParam.ResumeLayout(False)
        Me.GroupBoxARIMAParam.PerformLayout()
        CType(Me.NumericUpDownNotNullARIMA_MA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNotNullARIMA_AR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNotNullARIMA_I, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSelectTarget.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxMethod As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxMA As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMAInterval As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxMA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxARIMA As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxARIMA As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxARIMAParam As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownNotNullARIMA_I As IconBase2.NumericUpDownNotNull
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownNotNullARIMA_MA As IconBase2.NumericUpDownNotNull
    Friend WithEvents NumericUpDownNotNullARIMA_AR As IconBase2.NumericUpDownNotNull
    Friend WithEvents ButtonHelp1 As IconBase2.ButtonHelp
    Friend WithEvents ButtonCancel1 As IconBase2.ButtonCancel
    Friend WithEvents ButtonOK1 As IconBase2.ButtonOK
    Friend WithEvents ComboBoxColSelectTarget As IconBase2.ComboBoxColSelect
    Friend WithEvents GroupBoxSelectTarget As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxARIMASeasonal As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownNotNullSeasonal_period As IconBase2.NumericUpDownNotNull
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownNotNullSeasonal_MA As IconBase2.NumericUpDownNotNull
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownNotNullSeasonal_I As IconBase2.NumericUpDownNotNull
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownNotNullSeasonal_AR As IconBase2.NumericUpDownNotNull
    Friend WithEvents CheckBoxSeasonal As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxARIMARegression As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewColSelectPredictor As IconBase2.DataGridViewColSelect
End Class
