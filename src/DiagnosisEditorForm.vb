Public Class DiagnosisEditorForm
    Dim DTP1 As New DateTimePicker
    Dim zdtxt() As TextBox
    ''' <summary>
    ''' For an edit: 病历编号$诊断日期$diagnoses joined by ^$诊断编号. Empty for a new diagnosis.
    ''' </summary>
    Public daoruzdxg As String = ""
    Private dqzdbh As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        savezd()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DiagnosisEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        OK_Button.Top = 10
        Cancel_Button.Top = 10
        zdtxt = riqitiaomubuju(Me, DTP1, "诊断日期", "诊断")
        If daoruzdxg <> "" Then
            Dim d() As String = daoruzdxg.Split("$")
            DTP1.Text = d(1)
            Dim zd() As String = d(2).Split("^")
            For i As Integer = 0 To Math.Min(zd.Count, zdtxt.Count) - 1
                zdtxt(i).Text = zd(i)
            Next
            dqzdbh = d(3)
        End If
    End Sub

    ''' <summary>
    ''' Saves the filled boxes joined by "^": a new row, or the imported row by its 诊断编号.
    ''' </summary>
    Private Sub savezd()
        Dim zd As String = String.Join("^", zdtxt.Where(Function(t) t.Text <> "").Select(Function(t) t.Text))
        If Frmzhumianban.BasicInfoData <> "" And zd <> "" Then
            Dim myCnn As New SqlClient.SqlConnection(ConnectionString)
            Dim myCmd As SqlClient.SqlCommand
            If daoruzdxg = "" Then
                myCmd = New SqlClient.SqlCommand("insert into 诊断 values(@binglibianhao,@zhenduanriqi,@zhenduan,@zhenduanbianhao)", myCnn)
                myCmd.Parameters.AddWithValue("@binglibianhao", Frmzhumianban.CurrentIndex.ToString)
                myCmd.Parameters.AddWithValue("@zhenduanbianhao", (zuidabianhao("select 诊断编号 from 诊断") + 1).ToString)
            Else
                myCmd = New SqlClient.SqlCommand("update 诊断 set 诊断日期=@zhenduanriqi,诊断=@zhenduan where 诊断编号=@zhenduanbianhao", myCnn)
                myCmd.Parameters.AddWithValue("@zhenduanbianhao", dqzdbh)
            End If
            myCmd.Parameters.AddWithValue("@zhenduanriqi", DTP1.Text)
            myCmd.Parameters.AddWithValue("@zhenduan", zd)
            myCnn.Open()
            myCmd.ExecuteNonQuery()
            myCnn.Close()
            myCnn.Dispose()
        End If
    End Sub
End Class
