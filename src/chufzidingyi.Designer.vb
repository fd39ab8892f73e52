<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class chufzidingyi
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.AutoCopyPrescriptionCheck = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.JumpToDosageRadio = New System.Windows.Forms.RadioButton()
        Me.JumpToNextDrugRadio = New System.Windows.Forms.RadioButton()
        Me.PanelFollowsInputCheck = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(514, 444)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "确定"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "取消"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(0, 20)
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(12, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 380)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.Controls.Add(Me.PanelFollowsInputCheck)
        Me.Panel2.Controls.Add(Me.AutoCopyPrescriptionCheck)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.JumpToDosageRadio)
        Me.Panel2.Controls.Add(Me.JumpToNextDrugRadio)
        Me.Panel2.Location = New System.Drawing.Point(23, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(586, 389)
        Me.Panel2.TabIndex = 0
        '
        'AutoCopyPrescriptionCheck
        '
        Me.AutoCopyPrescriptionCheck.AutoSize = True
        Me.AutoCopyPrescriptionCheck.Location = New System.Drawing.Point(52, 65)
        Me.AutoCopyPrescriptionCheck.Name = "AutoCopyPrescriptionCheck"
        Me.AutoCopyPrescriptionCheck.Size = New System.Drawing.Size(216, 16)
        Me.AutoCopyPrescriptionCheck.TabIndex = 3
        Me.AutoCopyPrescriptionCheck.Text = "自动复制上次处方到当前新添加处方"
        Me.AutoCopyPrescriptionCheck.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(50, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "光标跳转："
        '
        'JumpToDosageRadio
        '
        Me.JumpToDosageRadio.AutoSize = True
        Me.JumpToDosageRadio.Location = New System.Drawing.Point(321, 24)
        Me.JumpToDosageRadio.Name = "JumpToDosageRadio"
        Me.JumpToDosageRadio.Size = New System.Drawing.Size(143, 16)
        Me.JumpToDosageRadio.TabIndex = 1
        Me.JumpToDosageRadio.Text = "跳转到当前药物的剂量"
        Me.JumpToDosageRadio.UseVisualStyleBackColor = True
        '
        'JumpToNextDrugRadio
        '
        Me.JumpToNextDrugRadio.AutoSize = True
        Me.JumpToNextDrugRadio.Checked = True
        Me.JumpToNextDrugRadio.Location = New System.Drawing.Point(135, 24)
        Me.JumpToNextDrugRadio.Name = "JumpToNextDrugRadio"
        Me.JumpToNextDrugRadio.Size = New System.Drawing.Size(143, 16)
        Me.JumpToNextDrugRadio.TabIndex = 0
        Me.JumpToNextDrugRadio.TabStop = True
        Me.JumpToNextDrugRadio.Text = "跳转到下一药物输入框"
        Me.JumpToNextDrugRadio.UseVisualStyleBackColor = True
        '
        'PanelFollowsInputCheck
        '
        Me.PanelFollowsInputCheck.AutoSize = True
        Me.PanelFollowsInputCheck.Location = New System.Drawing.Point(52, 106)
        Me.PanelFollowsInputCheck.Name = "PanelFollowsInputCheck"
        Me.PanelFollowsInputCheck.Size = New System.Drawing.Size(192, 16)
        Me.PanelFollowsInputCheck.TabIndex = 4
        Me.PanelFollowsInputCheck.Text = "智能组方调用面板随输入框移动"
        Me.PanelFollowsInputCheck.UseVisualStyleBackColor = True
        '
        'chufzidingyi
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(672, 482)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "chufzidingyi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "自定义"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents JumpToDosageRadio As System.Windows.Forms.RadioButton
    Friend WithEvents JumpToNextDrugRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AutoCopyPrescriptionCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PanelFollowsInputCheck As System.Windows.Forms.CheckBox

End Class
