' Paints two owner-drawn panels on the form, one for prescriptions and one for treatment effects,
' plus a gradient "add" button for each. The panel paint handlers split the shared string lists
' chufangshuju and EffectData into rows on a 40-pixel grid, record each entry's bottom offset in a
' list box, then resize the panel and call PbsizeChange(1). The mouse handlers store a
' btmuzhuangtai state in the button's Tag and repaint it, and the button paint handlers read that
' Tag to pick colours and label. Clicking a button opens a modal dialog, and on OK the code calls
' chachuf or chaliaoxiao with CurrentIndex as text and repaints.
Imports System.Math
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints the blue-themed add button from the state in sender.Tag. A Tag outside the three
    ''' cases keeps the brown-to-gold default with white text. Because sender is Object,
    ''' sender.Width, sender.Height and sender.Tag are resolved by late binding.
    ''' </summary>
    Private Sub AddButtonPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)                  '按钮绘制
        Dim lgbs As Drawing2D.LinearGradientBrush
        Dim cbl As Drawing2D.ColorBlend
        Dim bs As Brush
        Dim btnName As String
        Dim btnNamex As Integer
        Dim statRect As New RectangleF(0, 0, sender.Width, sender.Height)
        lgbs = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        bs = Brushes.White
        btnName = "添 加"
        btnNamex = 20
        cbl = New Drawing2D.ColorBlend(3)
        cbl.Colors = {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        cbl.Positions = {0, 0.5F, 1}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                ' Disposes the default gradient before replacing it, because the Normal state
                ' draws white to light blue instead.
                lgbs.Dispose()
                lgbs = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.White, Color.FromArgb(255, 192, 223, 252))
                bs = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停
                ' InterpolationColors replaces the brush's two end colours with the three-stop
                ' blend: light blue, white at the middle, deeper blue.
                lgbs.InterpolationColors = cbl '线性渐变量
                bs = Brushes.Orange
                ' Removing index 1 drops the space, so "添 加" becomes two characters, and x moves
                ' from 20 to 24 to keep the shorter label near the centre.
                btnName = btnName.Remove(1, 1)
                btnNamex = 24
            Case btmuzhuangtai.按下
                ' Pressed uses the same stops with the first two swapped, so white is at the top.
                cbl.Colors = {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252)}
                cbl.Positions = {0, 0.5F, 1}
                lgbs.InterpolationColors = cbl '线性渐变量
                bs = Brushes.Orange
        End Select
        e.Graphics.FillRectangle(lgbs, statRect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(btnName, font1, bs, btnNamex, 4)
        lgbs.Dispose()
        ' Only the Normal case created a new SolidBrush. The other states use the shared
        ' Brushes.White or Brushes.Orange, which must not be disposed.
        If sender.Tag = btmuzhuangtai.正常 Then bs.Dispose()
    End Sub
    '*******处方*******
    Private Sub chufangP(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' This pen draws both the outer frame and the separators between prescription entries.
        Dim jbxxqscf As New System.Drawing.Pen(Color.FromArgb(255, 245, 217, 132), 2) '基本信息分割线
        Dim jbxqsjv() As RectangleF = {New RectangleF(10, 10, chufang.Width - 20, chufang.Height - 20)}
        e.Graphics.DrawRectangles(jbxxqscf, jbxqsjv)                                  '画矩形
        Dim lgbs As New Drawing2D.LinearGradientBrush(New PointF(0, 11), New PointF(0, 50), Color.FromArgb(255, 249, 241, 210), Color.FromArgb(255, 245, 217, 132))
        Dim statRectjbx As New Rectangle(12, 11, BasicInfoBox.Width - 23, 39)
        e.Graphics.FillRectangle(lgbs, statRectjbx)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim bsbc As New SolidBrush(Color.Brown)
        e.Graphics.DrawString("处方：", font1, bsbc, 20, 20)
        Dim x As Integer = 1
        Dim bs As New SolidBrush(Color.Black)
        Dim bsjf As New SolidBrush(Color.DarkRed)
        ' The offset list is rebuilt on every paint, so the early exits below leave it empty.
        PrescriptionListBox.Items.Clear()
        ' With no basic info or no prescriptions, the panel keeps its current height and
        ' PbsizeChange is not called.
        If BasicInfoData = "" Then Exit Sub
        If chufangshuju.Count = 0 Then Exit Sub
        Dim dw As String     '单位
        If chufangshuju.Count = 1 And chufangshuju(0) = "" Then
            chufang.Height = 200
            PbsizeChange(1)
            Exit Sub
        End If
        Dim i As Integer  '循环变量
        ' x is a row counter and each row is drawn at y = 30 + x * 40.
        For i = 0 To chufangshuju.Count - 1
            If chufangshuju(i) <> "" Then
                Dim jjld() As String = chufangshuju(i).Split("$")  '剂量单位
                ' A record needs exactly seven $-separated fields. Field 0 is shown as a date with
                ' field 4 beside it. Fields 1 to 3 are ^-lists, and fields 5 and 6 form the
                ' closing line. A record without seven fields jumps to xcxh, so it gets a
                ' separator and an offset but no rows.
                If jjld.Count <> 7 Then
                    GoTo xcxh
                End If
                If jjld(0) <> "" Then
                    e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    e.Graphics.DrawString("处方日期:" + jjld(0) + "     " + jjld(4), font1, bs, 20, 30 + x * 40)
                End If
                ' x advances even when the date is empty, which leaves a blank row.
                x = x + 1
                ' fs and jf are read with the same index as yao, so each must split into at least
                ' as many ^ parts as yao.
                Dim yao() As String = jjld(1).Split("^")         '药物
                Dim fs() As String = jjld(2).Split("^")         '方式
                Dim jf() As String = jjld(3).Split("^")          '剂量
                dw = "g"
                Dim y As Integer = 0
                Dim ii As Integer
                For ii = 0 To yao.Count - 1
                    ' Empty and single-space entries are skipped and take no grid slot.
                    If yao(ii) <> "" And yao(ii) <> " " Then
                        ' 蜈蚣 is shown with the unit 条. Every other entry uses g.
                        If yao(ii) = "蜈蚣" Then
                            dw = "条"
                        Else
                            dw = "g"
                        End If
                        ' Four entries share a row in 180-pixel columns. For example, the fifth
                        ' drawn entry has y=4 and yu=0, so x advances and it starts column 0 of a
                        ' new row. The sixth goes to column 1 at x-offset 200.
                        Dim yu As Integer = y Mod 4
                        If y <> 0 And yu = 0 Then x = x + 1
                        y = y + 1
                        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                        e.Graphics.DrawString(yao(ii) + " " + fs(ii) + " " + dw, font1, bs, 20 + yu * 180, 30 + x * 40)
                        ' A non-blank dose is drawn in dark red, 50 pixels right of and 16 pixels
                        ' above its entry, and wrapped in ASCII parentheses. "3" becomes "(3)" and
                        ' "（3）" becomes "(3)". A full-width bracket is converted only when its
                        ' ASCII counterpart is absent.
                        If jf(ii).Trim <> "" Then
                            If jf(ii).IndexOf("(") = -1 Then
                                If jf(ii).IndexOf("（") = -1 Then
                                    jf(ii) = "(" + jf(ii)
                                Else
                                    jf(ii) = jf(ii).Replace("（", "(")
                                End If
                            End If
                            If jf(ii).IndexOf(")") = -1 Then
                                If jf(ii).IndexOf("）") = -1 Then
                                    jf(ii) = jf(ii) + ")"
                                Else
                                    jf(ii) = jf(ii).Replace("）", ")")
                                End If
                            End If
                            e.Graphics.DrawString(jf(ii), fontjf, bsjf, 20 + yu * 180 + 50, 30 + x * 40 - 16)
                        End If
                    End If
                Next
                ' Closes the last entry row, then draws field 5, "剂" and field 6 ten pixels lower
                ' than the normal row position, and reserves another row.
                x = x + 1
                e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                e.Graphics.DrawString(jjld(5) + "剂     " + jjld(6), font1, bs, 120, 40 + x * 40)
                x = x + 1
            End If
xcxh:
            ' Separators go only between entries, never after the last one. They span
            ' ConditionRecordBox's width, not this panel's.
            If i <> chufangshuju.Count - 1 Then
                e.Graphics.DrawLine(jbxxqscf, 10, 20 + x * 40, ConditionRecordBox.Width - 10, 20 + x * 40)
            End If
            ' Exactly one offset is added per chufangshuju item, including empty or malformed
            ' ones, so list index i matches data index i.
            PrescriptionListBox.Items.Add(20 + x * 40)
        Next
        ' Height is 40 + x * 40 with a floor of 200. For example, x=5 gives 240 and x=3 gives 160,
        ' which is raised to 200.
        If 40 + x * 40 > 200 Then
            chufang.Height = 40 + x * 40
        Else
            chufang.Height = 200
        End If
        PbsizeChange(1)
    End Sub
    Private Sub PrescriptionClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)                '添加处方
        Dim frmcf As New chufangmiaoba
        ' The flag is set before the dialog opens and is not cleared here. PrescriptionMouseUp
        ' reads it.
        IsPrescriptionEditing = True

        ' Only an OK result triggers the reload and repaint. Any other result leaves the panel
        ' unchanged.
        If frmcf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            chachuf(CurrentIndex.ToString)
            chufang.Refresh()
            Me.Refresh()
            neir_mb.Focus()
        End If
    End Sub
    Private Sub PrescriptionMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)                  '鼠标按下
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub PrescriptionMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)                  '鼠标弹起
        ' Once a click has set the editing flag, releasing the mouse shows Normal instead of
        ' Hover.
        If IsPrescriptionEditing Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub PrescriptionMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)                                    '鼠标经过
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub PrescriptionMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)                                    '鼠标离开
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
    ''' <summary>
    ''' Same logic as AddButtonPaint, with a gold and brown palette and a brown label in the Normal
    ''' state.
    ''' </summary>
    Private Sub AddPrescriptionButtonPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)                  '按钮绘制
        Dim lgbs As Drawing2D.LinearGradientBrush
        Dim cbl As Drawing2D.ColorBlend
        Dim bs As Brush
        Dim btnName As String
        Dim btnNamex As Integer
        Dim statRect As New RectangleF(0, 0, sender.Width, sender.Height)
        lgbs = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        bs = Brushes.White
        btnName = "添 加"
        btnNamex = 20
        cbl = New Drawing2D.ColorBlend(3)
        cbl.Colors = {Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 246, 224, 154)}
        cbl.Positions = {0, 0.5F, 1}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                lgbs.Dispose()
                lgbs = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.White, Color.FromArgb(255, 245, 217, 132))
                bs = New SolidBrush(Color.Brown)
            Case btmuzhuangtai.悬停
                lgbs.InterpolationColors = cbl '线性渐变量
                bs = Brushes.Orange
                btnName = btnName.Remove(1, 1)
                btnNamex = 24
            Case btmuzhuangtai.按下
                cbl.Colors = {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 246, 224, 154)}
                cbl.Positions = {0, 0.5F, 1}
                lgbs.InterpolationColors = cbl '线性渐变量
                bs = Brushes.Orange
        End Select
        e.Graphics.FillRectangle(lgbs, statRect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(btnName, font1, bs, btnNamex, 4)
        lgbs.Dispose()
        ' As in the other button, only the Normal state's SolidBrush is owned here and disposed.
        If sender.Tag = btmuzhuangtai.正常 Then bs.Dispose()
    End Sub
    '******疗效********
    Private Sub EffectPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Mirrors chufangP for EffectData, using blue colours.
        Dim jbxxqscf As New System.Drawing.Pen(Color.FromArgb(255, 112, 192, 255), 2) '基本信息分割线
        Dim jbxqsjv() As RectangleF = {New RectangleF(10, 10, EffectBox.Width - 20, EffectBox.Height - 20)}
        e.Graphics.DrawRectangles(jbxxqscf, jbxqsjv)                                  '画矩形
        Dim lgbs As New Drawing2D.LinearGradientBrush(New PointF(0, 11), New PointF(0, 50), Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252))
        Dim statRectjbx As New Rectangle(12, 11, BasicInfoBox.Width - 23, 39)
        e.Graphics.FillRectangle(lgbs, statRectjbx)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim bs As New SolidBrush(Color.FromArgb(255, 89, 102, 214))
        e.Graphics.DrawString("疗效：", font1, bs, 20, 20)
        Dim x As Integer = 1
        Dim bsjbc As New SolidBrush(Color.Black)
        ' Labels for fields 1 to 3 of each effect record. Field ii is labelled by msz(ii - 1).
        Dim msz() As String = {"疗效描述", "疗效评价", "疗效变化分析"}        '初始化数值
        EffectListBox.Items.Clear()
        If BasicInfoData = "" Then Exit Sub
        If EffectData.Count = 0 Then Exit Sub
        ' A single empty entry resets the panel to the 200-pixel minimum, as in the prescription
        ' panel.
        If EffectData.Count = 1 And EffectData(0) = "" Then
            EffectBox.Height = 200
            PbsizeChange(1)
            Exit Sub
        End If
        For i As Integer = 0 To EffectData.Count - 1
            If EffectData(i) <> "" Then '如果数据不为空
                Dim py() As String = EffectData(i).Split("^")         '拆分数据
                ' A record needs exactly four ^-separated fields: a date, then the three texts.
                ' Any other count skips to xclx, so the record gets only a separator and an
                ' offset.
                If py.Count <> 4 Then GoTo xclx '执行下一循环
                If py(0) <> "" Then
                    e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    e.Graphics.DrawString("评价日期:" + py(0), font1, bsjbc, 20, 30 + x * 40)
                End If
                x = x + 1
                For ii As Integer = 1 To py.Count - 1
                    If py(ii) <> "" Then
                        ' The text wraps at ConditionRecordBox.Width - 280. A height of 10000
                        ' leaves its vertical extent effectively unbounded.
                        Dim szhK As System.Drawing.SizeF = New Drawing.SizeF(ConditionRecordBox.Width - 280, 10000)
                        Dim szhDY As System.Drawing.SizeF = e.Graphics.MeasureString(py(ii), font1, szhK)
                        ' The measured height is converted to grid rows at 24 pixels per line,
                        ' rounded by the Integer conversion. For example, a height of 72 gives 3,
                        ' so the next field starts three 40-pixel rows lower.
                        Dim stH As Integer = szhDY.Height / 24             '行数
                        ' The wrapped text starts at x 160, to the right of its label, and its
                        ' rectangle takes the measured size.
                        Dim statRectpy As New RectangleF(160, 30 + x * 40, szhDY.Width, szhDY.Height)
                        Using sf As New Drawing.StringFormat()
                            sf.Alignment = Drawing.StringAlignment.Near
                            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                            e.Graphics.DrawString(msz(ii - 1) + ":", font1, bsjbc, 20, 30 + x * 40)
                            e.Graphics.DrawString(py(ii), font1, Brushes.Black, statRectpy, sf)
                        End Using
                        x = x + stH
                    End If
                Next
xclx:
            End If
            If i <> EffectData.Count - 1 Then
                e.Graphics.DrawLine(jbxxqscf, 10, 20 + x * 40, ConditionRecordBox.Width - 10, 20 + x * 40)
            End If
            ' One offset is recorded per EffectData item, including skipped ones, so list index i
            ' matches data index i.
            EffectListBox.Items.Add(20 + x * 40)
        Next
        ' The panel height follows the same rule as the prescription panel: 40 + x * 40, with a
        ' floor of 200.
        If 40 + x * 40 > 200 Then
            EffectBox.Height = 40 + x * 40
        Else
            EffectBox.Height = 200
        End If
        PbsizeChange(1)
    End Sub
    Private Sub EffectClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)                    '添加疗效
        Dim frmly As New TreatmentEvaluationForm
        ' EffectMouseUp reads this flag to decide between the Normal and Hover states after the
        ' dialog.
        IsEffectEditing = True
        If frmly.ShowDialog() = Windows.Forms.DialogResult.OK Then
            chaliaoxiao(CurrentIndex.ToString)
            EffectBox.Refresh()
            Me.Refresh()
            neir_mb.Focus()
        End If
    End Sub
    Private Sub EffectMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)                     '鼠标按下
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub EffectMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)                             '鼠标弹起
        ' After a click has set IsEffectEditing, releasing the mouse leaves the button in Normal
        ' rather than Hover.
        If IsEffectEditing Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub EffectMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)                                    '鼠标经过
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub EffectMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)                                    '鼠标离开
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
End Class
