''' <summary>
''' What DiagnosisEditorForm and OrderEditorDialog share: a dialog of a date and five item boxes for
''' the current patient, saved as one row whose items are the filled boxes joined by "^".
''' </summary>
Public Class RiqiTiaomuForm
    Protected DTP1 As New DateTimePicker
    Protected tiaomutxt(4) As TextBox
    ''' <summary>
    ''' The code of the row being edited; empty for a new row.
    ''' </summary>
    Protected dqbianhao As String = ""

    ''' <summary>
    ''' Lays the date and the five boxes out below the OK and Cancel buttons, with the siblings'
    ''' bounds and gradient; the items' name is the dialog's text.
    ''' </summary>
    Protected Sub buju(ByVal riqiming As String, ByVal tiaomuming As String)
        Me.Text = tiaomuming
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        AddHandler Me.Paint, AddressOf jianbianP
        Dim ziti As New Font("宋体", 15, FontStyle.Bold)
        Dim biaoqian = Sub(text As String, y As Integer)
                           Dim lab As New Label
                           Me.Controls.Add(lab)
                           lab.SetBounds(20, y - 4, 160, 32)
                           lab.Font = ziti
                           lab.TextAlign = ContentAlignment.MiddleRight
                           lab.Text = text & ":"
                           lab.BackColor = Color.Transparent
                       End Sub
        biaoqian(riqiming, 76)
        Me.Controls.Add(DTP1)
        DTP1.SetBounds(180, 76, 200, 24)
        DTP1.Font = ziti
        For i As Integer = 0 To 4
            biaoqian(tiaomuming & (i + 1).ToString, 146 + i * 50)
            tiaomutxt(i) = New TextBox
            Me.Controls.Add(tiaomutxt(i))
            tiaomutxt(i).SetBounds(180, 146 + i * 50, Me.Width - 340, 24)
            tiaomutxt(i).Font = ziti
        Next
        ' After the dialog has its size, which moves the unanchored buttons.
        OK_Button.Top = 10
        Cancel_Button.Top = 10
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the dialog from the row being edited: its date, its items joined by "^" and its code.
    ''' </summary>
    Protected Sub daoru(ByVal riqi As String, ByVal tiaomu As String, ByVal bianhao As String)
        DTP1.Text = riqi
        Dim tm() As String = tiaomu.Split("^")
        For i As Integer = 0 To Math.Min(tm.Count, tiaomutxt.Count) - 1
            tiaomutxt(i).Text = tm(i)
        Next
        dqbianhao = bianhao
    End Sub

    ''' <summary>
    ''' Saves only when a patient is loaded and a box has text: a new row numbered after the largest
    ''' code that maxSql finds, or the edited row by its code. The statements take @bianhao,
    ''' @binglibianhao, @riqi and @tiaomu.
    ''' </summary>
    Protected Sub baocun(ByVal insertSql As String, ByVal updateSql As String, ByVal maxSql As String)
        Dim tiaomu As String = String.Join("^", tiaomutxt.Where(Function(t) t.Text <> "").Select(Function(t) t.Text))
        If Frmzhumianban.BasicInfoData <> "" And tiaomu <> "" Then
            Dim myCnn As New SqlClient.SqlConnection(ConnectionString)
            Dim myCmd As New SqlClient.SqlCommand(If(dqbianhao = "", insertSql, updateSql), myCnn)
            myCmd.Parameters.AddWithValue("@bianhao", If(dqbianhao = "", (zuidabianhao(maxSql) + 1).ToString, dqbianhao))
            myCmd.Parameters.AddWithValue("@binglibianhao", Frmzhumianban.CurrentIndex.ToString)
            myCmd.Parameters.AddWithValue("@riqi", DTP1.Text)
            myCmd.Parameters.AddWithValue("@tiaomu", tiaomu)
            myCnn.Open()
            myCmd.ExecuteNonQuery()
            myCnn.Close()
            myCnn.Dispose()
        End If
    End Sub
End Class
