' A dialog for editing the prescription entry preferences, which are kept as one comma-separated
' string in the shared PrescriptionSettings. On load, daorusz reads that string into one radio
' pair and two check boxes. On OK, saveshezhi rebuilds the string from the controls and writes it
' to the 设置 table under type 处方设置. Only after that write is the shared value replaced.
Imports System.Data.SqlClient
Public Class chufzidingyi
    ''' <summary>
    ''' Holds the string built by saveshezhi. For example, next-drug radio checked, auto-copy
    ''' checked and panel-follows unchecked gives "0,0,0".
    ''' </summary>
    Dim shezhistr As String = ""
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' saveshezhi must run before PrescriptionSettings is overwritten, because savecfshezhi reads
        ' its old value to choose between update and insert.
        saveshezhi()
        PrescriptionSettings = shezhistr
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' The first field is 0 for jump-to-next-drug and 1 otherwise. The second field is inverted: 0
    ''' means auto-copy is checked. The third field is 1 when panel-follows is checked. For example,
    ''' dosage radio, auto-copy unchecked and panel-follows checked gives "1,1,1".
    ''' </summary>
    Private Sub saveshezhi()
        If JumpToNextDrugRadio.Checked = True Then
            shezhistr = "0"
        Else
            shezhistr = "1"
        End If
        If AutoCopyPrescriptionCheck.Checked = True Then
            shezhistr += ",0"
        Else
            shezhistr += ",1"
        End If
        If PanelFollowsInputCheck.Checked = True Then
            shezhistr += ",1"
        Else
            shezhistr += ",0"
        End If
        savecfshezhi()
    End Sub
    Private Sub savecfshezhi()
        ' An empty PrescriptionSettings means there is no 处方设置 row yet, so a row is inserted.
        ' Otherwise the existing row is updated.
        If PrescriptionSettings <> "" Then
            Dim myCnnS As New SqlConnection(ConnectionString)
            ' The update matches on type only, so it rewrites every 处方设置 row.
            Dim myCmdS As New SqlCommand("update 设置 set 设置信息=@shezhixinxi where 设置类型=@shezhileixing", myCnnS)
            myCmdS.Parameters.AddWithValue("@shezhileixing", "处方设置")
            myCmdS.Parameters.AddWithValue("@shezhixinxi", shezhistr)
            myCnnS.Open()
            myCmdS.ExecuteNonQuery()
            myCnnS.Close()
            myCnnS.Dispose()
        Else
            Dim myCnnS As New SqlConnection(ConnectionString)
            ' The insert names no columns, so it relies on 设置 having exactly a type column
            ' followed by an info column.
            Dim myCmdS As New SqlCommand("insert into 设置 values(@shezhileixing,@shezhixinxi)", myCnnS)
            myCmdS.Parameters.Add("@shezhileixing", SqlDbType.VarChar, 50, "设置类型")
            myCmdS.Parameters.Add("@shezhixinxi", SqlDbType.VarChar, 1500, "设置信息")
            myCmdS.Parameters("@shezhileixing").Value = "处方设置"
            myCmdS.Parameters("@shezhixinxi").Value = shezhistr
            myCnnS.Open()
            myCmdS.ExecuteNonQuery()
            myCnnS.Close()
            myCnnS.Dispose()
        End If
    End Sub
    Private Sub chufzidingyi_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Private Sub chufzidingyi_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Panel1.Focus()
        daorusz()
    End Sub
    Private Sub Panel2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        ' Each repaint of Panel2 moves focus back to Panel1.
        Panel1.Focus()
    End Sub
    Private Sub daorusz()
        ' If the string is empty, the controls keep their designer defaults. Trailing fields
        ' missing from a shorter string are skipped, and unrecognised values leave a control
        ' unchanged. For example, "1,0" checks the dosage radio and auto-copy, and leaves
        ' panel-follows as it was.
        If PrescriptionSettings <> "" Then
            Dim cfsztborray() As String = PrescriptionSettings.Split(",")
            Select Case cfsztborray(0)
                Case "0"
                    JumpToNextDrugRadio.Checked = True
                Case "1"
                    JumpToDosageRadio.Checked = True
            End Select
            If cfsztborray.Count > 1 Then
                Select Case cfsztborray(1)
                    Case "0"
                        AutoCopyPrescriptionCheck.Checked = True
                    Case "1"
                        AutoCopyPrescriptionCheck.Checked = False
                End Select
            End If
            If cfsztborray.Count > 2 Then
                Select Case cfsztborray(2)
                    Case "0"
                        PanelFollowsInputCheck.Checked = False
                    Case "1"
                        PanelFollowsInputCheck.Checked = True
                End Select
            End If

        End If
    End Sub

End Class
