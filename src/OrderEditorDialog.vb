''' <summary>
''' Edits one 医嘱 row for the current patient through the shared date-and-items dialog: on load it
''' fills the boxes from daoruyzshuju when that holds a row, and OK saves by insert or update.
''' </summary>
Public Class OrderEditorDialog
    Inherits RiqiTiaomuForm
    ''' <summary>
    ''' For an edit: 记录日期$order items joined by ^$医嘱编号. Empty for a new order.
    ''' </summary>
    Public daoruyzshuju As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' With no edited code, this inserts a row numbered after the largest 医嘱编号; otherwise it
        ' updates that code's row.
        baocun("insert into 医嘱 values(@bianhao,@binglibianhao,@riqi,@tiaomu)",
               "update 医嘱 set 记录日期=@riqi,医嘱=@tiaomu where 医嘱编号=@bianhao",
               "select 医嘱编号 from 医嘱")
        Me.Close()
    End Sub

    Private Sub OrderEditorDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        buju("记录日期", "医嘱")
        If daoruyzshuju <> "" Then
            ' The value must split into three "$" parts (date, items, code), or reading d(2)
            ' throws.
            Dim d() As String = daoruyzshuju.Split("$")
            daoru(d(0), d(1), d(2))
        End If
    End Sub
End Class
