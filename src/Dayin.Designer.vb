<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dayin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dayin))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PrescriptionCanvas = New System.Windows.Forms.PictureBox
        Me.Btnprint = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.PrescriptionCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.PrescriptionCanvas)
        Me.Panel1.Location = New System.Drawing.Point(109, 78)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(570, 377)
        Me.Panel1.TabIndex = 0
        '
        'PrescriptionCanvas
        '
        Me.PrescriptionCanvas.Location = New System.Drawing.Point(20, 20)
        Me.PrescriptionCanvas.Name = "PrescriptionCanvas"
        Me.PrescriptionCanvas.Size = New System.Drawing.Size(523, 354)
        Me.PrescriptionCanvas.TabIndex = 0
        Me.PrescriptionCanvas.TabStop = False
        '
        'Btnprint
        '
        Me.Btnprint.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btnprint.Location = New System.Drawing.Point(109, 12)
        Me.Btnprint.Name = "Btnprint"
        Me.Btnprint.Size = New System.Drawing.Size(104, 28)
        Me.Btnprint.TabIndex = 1
        Me.Btnprint.Text = "打印"
        Me.Btnprint.UseVisualStyleBackColor = True
        '
        'Dayin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 467)
        Me.Controls.Add(Me.Btnprint)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Dayin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "打印"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PrescriptionCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PrescriptionCanvas As System.Windows.Forms.PictureBox
    Friend WithEvents Btnprint As System.Windows.Forms.Button
End Class
