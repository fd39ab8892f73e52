' Provides a dialog for entering or editing one condition record and writing it to the 病情记录 SQL
' table. On load it sizes itself and builds a scrolling panel with a gradient background. If the
' caller has set ImportedRecord, it then fills the date picker and six text boxes from that
' caret-delimited string and keeps the record's number. Pressing OK sets DialogResult and saves.
' An imported record is updated by its kept number, while a new one is inserted with a number one
' above the largest found by scanning the table.
Imports System.Drawing.Drawing2D

Public Class MedicalRecordForm
    Private backPanel As New Panel
    Private neirPanel As New Panel
    ''' <summary>
    ''' A non-empty value switches the form to edit mode; it must be assigned before Load, because
    ''' daorubq runs only from the Load handler.
    ''' </summary>
    Public ImportedRecord As String = ""
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' DialogResult is set before saving, and either save path writes to the database only when
        ' Frmzhumianban.BasicInfoData is non-empty.
        savebqjlmiaoba()
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub MedicalRecordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Size comes from widb and FormHeightBase; for example, widb of 1324 gives a width of
        ' 1000.
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        DatePicker.CustomFormat = "yyyy MM dd"
        bqjl_buju()
        If ImportedRecord <> "" Then daorubq()
    End Sub
    Private Sub bqjl_buju()
        OK_Button.Top = 10
        Cancel_Button.Top = 10

        Me.Controls.Add(backPanel)
        With backPanel
            ' The 36-pixel top strip stays free for the OK and Cancel buttons placed at Top 10,
            ' with 20 pixels of margin on each side.
            .Bounds = New Rectangle(20, 36, Me.Width - 40, Me.Height - 38)
            .AutoScroll = True
        End With

        backPanel.Controls.Add(neirPanel)
        With neirPanel
            ' backPanel has AutoScroll on, so it scrolls neirPanel whenever neirPanel grows beyond
            ' backPanel's visible area.
            .Bounds = New Rectangle(0, 0, backPanel.Width, backPanel.Height)
        End With

        ' neirPanelMC takes no parameters; Visual Basic's relaxed delegate conversion lets
        ' AddressOf bind it to MouseClick anyway.
        AddHandler neirPanel.MouseClick, AddressOf neirPanelMC
        AddHandler neirPanel.Paint, AddressOf neirPanelP
    End Sub
    Private Sub neirPanelMC()
        backPanel.Focus()
    End Sub
    Private Sub neirPanelP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' sender is an untyped Object, so Width and Height are resolved late-bound at run time.
        Dim rect As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim blend As New ColorBlend(3)
        blend.Colors = New Color() {Color.FromArgb(255, 238, 246, 255),
                                    Color.FromArgb(255, 255, 255, 255),
                                    Color.FromArgb(255, 192, 223, 252)}
        blend.Positions = New Single() {0, 0.5, 1}
        ' The Brown and gold endpoint colors are overridden by InterpolationColors below, so the
        ' fill runs light blue at the top, white at mid-height and deeper blue at the bottom.
        Dim linearBrush As New LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        linearBrush.InterpolationColors = blend
        e.Graphics.FillRectangle(linearBrush, rect)
        linearBrush.Dispose()
    End Sub
    ''' <summary>
    ''' This is the same gradient as neirPanelP, painted on the form itself so the button strip and
    ''' margins match the panel.
    ''' </summary>
    Private Sub MedicalRecordForm_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rect As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim blend As New ColorBlend(3)
        blend.Colors = New Color() {Color.FromArgb(255, 238, 246, 255),
                                    Color.FromArgb(255, 255, 255, 255),
                                    Color.FromArgb(255, 192, 223, 252)}
        blend.Positions = New Single() {0, 0.5, 1}
        Dim linearBrush As New LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        linearBrush.InterpolationColors = blend
        e.Graphics.FillRectangle(linearBrush, rect)
        linearBrush.Dispose()

    End Sub
    Private Sub ChuanSJ() Handles OK_Button.Click
    End Sub
    Private Sub daorubq()
        If ImportedRecord <> "" Then
            ' Field layout: index 1 is the date, indexes 2 to 7 are the six text boxes in order,
            ' and index 9 is the record number; indexes 0 and 8 are not read here.
            Dim arr() As String = ImportedRecord.Split("^"c)
            DatePicker.Text = arr(1)
            Txt1.Text = arr(2)
            Txt2.Text = arr(3)
            Txt3.Text = arr(4)
            Txt4.Text = arr(5)
            Txt5.Text = arr(6)
            Txt6.Text = arr(7)
            dqbqbh = arr(9)
        End If
    End Sub
    ''' <summary>
    ''' This field holds the 病情编号 of the imported record and serves as the WHERE key in
    ''' updatebqtosjk.
    ''' </summary>
    Private dqbqbh As String = ""
    Private Sub savebqjlmiaoba()   '保存病情记录
        If ImportedRecord <> "" Then
            updatebqtosjk(dqbqbh)
        Else
            savetosjk()
        End If
    End Sub
    Private Sub savetosjk()
        If Frmzhumianban.BasicInfoData <> "" Then
            ' maxbianhao must run first, because the new record's number is maxbh + 1.
            maxbianhao()
            Dim keyhao As String = Frmzhumianban.CurrentIndex.ToString
            Dim val(6) As String
            val(0) = DatePicker.Text
            val(1) = Txt1.Text
            val(2) = Txt2.Text
            val(3) = Txt3.Text
            val(4) = Txt4.Text
            val(5) = Txt5.Text
            val(6) = Txt6.Text
            Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
            ' Values are given positionally for all ten columns, so the table's column order must
            ' match this list.
            Dim myCommand As New SqlClient.SqlCommand("insert into 病情记录 values(@binglibianhao,@jiluriqi,@zhusu,@bencibingqing,@xianbingshi,@jiwangbingshi,@zhengzhuangtizheng,@fuzhujiancha,@tupian,@bingqingbianhao)", myConnection)
            ' The fourth argument is a source column name, which only data adapters use; the
            ' values are set directly below.
            myCommand.Parameters.Add("@binglibianhao", SqlDbType.VarChar, 50, "病历编号")
            myCommand.Parameters.Add("@jiluriqi", SqlDbType.VarChar, 200, "记录日期")
            myCommand.Parameters.Add("@zhusu", SqlDbType.VarChar, 500, "主诉")
            myCommand.Parameters.Add("@bencibingqing", SqlDbType.VarChar, 2000, "本次病情")
            myCommand.Parameters.Add("@xianbingshi", SqlDbType.VarChar, 2000, "现病史")
            myCommand.Parameters.Add("@jiwangbingshi", SqlDbType.VarChar, 2000, "既往病史")
            myCommand.Parameters.Add("@zhengzhuangtizheng", SqlDbType.VarChar, 2000, "症状体征")
            myCommand.Parameters.Add("@fuzhujiancha", SqlDbType.VarChar, 2000, "辅助检查")
            myCommand.Parameters.Add("@tupian", SqlDbType.VarChar, 500, "图片")
            myCommand.Parameters.Add("@bingqingbianhao", SqlDbType.VarChar, 50, "病情编号")

            ' The 病历编号 comes from Frmzhumianban.CurrentIndex, and 图片 is stored empty.
            myCommand.Parameters("@binglibianhao").Value = keyhao
            myCommand.Parameters("@jiluriqi").Value = val(0)
            myCommand.Parameters("@zhusu").Value = val(1)
            myCommand.Parameters("@bencibingqing").Value = val(2)
            myCommand.Parameters("@xianbingshi").Value = val(3)
            myCommand.Parameters("@jiwangbingshi").Value = val(4)
            myCommand.Parameters("@zhengzhuangtizheng").Value = val(5)
            myCommand.Parameters("@fuzhujiancha").Value = val(6)
            myCommand.Parameters("@tupian").Value = ""
            ' For example, existing numbers "3", "12" and "7" give maxbh 12, so the new number is
            ' "13".
            myCommand.Parameters("@bingqingbianhao").Value = (maxbh + 1).ToString
            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()
            myConnection.Dispose()
        End If
    End Sub
    Private maxbh As Integer = 0
    ''' <summary>
    ''' It scans every row and keeps the largest numeric 病情编号. Because maxbh is a field starting at
    ''' 0, it keeps its value between calls and only ever increases.
    ''' </summary>
    Private Sub maxbianhao()
        Dim s As String
        Dim connect As New SqlClient.SqlConnection(ConnectionString)
        Dim mycommand As New SqlClient.SqlCommand
        mycommand.Connection = connect
        mycommand.CommandText = "select 病情编号 from 病情记录"
        connect.Open()
        Dim oneReader As SqlClient.SqlDataReader = mycommand.ExecuteReader()
        s = ""
        While oneReader.Read()
            Try
                If oneReader.IsDBNull(0) Then
                    s = ""
                Else
                    s = oneReader.GetString(0)
                End If
                ' Val reads the leading numeric part, so "12" gives 12, and an empty string, a
                ' null or text with no leading digits gives 0.
                Dim v As Integer = CInt(Val(s))
                If v > maxbh Then maxbh = v
            Catch
                ' A row that throws shows the error text, and the scan moves on to the next row.
                MsgBox(Err.Description)
            End Try
        End While
        connect.Close()
        connect.Dispose()
    End Sub
    Private Sub updatebqtosjk(ByVal str As String)
        If Frmzhumianban.BasicInfoData <> "" Then
            Dim vals(6) As String
            vals(0) = DatePicker.Text
            vals(1) = Txt1.Text
            vals(2) = Txt2.Text
            vals(3) = Txt3.Text
            vals(4) = Txt4.Text
            vals(5) = Txt5.Text
            vals(6) = Txt6.Text
            Dim myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
            ' Only the seven editable columns change; 病历编号 and 图片 keep their stored values.
            Dim myCommand As New SqlClient.SqlCommand("update 病情记录 set 记录日期=@jiluriqi,主诉=@zhusu,本次病情=@bencibingqing,现病史=@xianbingshi,既往病史=@jiwangbingshi,症状体征=@zhengzhuangtizheng,辅助检查=@fuzhujiancha where 病情编号=@bingqingbianhao", myConnection)
            myCommand.Parameters.AddWithValue("@jiluriqi", vals(0))
            myCommand.Parameters.AddWithValue("@zhusu", vals(1))
            myCommand.Parameters.AddWithValue("@bencibingqing", vals(2))
            myCommand.Parameters.AddWithValue("@xianbingshi", vals(3))
            myCommand.Parameters.AddWithValue("@jiwangbingshi", vals(4))
            myCommand.Parameters.AddWithValue("@zhengzhuangtizheng", vals(5))
            myCommand.Parameters.AddWithValue("@fuzhujiancha", vals(6))
            ' AddWithValue infers the parameter type from the String value, unlike the explicitly
            ' sized VarChar parameters used for the insert.
            myCommand.Parameters.AddWithValue("@bingqingbianhao", str)
            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()
            myConnection.Dispose()
        End If
    End Sub
End Class
