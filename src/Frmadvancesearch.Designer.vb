<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmadvancesearch
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmadvancesearch))
        Me.DTP1 = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btnclean = New System.Windows.Forms.Button()
        Me.Btnchaxun = New System.Windows.Forms.Button()
        Me.NUD1 = New System.Windows.Forms.NumericUpDown()
        Me.RB2 = New System.Windows.Forms.RadioButton()
        Me.RB1 = New System.Windows.Forms.RadioButton()
        Me.Txtzhiye = New System.Windows.Forms.TextBox()
        Me.Txtyouxiang = New System.Windows.Forms.TextBox()
        Me.Txtzhuzhi = New System.Windows.Forms.TextBox()
        Me.Txtbinglilx = New System.Windows.Forms.TextBox()
        Me.Txtxingming = New System.Windows.Forms.TextBox()
        Me.C11 = New System.Windows.Forms.CheckBox()
        Me.C10 = New System.Windows.Forms.CheckBox()
        Me.C9 = New System.Windows.Forms.CheckBox()
        Me.C8 = New System.Windows.Forms.CheckBox()
        Me.C3 = New System.Windows.Forms.CheckBox()
        Me.Txtshouji = New System.Windows.Forms.TextBox()
        Me.Txtzuoji = New System.Windows.Forms.TextBox()
        Me.Txtbingli = New System.Windows.Forms.TextBox()
        Me.C7 = New System.Windows.Forms.CheckBox()
        Me.C5 = New System.Windows.Forms.CheckBox()
        Me.C6 = New System.Windows.Forms.CheckBox()
        Me.C4 = New System.Windows.Forms.CheckBox()
        Me.C2 = New System.Windows.Forms.CheckBox()
        Me.C1 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DTP2 = New System.Windows.Forms.DateTimePicker()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NUD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DTP1
        '
        Me.DTP1.CalendarFont = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DTP1.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DTP1.Location = New System.Drawing.Point(172, 85)
        Me.DTP1.Name = "DTP1"
        Me.DTP1.Size = New System.Drawing.Size(182, 29)
        Me.DTP1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btnclean)
        Me.GroupBox1.Controls.Add(Me.Btnchaxun)
        Me.GroupBox1.Controls.Add(Me.NUD1)
        Me.GroupBox1.Controls.Add(Me.RB2)
        Me.GroupBox1.Controls.Add(Me.RB1)
        Me.GroupBox1.Controls.Add(Me.Txtzhiye)
        Me.GroupBox1.Controls.Add(Me.Txtyouxiang)
        Me.GroupBox1.Controls.Add(Me.Txtzhuzhi)
        Me.GroupBox1.Controls.Add(Me.Txtbinglilx)
        Me.GroupBox1.Controls.Add(Me.Txtxingming)
        Me.GroupBox1.Controls.Add(Me.C11)
        Me.GroupBox1.Controls.Add(Me.C10)
        Me.GroupBox1.Controls.Add(Me.C9)
        Me.GroupBox1.Controls.Add(Me.C8)
        Me.GroupBox1.Controls.Add(Me.C3)
        Me.GroupBox1.Controls.Add(Me.Txtshouji)
        Me.GroupBox1.Controls.Add(Me.Txtzuoji)
        Me.GroupBox1.Controls.Add(Me.Txtbingli)
        Me.GroupBox1.Controls.Add(Me.C7)
        Me.GroupBox1.Controls.Add(Me.C5)
        Me.GroupBox1.Controls.Add(Me.C6)
        Me.GroupBox1.Controls.Add(Me.C4)
        Me.GroupBox1.Controls.Add(Me.C2)
        Me.GroupBox1.Controls.Add(Me.C1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DTP2)
        Me.GroupBox1.Controls.Add(Me.DTP1)
        Me.GroupBox1.Location = New System.Drawing.Point(287, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(640, 530)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "高级查询"
        '
        'Btnclean
        '
        Me.Btnclean.Location = New System.Drawing.Point(330, 20)
        Me.Btnclean.Name = "Btnclean"
        Me.Btnclean.Size = New System.Drawing.Size(75, 23)
        Me.Btnclean.TabIndex = 7
        Me.Btnclean.Text = "清空"
        Me.Btnclean.UseVisualStyleBackColor = True
        '
        'Btnchaxun
        '
        Me.Btnchaxun.Location = New System.Drawing.Point(231, 20)
        Me.Btnchaxun.Name = "Btnchaxun"
        Me.Btnchaxun.Size = New System.Drawing.Size(75, 23)
        Me.Btnchaxun.TabIndex = 7
        Me.Btnchaxun.Text = "查询"
        Me.Btnchaxun.UseVisualStyleBackColor = True
        '
        'NUD1
        '
        Me.NUD1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NUD1.Location = New System.Drawing.Point(412, 189)
        Me.NUD1.Name = "NUD1"
        Me.NUD1.Size = New System.Drawing.Size(120, 29)
        Me.NUD1.TabIndex = 6
        '
        'RB2
        '
        Me.RB2.AutoSize = True
        Me.RB2.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RB2.Location = New System.Drawing.Point(182, 193)
        Me.RB2.Name = "RB2"
        Me.RB2.Size = New System.Drawing.Size(47, 23)
        Me.RB2.TabIndex = 5
        Me.RB2.TabStop = True
        Me.RB2.Text = "女"
        Me.RB2.UseVisualStyleBackColor = True
        '
        'RB1
        '
        Me.RB1.AutoSize = True
        Me.RB1.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RB1.Location = New System.Drawing.Point(127, 193)
        Me.RB1.Name = "RB1"
        Me.RB1.Size = New System.Drawing.Size(47, 23)
        Me.RB1.TabIndex = 5
        Me.RB1.TabStop = True
        Me.RB1.Text = "男"
        Me.RB1.UseVisualStyleBackColor = True
        '
        'Txtzhiye
        '
        Me.Txtzhiye.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtzhiye.Location = New System.Drawing.Point(122, 473)
        Me.Txtzhiye.Name = "Txtzhiye"
        Me.Txtzhiye.Size = New System.Drawing.Size(466, 29)
        Me.Txtzhiye.TabIndex = 4
        '
        'Txtyouxiang
        '
        Me.Txtyouxiang.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtyouxiang.Location = New System.Drawing.Point(122, 415)
        Me.Txtyouxiang.Name = "Txtyouxiang"
        Me.Txtyouxiang.Size = New System.Drawing.Size(466, 29)
        Me.Txtyouxiang.TabIndex = 4
        '
        'Txtzhuzhi
        '
        Me.Txtzhuzhi.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtzhuzhi.Location = New System.Drawing.Point(122, 360)
        Me.Txtzhuzhi.Name = "Txtzhuzhi"
        Me.Txtzhuzhi.Size = New System.Drawing.Size(466, 29)
        Me.Txtzhuzhi.TabIndex = 4
        '
        'Txtbinglilx
        '
        Me.Txtbinglilx.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtbinglilx.Location = New System.Drawing.Point(147, 306)
        Me.Txtbinglilx.Name = "Txtbinglilx"
        Me.Txtbinglilx.Size = New System.Drawing.Size(441, 29)
        Me.Txtbinglilx.TabIndex = 4
        '
        'Txtxingming
        '
        Me.Txtxingming.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtxingming.Location = New System.Drawing.Point(412, 140)
        Me.Txtxingming.Name = "Txtxingming"
        Me.Txtxingming.Size = New System.Drawing.Size(181, 29)
        Me.Txtxingming.TabIndex = 4
        '
        'C11
        '
        Me.C11.AutoSize = True
        Me.C11.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C11.ForeColor = System.Drawing.Color.DarkBlue
        Me.C11.Location = New System.Drawing.Point(39, 476)
        Me.C11.Name = "C11"
        Me.C11.Size = New System.Drawing.Size(68, 23)
        Me.C11.TabIndex = 3
        Me.C11.Text = "职业"
        Me.C11.UseVisualStyleBackColor = True
        '
        'C10
        '
        Me.C10.AutoSize = True
        Me.C10.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C10.ForeColor = System.Drawing.Color.DarkBlue
        Me.C10.Location = New System.Drawing.Point(39, 418)
        Me.C10.Name = "C10"
        Me.C10.Size = New System.Drawing.Size(68, 23)
        Me.C10.TabIndex = 3
        Me.C10.Text = "邮箱"
        Me.C10.UseVisualStyleBackColor = True
        '
        'C9
        '
        Me.C9.AutoSize = True
        Me.C9.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C9.ForeColor = System.Drawing.Color.DarkBlue
        Me.C9.Location = New System.Drawing.Point(39, 363)
        Me.C9.Name = "C9"
        Me.C9.Size = New System.Drawing.Size(68, 23)
        Me.C9.TabIndex = 3
        Me.C9.Text = "住址"
        Me.C9.UseVisualStyleBackColor = True
        '
        'C8
        '
        Me.C8.AutoSize = True
        Me.C8.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C8.ForeColor = System.Drawing.Color.DarkBlue
        Me.C8.Location = New System.Drawing.Point(39, 309)
        Me.C8.Name = "C8"
        Me.C8.Size = New System.Drawing.Size(108, 23)
        Me.C8.TabIndex = 3
        Me.C8.Text = "病例类型"
        Me.C8.UseVisualStyleBackColor = True
        '
        'C3
        '
        Me.C3.AutoSize = True
        Me.C3.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C3.ForeColor = System.Drawing.Color.DarkBlue
        Me.C3.Location = New System.Drawing.Point(329, 143)
        Me.C3.Name = "C3"
        Me.C3.Size = New System.Drawing.Size(68, 23)
        Me.C3.TabIndex = 3
        Me.C3.Text = "姓名"
        Me.C3.UseVisualStyleBackColor = True
        '
        'Txtshouji
        '
        Me.Txtshouji.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtshouji.Location = New System.Drawing.Point(415, 247)
        Me.Txtshouji.MaxLength = 11
        Me.Txtshouji.Name = "Txtshouji"
        Me.Txtshouji.Size = New System.Drawing.Size(173, 29)
        Me.Txtshouji.TabIndex = 4
        '
        'Txtzuoji
        '
        Me.Txtzuoji.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtzuoji.Location = New System.Drawing.Point(129, 246)
        Me.Txtzuoji.Name = "Txtzuoji"
        Me.Txtzuoji.Size = New System.Drawing.Size(137, 29)
        Me.Txtzuoji.TabIndex = 4
        '
        'Txtbingli
        '
        Me.Txtbingli.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtbingli.Location = New System.Drawing.Point(129, 137)
        Me.Txtbingli.Name = "Txtbingli"
        Me.Txtbingli.Size = New System.Drawing.Size(137, 29)
        Me.Txtbingli.TabIndex = 4
        '
        'C7
        '
        Me.C7.AutoSize = True
        Me.C7.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C7.ForeColor = System.Drawing.Color.DarkBlue
        Me.C7.Location = New System.Drawing.Point(330, 250)
        Me.C7.Name = "C7"
        Me.C7.Size = New System.Drawing.Size(88, 23)
        Me.C7.TabIndex = 3
        Me.C7.Text = "手机号"
        Me.C7.UseVisualStyleBackColor = True
        '
        'C5
        '
        Me.C5.AutoSize = True
        Me.C5.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C5.ForeColor = System.Drawing.Color.DarkBlue
        Me.C5.Location = New System.Drawing.Point(329, 194)
        Me.C5.Name = "C5"
        Me.C5.Size = New System.Drawing.Size(68, 23)
        Me.C5.TabIndex = 3
        Me.C5.Text = "年龄"
        Me.C5.UseVisualStyleBackColor = True
        '
        'C6
        '
        Me.C6.AutoSize = True
        Me.C6.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C6.ForeColor = System.Drawing.Color.DarkBlue
        Me.C6.Location = New System.Drawing.Point(39, 249)
        Me.C6.Name = "C6"
        Me.C6.Size = New System.Drawing.Size(88, 23)
        Me.C6.TabIndex = 3
        Me.C6.Text = "座机号"
        Me.C6.UseVisualStyleBackColor = True
        '
        'C4
        '
        Me.C4.AutoSize = True
        Me.C4.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C4.ForeColor = System.Drawing.Color.DarkBlue
        Me.C4.Location = New System.Drawing.Point(39, 193)
        Me.C4.Name = "C4"
        Me.C4.Size = New System.Drawing.Size(68, 23)
        Me.C4.TabIndex = 3
        Me.C4.Text = "性别"
        Me.C4.UseVisualStyleBackColor = True
        '
        'C2
        '
        Me.C2.AutoSize = True
        Me.C2.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C2.ForeColor = System.Drawing.Color.DarkBlue
        Me.C2.Location = New System.Drawing.Point(39, 140)
        Me.C2.Name = "C2"
        Me.C2.Size = New System.Drawing.Size(88, 23)
        Me.C2.TabIndex = 3
        Me.C2.Text = "病历号"
        Me.C2.UseVisualStyleBackColor = True
        '
        'C1
        '
        Me.C1.AutoSize = True
        Me.C1.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.C1.ForeColor = System.Drawing.Color.DarkBlue
        Me.C1.Location = New System.Drawing.Point(39, 89)
        Me.C1.Name = "C1"
        Me.C1.Size = New System.Drawing.Size(108, 23)
        Me.C1.TabIndex = 3
        Me.C1.Text = "门诊日期"
        Me.C1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(538, 147)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 19)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "岁"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(368, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "到"
        '
        'DTP2
        '
        Me.DTP2.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.DTP2.Location = New System.Drawing.Point(412, 85)
        Me.DTP2.Name = "DTP2"
        Me.DTP2.Size = New System.Drawing.Size(181, 29)
        Me.DTP2.TabIndex = 1
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 19
        Me.ListBox1.Location = New System.Drawing.Point(17, 20)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(234, 498)
        Me.ListBox1.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(269, 530)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "查询结果"
        '
        'Frmadvancesearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(939, 554)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Frmadvancesearch"
        Me.Opacity = 0.88R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "高级搜索"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NUD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DTP1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DTP2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C1 As System.Windows.Forms.CheckBox
    Friend WithEvents Txtbingli As System.Windows.Forms.TextBox
    Friend WithEvents C2 As System.Windows.Forms.CheckBox
    Friend WithEvents Txtxingming As System.Windows.Forms.TextBox
    Friend WithEvents C3 As System.Windows.Forms.CheckBox
    Friend WithEvents RB2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB1 As System.Windows.Forms.RadioButton
    Friend WithEvents C4 As System.Windows.Forms.CheckBox
    Friend WithEvents C5 As System.Windows.Forms.CheckBox
    Friend WithEvents NUD1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Txtshouji As System.Windows.Forms.TextBox
    Friend WithEvents Txtzuoji As System.Windows.Forms.TextBox
    Friend WithEvents C7 As System.Windows.Forms.CheckBox
    Friend WithEvents C6 As System.Windows.Forms.CheckBox
    Friend WithEvents Txtzhiye As System.Windows.Forms.TextBox
    Friend WithEvents Txtyouxiang As System.Windows.Forms.TextBox
    Friend WithEvents Txtzhuzhi As System.Windows.Forms.TextBox
    Friend WithEvents Txtbinglilx As System.Windows.Forms.TextBox
    Friend WithEvents C11 As System.Windows.Forms.CheckBox
    Friend WithEvents C10 As System.Windows.Forms.CheckBox
    Friend WithEvents C9 As System.Windows.Forms.CheckBox
    Friend WithEvents C8 As System.Windows.Forms.CheckBox
    Friend WithEvents Btnclean As System.Windows.Forms.Button
    Friend WithEvents Btnchaxun As System.Windows.Forms.Button
End Class
