' Builds a filtered query over the 基本信息 table from whichever criteria boxes are ticked, runs it,
' and shows one summary line per matching row. Editing a criterion's input ticks or unticks its
' checkbox, so the checkboxes decide which conditions sqlstr adds. sqlstr fills three lists that
' share indexes: the visible ListBox1 and two hidden lists holding column 0 and the joined
' remaining columns of each row. Selecting a line in ListBox1 reads the hidden entries at the same
' index and passes them to Frmzhumianban.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Public Class Frmadvancesearch
    ''' <summary>
    ''' Holds column 0 of each result row, at the same index as its line in ListBox1.
    ''' </summary>
    Dim xtbh_listb As New ListBox '用来与listbox1对应，查询结果的ListBox
    ''' <summary>
    ''' Holds the last query text built by sqlstr.
    ''' </summary>
    Dim searchSQL As String = ""
    ''' <summary>
    ''' Hidden list whose entries are columns 1 to 12 joined by "^", followed by "$" and a line
    ''' count, as parsed by ListBox1_SelectedIndexChanged.
    ''' </summary>
    Dim listb_jbxxhs As New ListBox

    Private Sub Frmadvancesearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Frmadvancesearch_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Paints a vertical three-stop gradient over the whole form. Setting InterpolationColors
        ' replaces the two colours given to the brush constructor.
        Dim r As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim cb As New ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(&HFFEEF6FF), Color.FromArgb(&HFFFFFFFF), Color.FromArgb(&HFFC0DFFC)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Dim lgb As New System.Drawing.Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(&HFFF5D984))
        lgb.InterpolationColors = cb
        e.Graphics.FillRectangle(lgb, r)
        lgb.Dispose()
    End Sub

    Private Sub Btnchaxun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btnchaxun.Click
        ' sqlstr clears the other two lists, so all three start empty before reloading.
        xtbh_listb.Items.Clear()
        Call sqlstr()

    End Sub

    Private Sub sqlstr()
        Me.ListBox1.Items.Clear()
        listb_jbxxhs.Items.Clear()
        Dim llx_sql As String = ""
        Dim canshu As New List(Of SqlParameter)
        If Me.C1.Checked Then
            llx_sql = llx_sql & " and 初诊日期 between @rq1 and @rq2"
            ' Only the date part is passed, converted to text, so both ends of the range fall at
            ' midnight.
            canshu.Add(New SqlParameter("@rq1", Me.DTP1.Value.Date & " "))
            canshu.Add(New SqlParameter("@rq2", Me.DTP2.Value.Date & " "))
        End If
        If Me.C2.Checked Then : llx_sql = llx_sql & " and 病历号 = @blh" : canshu.Add(New SqlParameter("@blh", Me.Txtbingli.Text.Trim)) : End If
        If Me.C3.Checked Then : llx_sql = llx_sql & " and 姓名 = @xm" : canshu.Add(New SqlParameter("@xm", Me.Txtxingming.Text.Trim)) : End If
        If Me.C4.Checked Then
            If Me.RB1.Checked Then
                llx_sql = llx_sql & " and 性别 = '" & Me.RB1.Text.Trim & "'"
            ElseIf Me.RB2.Checked Then
                llx_sql = llx_sql & " and 性别 = '" & Me.RB2.Text.Trim & "'"
            End If
        End If
        ' The value is passed as the control's text, not as a number.
        If Me.C5.Checked Then : llx_sql = llx_sql & " and 年龄 = @nl" : canshu.Add(New SqlParameter("@nl", Me.NUD1.Text.Trim)) : End If
        If Me.C6.Checked Then : llx_sql = llx_sql & " and 座机 = @zj" : canshu.Add(New SqlParameter("@zj", Me.Txtzuoji.Text.Trim)) : End If
        If Me.C7.Checked Then : llx_sql = llx_sql & " and 手机 = @sj" : canshu.Add(New SqlParameter("@sj", Me.Txtshouji.Text.Trim)) : End If
        If Me.C8.Checked Then : llx_sql = llx_sql & " and 病例类型 = @bllx" : canshu.Add(New SqlParameter("@bllx", Me.Txtbinglilx.Text.Trim)) : End If
        If Me.C9.Checked Then : llx_sql = llx_sql & " and 住址 = @zz" : canshu.Add(New SqlParameter("@zz", Me.Txtzhuzhi.Text.Trim)) : End If
        If Me.C10.Checked Then : llx_sql = llx_sql & " and 邮箱 = @yx" : canshu.Add(New SqlParameter("@yx", Me.Txtyouxiang.Text.Trim)) : End If
        If Me.C11.Checked Then : llx_sql = llx_sql & " and 职业 = @zy" : canshu.Add(New SqlParameter("@zy", Me.Txtzhiye.Text.Trim)) : End If
        ' Every condition starts with the 5 characters " and ". Removing them from the first one
        ' gives, for example, " and 病历号 = @blh" becoming " where 病历号 = @blh".
        If llx_sql <> "" Then
            llx_sql = " where " & llx_sql.Remove(0, 5)
        End If
        ' With no criteria ticked, llx_sql is empty and every row of the table is returned.
        searchSQL = "SELECT * FROM 基本信息 " & llx_sql
        ' Holds columns 0 to 12 of the current row. GetString throws for a non-string column,
        ' which sends that row to the Catch.
        Dim jbxx(12) As String
        Dim i As Integer
        Dim cxsjk As New SqlConnection(ConnectionString)

        '使用.NET自带的Command控件
        Dim Cmd1 As New SqlCommand
        Cmd1.Connection = cxsjk
        Cmd1.CommandText = searchSQL
        Cmd1.Parameters.AddRange(canshu.ToArray)
        cxsjk.Open()
        Dim reader As SqlDataReader
        reader = Cmd1.ExecuteReader

        Do While reader.Read() = True
            Try
                If reader.IsDBNull(0) Then : jbxx(0) = "" : Else : jbxx(0) = reader.GetString(0) : End If '序号。
                If reader.IsDBNull(1) Then : jbxx(1) = "" : Else : jbxx(1) = reader.GetString(1) : End If '主索引。

                If reader.IsDBNull(2) Then : jbxx(2) = "" : Else : jbxx(2) = reader.GetString(2) : End If '病历号。
                If reader.IsDBNull(4) Then : jbxx(4) = "" : Else : jbxx(4) = reader.GetString(4) : End If '性别。
                If reader.IsDBNull(5) Then : jbxx(5) = "" : Else : jbxx(5) = reader.GetString(5) : End If '年龄。
                If reader.IsDBNull(3) Then : jbxx(3) = "" : Else : jbxx(3) = reader.GetString(3) : End If '姓名。
                For i = 6 To 12
                    If reader.IsDBNull(i) Then
                        jbxx(i) = ""
                    Else
                        jbxx(i) = reader.GetString(i)
                    End If
                Next
                Dim jbxxstr As String = ""
                ' Joins columns 1 to 12 with 11 "^" separators. Column 0 is left out because it
                ' goes to xtbh_listb instead.
                For i = 1 To 11
                    jbxxstr = jbxxstr + jbxx(i) + "^"
                Next
                jbxxstr = jbxxstr + jbxx(12)
                '20121004：添加指令提示，直接显示哪一个查询结果的备份数量。
                Dim hangshu As Integer = 1
                ' Counts the non-empty columns among 6 to 12 on top of 1, so hangshu ranges from 1
                ' to 8. For example, three filled columns give 4.
                For i = 6 To 12
                    If jbxx(i) <> "" Then hangshu += 1
                Next
                ' Every row that reads whole, named or not, gets its entry in all three lists at once,
                ' so their indexes stay together.
                xtbh_listb.Items.Add(jbxx(0))
                ' The shown line is name, record number, sex and age.
                Me.ListBox1.Items.Add(jbxx(3) & " " & jbxx(2) & " " & jbxx(4) & " " & jbxx(5))
                If jbxxstr <> "" Then
                    ' The "$" separates the joined columns from the count, so the selection
                    ' handler can split them apart.
                    listb_jbxxhs.Items.Add(jbxxstr & "$" & hangshu.ToString)
                End If
            Catch ex As System.Exception
                ' A row that fails to read is reported and left out of all three lists, and reading
                ' goes on with the next row.
                MsgBox(Err.Description)
            End Try
        Loop
        '20111029:添加.net的close语句。
        cxsjk.Close()
        cxsjk.Dispose()
    End Sub

    ''' <summary>
    ''' Only ListBox1 is emptied here. The hidden lists keep their entries until the next search.
    ''' </summary>
    Private Sub Btnclean_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btnclean.Click
        Me.ListBox1.Items.Clear()
        ' Changing a date fires its ValueChanged handler, which ticks C1. C1 is therefore cleared
        ' after the dates are reset, not before.
        Me.DTP1.Value = Today
        Me.DTP2.Value = Today
        Me.C1.Checked = False
        Me.C2.Checked = False
        Me.Txtbingli.Text = ""
        Me.C3.Checked = False
        Me.Txtxingming.Text = ""
        Me.C4.Checked = False
        Me.RB1.Checked = False
        Me.RB2.Checked = False
        Me.C5.Checked = False
        ' Setting the value to 0 also makes NUD1_ValueChanged untick C5.
        Me.NUD1.Value = 0
        Me.C6.Checked = False
        Me.Txtzuoji.Text = ""
        Me.C7.Checked = False
        Me.Txtshouji.Text = ""
        Me.C8.Checked = False
        Me.Txtbinglilx.Text = ""
        Me.C9.Checked = False
        Me.Txtzhuzhi.Text = ""
        Me.C10.Checked = False
        Me.Txtyouxiang.Text = ""
        Me.C11.Checked = False
        Me.Txtzhiye.Text = ""

    End Sub

    ''' <summary>
    ''' Any change to either end of the range turns the date filter on, and it stays on until C1 is
    ''' unticked.
    ''' </summary>
    Private Sub DTP1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTP1.ValueChanged
        Me.C1.Checked = True
    End Sub

    Private Sub DTP2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTP2.ValueChanged
        Me.C1.Checked = True
    End Sub

    Private Sub Txtbingli_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbingli.TextChanged
        ' A non-empty box enables its filter and an emptied box disables it. Btnclean_Click relies
        ' on this when it blanks the boxes.
        If sender.Text <> "" Then
            Me.C2.Checked = True
        Else
            Me.C2.Checked = False
        End If
    End Sub

    Private Sub Txtxingming_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtxingming.TextChanged
        If sender.Text <> "" Then
            Me.C3.Checked = True
        Else
            Me.C3.Checked = False
        End If
    End Sub

    Private Sub RB1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB1.CheckedChanged
        ' C4 follows this button's checked state, whichever way it changes.
        If Me.RB1.Checked Then
            Me.C4.Checked = True
        Else
            Me.C4.Checked = False
        End If
    End Sub

    Private Sub RB2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB2.CheckedChanged
        If Me.RB2.Checked Then
            Me.C4.Checked = True
        Else
            Me.C4.Checked = False
        End If
    End Sub

    Private Sub NUD1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUD1.ValueChanged
        ' Zero means no age filter, so returning the control to 0 unticks C5.
        If Me.NUD1.Value <> 0 Then
            Me.C5.Checked = True
        Else
            Me.C5.Checked = False
        End If
    End Sub

    Private Sub Txtzuoji_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtzuoji.TextChanged
        If sender.Text <> "" Then
            Me.C6.Checked = True
        Else
            Me.C6.Checked = False
        End If
    End Sub

    Private Sub Txtshouji_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtshouji.TextChanged
        If sender.Text <> "" Then
            Me.C7.Checked = True
        Else
            Me.C7.Checked = False
        End If
    End Sub

    Private Sub Txtbinglilx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbinglilx.TextChanged
        If sender.Text <> "" Then
            Me.C8.Checked = True
        Else
            Me.C8.Checked = False
        End If
    End Sub

    Private Sub Txtzhuzhi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtzhuzhi.TextChanged
        If sender.Text <> "" Then
            Me.C9.Checked = True
        Else
            Me.C9.Checked = False
        End If
    End Sub

    Private Sub Txtyouxiang_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtyouxiang.TextChanged
        If sender.Text <> "" Then
            Me.C10.Checked = True
        Else
            Me.C10.Checked = False
        End If
    End Sub

    Private Sub Txtzhiye_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtzhiye.TextChanged
        If sender.Text <> "" Then
            Me.C11.Checked = True
        Else
            Me.C11.Checked = False
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim index As Integer = Me.ListBox1.SelectedIndex
        ' The index is checked against xtbh_listb because ListBox1 and the hidden lists are filled
        ' together but cleared at different times.
        If index >= 0 AndAlso index < xtbh_listb.Items.Count Then
            Dim xtbh As String = xtbh_listb.Items.Item(index)
            Dim hangshu As Integer = 1
            If index < listb_jbxxhs.Items.Count Then
                Dim jbxxstr As String = listb_jbxxhs.Items.Item(index)
                If jbxxstr <> "" Then
                    ' Splits at "$" into the "^"-joined columns and the line count stored by
                    ' sqlstr.
                    Dim str1() As String = jbxxstr.Split("$")
                    If str1(0) <> "" Then
                        Frmzhumianban.BasicInfoData = str1(0)
                    End If
                    If str1.Count > 1 Then
                        ' The count text is converted to Integer on assignment.
                        hangshu = str1(1)
                    End If
                End If
            End If
            ' Sizes the box at 40 per line plus 75. A count of 4 gives 235.
            Frmzhumianban.BasicInfoBox.Height = 75 + hangshu * 40
            Frmzhumianban.BasicInfoBox.Refresh()

            ' Val reads the leading number of column 0 and gives 0 if the text does not start with
            ' one.
            Frmzhumianban.CurrentIndex = Val(xtbh)

            ' Called last, after CurrentIndex and BasicInfoData have been set for the chosen row.
            Frmzhumianban.selbqjl()
        End If


    End Sub
End Class
