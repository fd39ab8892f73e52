' Modal dialog whose OK and Cancel buttons close it and hand the caller a matching DialogResult. A
' private routine fills ten labels with fixed purchase and contact text.
Imports System.Data.SqlClient


Public Class goumai

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The caller sees Cancel here, the same result as closing the dialog without choosing.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub goumai_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Assigns fixed text to Label1 through Label10, one line each, in reading order.
    ''' </summary>
    Private Sub gmtxt()
        Label1.Text = "感谢您选择乐康中医！您仅需支付人民币828元，就可："
        Label2.Text = "1.获得对乐康中医管理软件8.1版的永久使用权！"
        Label3.Text = "2.节省门诊书写病历开处方找病例的时间约50%。"
        Label4.Text = "3.更为重要的是您宝贵的病例资料永久的属于您个人。"
        Label5.Text = "4.我们相信——您用的越久，越能感受到乐康中医的操作至简、功能至深。"
        Label6.Text = "您只需拨打13800000000，或qq联系10000001  即可购买证书。"
        Label7.Text = "真诚感谢您给予我们的极大支持，乐康团队必将用更大的热情和强有力的行动，"
        Label8.Text = "回馈您、回馈社会、回馈每一位热爱生命的人！"
        Label9.Text = "为了方便及时升级您购买的产品，恳请留下QQ、邮箱等联系方式！"
        Label10.Text = "乐康团队真诚期盼您的批评与指正！"

    End Sub
End Class
