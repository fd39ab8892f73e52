''' <summary>
''' Shows a fading splash screen and then opens Frmlogin. Every 100 ms the timer moves a label down
''' and zigzags it sideways while lowering the form's opacity. After tick 30 the timer speeds up to
''' 30 ms. At tick 100 the opacity reaches 0, and the form hides and stops the timer.
''' </summary>
Public Class Frmhuanyin

    Dim labsys As New Label
    Private Sub Frmhuanyin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DoubleBuffered = True
        Me.BackgroundImage = System.Drawing.Image.FromFile(Application.StartupPath + "/hy02.png")

        '在窗体上生成一个标签label，保存在变量labsys中,而不是保存在哪个label1（我们的需求是label不能出现窗体上）
        '控制label1的各种属性
        Me.Controls.Add(labsys)
        With labsys
            .Bounds = New Rectangle(160, 0, 260, 26)     '设置label的显示区域。X,Y,宽度，高度
            .BackColor = Color.Transparent           '设置label控件的背景色为透明
            .Text = "www.herbclinic.example"
            .Font = New Font("Arial", 18, FontStyle.Bold)  '设置label1控件中要显示的文字的字体，风格。
            .ForeColor = Color.White
        End With
        '控制timer1，让它处于可以工作的状态
        Timer1.Enabled = True
        Timer1.Interval = 100
    End Sub
    Dim f As Integer
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        f = f + 1   '每次f加1
        labsys.Top = 5 * f '自动下降
        ' For example, at f = 13, 13\10 Mod 2 = 1, so Left = 120 + (10-3)×18 = 246; the label
        ' sweeps between 120 and 282.
        Select Case (f \ 10 Mod 2)  '每10个来回一次.\为整除符号
            Case 0
                labsys.Left = 120 + (f Mod 10) * 18
            Case 1
                labsys.Left = 120 + (10 - f Mod 10) * 18
        End Select
        If f > 30 Then
            sender.Interval = 30
        End If
        Me.Opacity = 1 - f / 100   '生成淡出效果
        ' Opacity is 1 - f/100, so this is true once f reaches 100.
        If Me.Opacity = 0 Then
            Dim denglu As New Frmlogin
            denglu.Show()
            Timer1.Stop()
            Me.Hide()
        End If
    End Sub

End Class
