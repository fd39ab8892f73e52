''' <summary>
''' Edits one diagnosis. On load it lays out date and diagnosis fields and, for an edit, fills them
''' from daoruzdxg. OK passes baocun insert, update and id-query statements, then closes.
''' </summary>
Public Class DiagnosisEditorForm
    Inherits RiqiTiaomuForm
    ''' <summary>
    ''' For an edit: 病历编号$诊断日期$diagnoses joined by ^$诊断编号. Empty for a new diagnosis.
    ''' </summary>
    Public daoruzdxg As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        baocun("insert into 诊断 values(@binglibianhao,@riqi,@tiaomu,@bianhao)",
               "update 诊断 set 诊断日期=@riqi,诊断=@tiaomu where 诊断编号=@bianhao",
               "select 诊断编号 from 诊断")
        Me.Close()
    End Sub

    Private Sub DiagnosisEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        buju("诊断日期", "诊断")
        If daoruzdxg <> "" Then
            Dim d() As String = daoruzdxg.Split("$")
            ' Index 0 holds the case number, so this needs at least four "$" parts.
            daoru(d(1), d(2), d(3))
        End If
    End Sub
End Class
