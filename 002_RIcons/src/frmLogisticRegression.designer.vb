<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogisticRegression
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogisticRegression))
        Me.ButtonHelp1 = New IconBase2.ButtonHelp
        Me.ButtonCancel1 = New IconBase2.ButtonCancel
        Me.ButtonOK1 = New IconBase2.ButtonOK
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBoxConstant = New System.Windows.Forms.CheckBox
        Me.ComboBoxWeight = New IconBase2.ComboBoxColSelect
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBoxMethod = New System.Windows.Forms.GroupBox
        Me.RadioButtonForward = New System.Windows.Forms.RadioButton
        Me.RadioButtonBackward = New System.Windows.Forms.RadioButton
        Me.RadioButtonSW = New System.Windows.Forms.RadioButton
        Me.RadioButtonUser = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxResponse = New IconBase2.ComboBoxColSelect
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.DataGridViewpredictor = New RIcons.DataGridViewColSelectForRegression
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxMethod.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridViewpredictor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonHelp1
        '
        Me.ButtonHelp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp1.Location = New System.Drawing.Point(321, 12)
        Me.ButtonHelp1.Name = "ButtonHelp1"
        Me.ButtonHelp1.Size = New System.Drawing.Size(75, 23)
        Me.ButtonHelp1.TabIndex = 20
        Me.ButtonHelp1.Text = "HELP"
        Me.ButtonHelp1.UseVisualStyleBackColor = True
        '
        'ButtonCancel1
        '
        Me.ButtonCancel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel1.Location = New System.Drawing.Point(321, 352)
        Me.ButtonCancel1.Name = "ButtonCancel1"
        Me.ButtonCancel1.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel1.TabIndex = 19
        Me.ButtonCancel1.Text = "Cancel"
        Me.ButtonCancel1.UseVisualStyleBackColor = True
        '
        'ButtonOK1
        '
        Me.ButtonOK1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK1.Location = New System.Drawing.Point(240, 352)
        Me.ButtonOK1.Name = "ButtonOK1"
        Me.ButtonOK1.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK1.TabIndex = 18
        Me.ButtonOK1.Text = "OK"
        Me.ButtonOK1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxConstant)
        Me.GroupBox3.Controls.Add(Me.ComboBoxWeight)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 159)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(140, 80)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "オプション"
        '
        'CheckBoxConstant
        '
        Me.CheckBoxConstant.AutoSize = True
        Me.CheckBoxConstant.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxConstant.Name = "CheckBoxConstant"
        Me.CheckBoxConstant.Size = New System.Drawing.Size(120, 16)
        Me.CheckBoxConstant.TabIndex = 7
        Me.CheckBoxConstant.Text = "定数項を含むモデル"
        Me.CheckBoxConstant.UseVisualStyleBackColor = True
        '
        'ComboBoxWeight
        '
        Me.ComboBoxWeight.FormattingEnabled = True
        Me.ComboBoxWeight.Location = New System.Drawing.Point(6, 30)
        Me.ComboBoxWeight.Name = "ComboBoxWeight"
        Me.ComboBoxWeight.Size = New System.Drawing.Size(128, 20)
        Me.ComboBoxWeight.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "重み付け"
        '
        'GroupBoxMethod
        '
        Me.GroupBoxMethod.Controls.Add(Me.RadioButtonForward)
        Me.GroupBoxMethod.Controls.Add(Me.RadioButtonBackward)
        Me.GroupBoxMethod.Controls.Add(Me.RadioButtonSW)
        Me.GroupBoxMethod.Controls.Add(Me.RadioButtonUser)
        Me.GroupBoxMethod.Location = New System.Drawing.Point(12, 42)
        Me.GroupBoxMethod.Name = "GroupBoxMethod"
        Me.GroupBoxMethod.Size = New System.Drawing.Size(143, 111)
        Me.GroupBoxMethod.TabIndex = 16
        Me.GroupBoxMethod.TabStop = False
        Me.GroupBoxMethod.Text = "変数選択法"
        '
        'RadioButtonForward
        '
        Me.RadioButtonForward.AutoSize = True
        Me.RadioButtonForward.Location = New System.Drawing.Point(6, 84)
        Me.RadioButtonForward.Name = "RadioButtonForward"
        Me.RadioButtonForward.Size = New System.Drawing.Size(83, 16)
        Me.RadioButtonForward.TabIndex = 3
        Me.RadioButtonForward.TabStop = True
        Me.RadioButtonForward.Text = "変数増加法"
        Me.RadioButtonForward.UseVisualStyleBackColor = True
        '
        'RadioButtonBackward
        '
        Me.RadioButtonBackward.AutoSize = True
        Me.RadioButtonBackward.Location = New System.Drawing.Point(6, 62)
        Me.RadioButtonBackward.Name = "RadioButtonBackward"
        Me.RadioButtonBackward.Size = New System.Drawing.Size(83, 16)
        Me.RadioButtonBackward.TabIndex = 2
        Me.RadioButtonBackward.TabStop = True
        Me.RadioButtonBackward.Text = "変数減少法"
        Me.RadioButtonBackward.UseVisualStyleBackColor = True
        '
        'RadioButtonSW
        '
        Me.RadioButtonSW.AutoSize = True
        Me.RadioButtonSW.Location = New System.Drawing.Point(6, 40)
        Me.RadioButtonSW.Name = "RadioButtonSW"
        Me.RadioButtonSW.Size = New System.Drawing.Size(97, 16)
        Me.RadioButtonSW.TabIndex = 1
        Me.RadioButtonSW.TabStop = True
        Me.RadioButtonSW.Text = "ステップワイズ法"
        Me.RadioButtonSW.UseVisualStyleBackColor = True
        '
        'RadioButtonUser
        '
        Me.RadioButtonUser.AutoSize = True
        Me.RadioButtonUser.Location = New System.Drawing.Point(6, 18)
        Me.RadioButtonUser.Name = "RadioButtonUser"
        Me.RadioButtonUser.Size = New System.Drawing.Size(77, 16)
        Me.RadioButtonUser.TabIndex = 0
        Me.RadioButtonUser.TabStop = True
        Me.RadioButtonUser.Text = "ユーザ指定"
        Me.RadioButtonUser.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.ComboBoxResponse)
        Me.Panel2.Location = New System.Drawing.Point(161, 42)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(235, 39)
        Me.Panel2.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "目的変数"
        '
        'ComboBoxResponse
        '
        Me.ComboBoxResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxResponse.FormattingEnabled = True
        Me.ComboBoxResponse.Location = New System.Drawing.Point(62, 10)
        Me.ComboBoxResponse.Name = "ComboBoxResponse"
        Me.ComboBoxResponse.Size = New System.Drawing.Size(167, 20)
        Me.ComboBoxResponse.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.DataGridViewpredictor)
        Me.GroupBox2.Location = New System.Drawing.Point(161, 87)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(235, 259)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "説明変数"
        '
        'DataGridViewpredictor
        '
        Me.DataGridViewpredictor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewpredictor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewpredictor.Location = New System.Drawing.Point(3, 15)
        Me.DataGridViewpredictor.Name = "DataGridViewpredictor"
        Me.DataGridViewpredictor.RowTemplate.Height = 21
        Me.DataGridViewpredictor.Size = New System.Drawing.Size(229, 241)
        Me.DataGridViewpredictor.TabIndex = 0
        '
        'frmLogisticRegression
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(408, 387)
        Me.Controls.Add(Me.ButtonHelp1)
        Me.Controls.Add(Me.ButtonCancel1)
        Me.Controls.Add(Me.ButtonOK1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxMethod)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(424, 425)
        Me.Name = "frmLogisticRegression"
        Me.Text = "多項ロジスティック回帰R"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxMethod.ResumeLayout(False)
        Me.GroupBoxMethod.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridViewpredictor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonHelp1 As IconBase2.ButtonHelp
    Friend WithEvents ButtonCancel1 As IconBase2.ButtonCancel
    Friend WithEvents ButtonOK1 As IconBase2.ButtonOK
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxConstant As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxWeight As IconBase2.ComboBoxColSelect
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxMethod As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonForward As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonBackward As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSW As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUser As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxResponse As IconBase2.ComboBoxColSelect
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewpredictor As RIcons.DataGridViewColSelectForRegression
End Class
