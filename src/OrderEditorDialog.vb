Public Class OrderEditorDialog
    Dim DTP1 As New DateTimePicker
    Dim yztxt() As TextBox
    ''' <summary>
    ''' For an edit: 记录日期$order items joined by ^$医嘱编号. Empty for a new order.
    ''' </summary>
    Public daoruyzshuju As String = ""
    Private dqyzbh As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        saveyz()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OrderEditorDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        OK_Button.Top = 10
        Cancel_Button.Top = 10
        yztxt = riqitiaomubuju(Me, DTP1, "记录日期", "医嘱")
        If daoruyzshuju <> "" Then
            Dim d() As String = daoruyzshuju.Split("$")
            DTP1.Text = d(0)
            Dim yz() As String = d(1).Split("^")
            For i As Integer = 0 To Math.Min(yz.Count, yztxt.Count) - 1
                yztxt(i).Text = yz(i)
            Next
            dqyzbh = d(2)
        End If
    End Sub

    ''' <summary>
    ''' Saves the filled boxes joined by "^": a new row, or the imported row by its 医嘱编号.
    ''' </summary>
    Private Sub saveyz()
        Dim yz As String = String.Join("^", yztxt.Where(Function(t) t.Text <> "").Select(Function(t) t.Text))
        If Frmzhumianban.BasicInfoData <> "" And yz <> "" Then
            Dim myCnn As New SqlClient.SqlConnection(ConnectionString)
            Dim myCmd As SqlClient.SqlCommand
            If daoruyzshuju = "" Then
                myCmd = New SqlClient.SqlCommand("insert into 医嘱 values(@yizhubianhao,@binglibianhao,@jiluriqi,@yizhu)", myCnn)
                myCmd.Parameters.AddWithValue("@yizhubianhao", (zuidabianhao("select 医嘱编号 from 医嘱") + 1).ToString)
                myCmd.Parameters.AddWithValue("@binglibianhao", Frmzhumianban.CurrentIndex.ToString)
            Else
                myCmd = New SqlClient.SqlCommand("update 医嘱 set 记录日期=@jiluriqi,医嘱=@yizhu where 医嘱编号=@yizhubianhao", myCnn)
                myCmd.Parameters.AddWithValue("@yizhubianhao", dqyzbh)
            End If
            myCmd.Parameters.AddWithValue("@jiluriqi", DTP1.Text)
            myCmd.Parameters.AddWithValue("@yizhu", yz)
            myCnn.Open()
            myCmd.ExecuteNonQuery()
            myCnn.Close()
            myCnn.Dispose()
        End If
    End Sub
End Class
