' Builds a daily chart of recorded prescriptions from the 处方 table. On load it appends the record
' count from myDataview_jbxx to Label1, then queries the last 21 days of prescriptions one day at
' a time. Each prescription is projected forward to a date from its dose count and 服法 value, and
' hits falling on today through today+7 are counted. The counts and day-of-month labels land in
' gaodu and tjriqi, which OutpatientChart_Paint reads to draw 16 bars; it depends on
' yujibinglitongji having filled them first.
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Public Class Frmbingli
    ''' <summary>
    ''' Slots 0 to 20 hold prescription counts for today minus that many days; 21 to 27 hold
    ''' projections for today+1 to today+7; 28 holds the projection for today.
    ''' </summary>
    Dim yumenz(30) As Integer
    ''' <summary>
    ''' Slots 0 to 7 hold the day of month for today+0 to today+7, and slots 11 to 17 hold today-1
    ''' to today-7.
    ''' </summary>
    Dim cdd(18) As String
    ''' <summary>
    ''' Bar values: slots 0 to 7 run from 7 days ago to today, slot 8 is today's projection, and
    ''' slots 9 to 15 are projections for the next seven days.
    ''' </summary>
    Dim gaodu(15) As Integer
    ''' <summary>
    ''' Bar date labels, indexed the same way as gaodu.
    ''' </summary>
    Dim tjriqi(15) As String
    Private Sub Frmbingli_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call binglitongji()
    End Sub

    Private Sub Frmbingli_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        '定义一个矩形区域
        Dim tempRect As New RectangleF(0, 0, sender.Width, sender.Height)
        '定义三个渐变色
        '淡蓝     &HFFEEF6FF
        '白色     &HFFFFFFFF
        '淡军蓝    &HFFC0DFFC
        '获取或设置一个颜色块，表示了渐变颜色的数量，并确定颜色在渐变梯度中的位置
        Dim gradientBlend As New Drawing2D.ColorBlend(3)
        gradientBlend.Colors = _
        New Color() {Color.FromArgb(&HFFEEF6FF), Color.FromArgb(&HFFFFFFFF), Color.FromArgb(&HFFC0DFFC)}
        gradientBlend.Positions = New Single() {0.0F, 0.5F, 1.0F}
        '初始化一个线性渐变笔刷,指定等值渐变色
        Dim myBrush As New LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(&HFFF5D984))
        ' The ColorBlend replaces the two colors passed to the constructor, giving a three-stop
        ' vertical gradient.
        myBrush.InterpolationColors = gradientBlend
        '用笔刷填充矩形区域
        e.Graphics.FillRectangle(myBrush, tempRect)
        myBrush.Dispose()
    End Sub
    Private Sub binglitongji()
        '医案数
        Call sjDataSet.Tables(1).Clear()
        Call Frmlogin.daoruyaoku()
        Dim yiancs As Integer = myDataview_jbxx.Count
        Label1.Text = Label1.Text + " " + CStr(yiancs) + " 个病历"
        Call yujibinglitongji()
    End Sub
    Private Sub yujibinglitongji()
        '初始化
        For i = 0 To 30
            yumenz(i) = 0
        Next i
        ' All dates start from Today at midnight and move by whole days, so the equality tests
        ' below compare calendar days.
        Dim kefuriq(17) As Date
        For i = 0 To 7
            kefuriq(i) = Date.FromOADate(Today.ToOADate + i) '因为调用数据库条件判断时，要用字符串，所用使用此方法
            cdd(i) = Format(kefuriq(i), "dd")
        Next
        For i = 11 To 17
            kefuriq(i) = Date.FromOADate(Today.ToOADate - i + 10)
            cdd(i) = Format(kefuriq(i), "dd")
        Next
        For i = 0 To 20
            Dim chufangrq As Date = Date.FromOADate(Today.ToOADate - i)
            ' The date is matched as formatted text, so it must use the same pattern as the stored
            ' 处方日期 values.
            Dim chufangriqi As String = Format(chufangrq, "yyyy年MM月dd日")
            Dim bianhaostr As String = ""
            Dim yaofu As String = ""
            Dim kerubyuqs As Date
            Dim jixingfuhao As String = ""
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand()
            myCommand.Connection = myConnection
            myCommand.CommandText = "select 病历编号,付,服法 from 处方 where 处方日期=@chufangriqi"
            myCommand.Parameters.AddWithValue("@chufangriqi", chufangriqi)
            myConnection.Open()
            Dim dataReader As SqlDataReader = myCommand.ExecuteReader()
            Dim bingliNum As Integer = 0

            Do While (dataReader.Read() = True)
                Try
                    bianhaostr = dataReader.GetString(0)
                    yaofu = dataReader.GetString(1)
                    jixingfuhao = dataReader.GetString(2)
                    ' A 服法 value longer than two characters is treated as 1.
                    If Len(jixingfuhao) > 2 Then
                        jixingfuhao = "1"
                    End If
                    ' For example, 付 "3" and 服法 "2" gives 2 < 3, so the projection is date + 3×2 =
                    ' 6 days; with 服法 "5" it is date + 5.
                    If Val(jixingfuhao) >= Val(yaofu) Then
                        kerubyuqs = Date.FromOADate(chufangrq.ToOADate + Val(jixingfuhao))
                    Else
                        kerubyuqs = Date.FromOADate(chufangrq.ToOADate + Val(yaofu) * Val(jixingfuhao))
                    End If

                    If kerubyuqs = (kefuriq(0)) Then
                        yumenz(28) = yumenz(28) + 1
                    End If
                    For j As Integer = 1 To 7
                        If kerubyuqs = (kefuriq(j)) Then
                            yumenz(20 + j) = yumenz(20 + j) + 1
                        End If
                    Next
                Catch : MsgBox(Err.Description)
                End Try
                bingliNum = bingliNum + 1
            Loop
            ' Counts every row read, including rows whose fields raised an error.
            yumenz(i) = bingliNum
            myConnection.Close()

        Next
        Dim yumstr As String = ""
        For i As Integer = 0 To 28
            yumstr = yumstr & "@" & (yumenz(i)).ToString
        Next
        For i As Integer = 0 To 7
            ' Reversed so bar 0 is 7 days ago (yumenz(7)) and bar 7 is today (yumenz(0)).
            gaodu(i) = yumenz(Math.Abs(i - 7))
        Next
        For i As Integer = 21 To 27
            gaodu(i - 12) = yumenz(i)
        Next
        gaodu(8) = yumenz(28)
        '将内容写入图表
        For i As Integer = 0 To 7
            tjriqi(i + 8) = cdd(i)
        Next
        tjriqi(7) = cdd(0)
        For i As Integer = 0 To 6
            ' cdd(17-i) gives bar 0 the label for today-7 and bar 6 the label for today-1.
            tjriqi(i) = cdd(Math.Abs(i - 17))
        Next
    End Sub

    Private Sub OutpatientChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OutpatientChart.Paint
        Dim tuln As New Font("Arial", 14)
        Dim mybrush As New SolidBrush(Color.Brown)
        Dim mypenb As New Pen(Color.SkyBlue, 2)
        Dim ktx As Integer = 0
        Dim kty As Integer = 0
        Dim tuxingwidth As Integer = 20
        Dim tuyanggaodu As Integer = 0
        For i As Integer = 0 To 15
            ' Each count adds 6 pixels on top of a 6-pixel minimum, so a count of 5 draws a bar 36
            ' high whose top is at y 264, with its base at y 300.
            tuyanggaodu = gaodu(i) * 6 + 6
            ktx = (i + 1) * 40
            kty = 300 - tuyanggaodu
            Dim kpionts(3) As Point
            kpionts(0) = New Point(ktx, kty)
            kpionts(1) = New Point(ktx + tuxingwidth, kty)
            kpionts(2) = New Point(ktx + tuxingwidth, kty + tuyanggaodu)
            kpionts(3) = New Point(ktx, kty + tuyanggaodu)

            Dim kptt As New PathGradientBrush(kpionts)
            If i < 8 Then
                kptt.CenterColor = Color.FromArgb(&HFFC0DFFC)
                kptt.SurroundColors = New Color() {Color.FromArgb(&HFFEEF6FF)}
            Else
                kptt.CenterColor = Color.Brown
                kptt.SurroundColors = New Color() {Color.FromArgb(&HFFF5D984)}
            End If
            mybrush.Dispose()
            ' Labels for bars 7 and 8, today's actual count and today's projection, are drawn in
            ' dark blue.
            If i > 6 And i < 9 Then
                mybrush = New SolidBrush(Color.DarkBlue)
            Else
                mybrush = New SolidBrush(Color.Brown)
            End If
            kptt.SetBlendTriangularShape(0.0)
            e.Graphics.FillPolygon(kptt, kpionts)

            '写入日期
            e.Graphics.DrawString(tjriqi(i), tuln, mybrush, ktx - 5, 300)
            '写入高度
            e.Graphics.DrawString(gaodu(i).ToString, tuln, mybrush, ktx - 5, kty - 20)
            kptt.Dispose()
        Next

        ' Bar 7 spans x 320 to 340 and bar 8 starts at 360, so this line separates actual counts
        ' from projections.
        e.Graphics.DrawLine(mypenb, 350, 0, 350, sender.Height)
        e.Graphics.DrawLine(mypenb, 20, 294, sender.Width - 20, 294)
        tuln.Dispose() : mybrush.Dispose() : mypenb.Dispose()
    End Sub
End Class
