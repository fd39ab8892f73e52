' Runs the three tool labels beside the diagnosis, cause and order lists of the main form. Each
' label's Tag holds a btmuzhuangtai state. The enter, leave and click handlers set that state, and
' the paint handlers read it to choose a gradient and a caption. Mouse-move handlers compare the
' pointer's Y with row boundaries kept in a list box, move the tool labels onto the hovered row
' and store its index. The click handlers use that index to pick a code from a caret-separated
' string, open an editor or delete the record, then reload the list for CurrentIndex.
Partial Public Class Frmzhumianban
    Inherits Form

#Region "诊断标签事件"

    Private Sub DiagnosisLabelMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Setting Tag back to normal and calling Refresh repaints at once, so DiagnosisLabelPaint
        ' draws the resting look as soon as the pointer leaves.
        sender.Tag = btmuzhuangtai.正常
        sender.Refresh()
    End Sub
    Private Sub DiagnosisLabelClick(ByVal sender As Object, ByVal e As EventArgs)

        ' The pressed look is painted before any modal dialog opens, so it stays visible while the
        ' dialog runs.
        sender.Tag = btmuzhuangtai.按下
        sender.Refresh()
        ' The handler dispatches on the visible caption, so these literals must match the label
        ' texts exactly, including the middle space.
        Select Case sender.Text
            Case "添 加"
                Dim zdxj As New DiagnosisEditorForm
                If zdxj.ShowDialog() = DialogResult.OK Then
                    ' On OK the diagnosis list is reloaded for the current record so the new entry
                    ' appears, and focus goes back to neir_mb.
                    chazd(Me.CurrentIndex.ToString())
                    Me.zhenduan.Refresh()
                    Me.Refresh()
                    Me.neir_mb.Focus()
                End If
                Exit Select
            Case "修 改"
                If Me._diagnosisCode <> "" Then
                    ' Remove(0, 1) drops the leading separator before the split, so "^12^15" gives
                    ' {"12", "15"}, and entry n pairs with row n of zdsj_list.
                    Dim bhz() As String = Me._diagnosisCode.Remove(0, 1).Split("^")
                    ' _diagnosisSelectedIndex comes from zhenduanMM. Both the code array and the
                    ' display list must have that index, otherwise the click does nothing.
                    If Me._diagnosisSelectedIndex < bhz.Count And Me.zdsj_list.Items.Count > Me._diagnosisSelectedIndex Then
                        Dim xg As New DiagnosisEditorForm
                        ' The editor receives the row's display text and its code joined by "$".
                        xg.daoruzdxg = Me.zdsj_list.Items(Me._diagnosisSelectedIndex) & "$" & bhz(Me._diagnosisSelectedIndex)
                        If xg.ShowDialog() = DialogResult.OK Then
                            chazd(Me.CurrentIndex.ToString())
                            Me.zhenduan.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If


                Exit Select
            Case "删 除"
                If Me._diagnosisCode <> "" Then
                    Dim bhz() As String = Me._diagnosisCode.Remove(0, 1).Split("^")
                    ' Only the code array is bounds-checked here. After confirmation, delzd gets
                    ' the hovered row's code and the list is reloaded.
                    If Me._diagnosisSelectedIndex < bhz.Count Then
                        If MessageBox.Show("确定要删除当前病情记录吗？", "提示信息！", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                            delzd(bhz(Me._diagnosisSelectedIndex))
                            chazd(Me.CurrentIndex.ToString())
                            Me.zhenduan.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If
                Exit Select
        End Select
    End Sub
    Private Sub DiagnosisLabelPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' Any Tag outside the three cases, such as an unset Tag, keeps the initial Brown-to-gold
        ' brush and white text.
        Dim grect As New RectangleF(0, 0, sender.Width, sender.Height)

        Dim PointF1 As New PointF(0.0F, 0.0F)
        Dim PointF2 As New PointF(0.0F, sender.Height)
        Dim blend As Drawing2D.ColorBlend
        Dim lg As New Drawing2D.LinearGradientBrush(PointF1, PointF2, Color.Brown, Color.FromArgb(255, 245, 217, 132))
        Dim textBrush As Brush = Brushes.White
        Dim caption As String = sender.Text
        Dim captionX As Integer = 15
        blend = New Drawing2D.ColorBlend(3)
        With blend
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        ' sender is Object, so Tag, Text, Width and Height are resolved late-bound at run time.
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                PointF2 = New PointF(0.0F, 0.0F)
                PointF1 = New PointF(0.0F, sender.Height)
                lg.Dispose()
                ' In the normal state the first brush is disposed and replaced by one running from
                ' white at the top to light blue at the bottom.
                lg = New Drawing2D.LinearGradientBrush(PointF2, PointF1, Color.White, Color.FromArgb(255, 192, 223, 252))
                ' Only this case creates its own brush. That is why the last line disposes the
                ' text brush in the normal state only: Brushes.Orange and Brushes.White are shared
                ' and must not be disposed.
                textBrush = New SolidBrush(Color.FromArgb(255, 89, 102, 214))

                Exit Select
            Case btmuzhuangtai.悬停
                '经过
                lg.InterpolationColors = blend
                ' The hover state keeps the first brush but overrides its two end colours with the
                ' three-stop blend: pale blue, then white in the middle, then light blue.
                textBrush = Brushes.Orange
                ' Removing index 1 takes out the space, so "修 改" becomes "修改". The text then
                ' starts at 19 instead of 15 to make up for the shorter caption. The caption needs
                ' at least two characters.
                caption = caption.Remove(1, 1)
                captionX = 19

                Exit Select
            Case btmuzhuangtai.按下
                '之后


                With blend
                    ' The pressed state reorders the stops so white sits at the top, which shifts
                    ' the highlight compared with hover.
                    .Colors = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252)}
                    .Positions = New Single() {0.0F, 0.5F, 1.0F}
                End With
                lg.InterpolationColors = blend
                textBrush = Brushes.Orange

                Exit Select
        End Select


        ' The full label rectangle is filled first, and the caption is then drawn over it with
        ' antialiasing.
        e.Graphics.FillRectangle(lg, grect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        ' Text is drawn 4 pixels from the top, starting at X = captionX.
        e.Graphics.DrawString(caption, Me.font1, textBrush, captionX, 4)
        ' The gradient brush is freed in every case, because each paint call creates its own.
        lg.Dispose()
        If sender.Tag = btmuzhuangtai.正常 Then textBrush.Dispose()
    End Sub
    Private Sub zhenduanME(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub zhenduanML(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Private Sub zhenduanMM(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' labelTop is the labels' Top for the first row. Lower rows add the previous row's bottom
        ' to it.
        Dim labelTop As Integer = 15
        Dim rowBottom As Integer


        ' Items holds each row's bottom Y in pixels, converted implicitly to Integer. For example,
        ' with {40, 90, 150} and e.Y = 100, i = 1 fails both tests. At i = 2, 100 lies between 90
        ' and 150, so the labels move to 105 and the index becomes 2.
        If Me.DiagnosisListBox.Items.Count > 1 Then
            For i As Integer = 1 To Me.DiagnosisListBox.Items.Count - 1
                rowBottom = Me.DiagnosisListBox.Items(i)
                ' The first-row test runs on every pass and does not exit the loop. A pointer
                ' below the last bottom changes nothing.
                If e.Y <= Me.DiagnosisListBox.Items(0) Then
                    For m As Integer = 0 To 2
                        Me.DiagnosisToolLabels(m).Top = labelTop
                    Next
                    Me._diagnosisSelectedIndex = 0
                ElseIf e.Y <= rowBottom And e.Y >= Me.DiagnosisListBox.Items(i - 1) Then
                    For m As Integer = 0 To 2
                        Me.DiagnosisToolLabels(m).Top = labelTop + Me.DiagnosisListBox.Items(i - 1)
                    Next
                    Me._diagnosisSelectedIndex = i
                    Exit For
                End If

            Next

        ElseIf Me.DiagnosisListBox.Items.Count = 1 Then
            For m As Integer = 0 To 2
                Me.DiagnosisToolLabels(m).Top = labelTop
            Next
            Me._diagnosisSelectedIndex = 0
        ElseIf Me.DiagnosisListBox.Items.Count = 0 Then
            For m As Integer = 0 To 2
                Me.DiagnosisToolLabels(m).Top = labelTop
            Next
        End If

    End Sub

#End Region
#Region "病因标签事件"
    Private Sub CauseLabelMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' CauseLabelPaint reads this Tag, mirroring the diagnosis handlers.
        sender.Tag = btmuzhuangtai.悬停
        sender.Refresh()
    End Sub
    Private Sub CauseLabelMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.Refresh()

    End Sub
    Private Sub CauseLabelClick(ByVal sender As Object, ByVal e As EventArgs)

        sender.Tag = btmuzhuangtai.按下
        sender.Refresh()
        Select Case sender.Text
            Case "添 加"
                Dim zdxj As New CauseTriggerForm
                ' The flag is set before the dialog is shown, and this handler never clears it.
                Me.IsCauseDialogOpen = True
                If zdxj.ShowDialog() = DialogResult.OK Then
                    ' The cause list is reloaded for the current record after OK, so the new entry
                    ' appears.
                    chabingyin(Me.CurrentIndex.ToString())
                    Me.bingyin.Refresh()
                    Me.Refresh()
                    Me.neir_mb.Focus()
                End If
                Exit Select
            Case "修 改"
                If Me.bybhstr <> "" Then
                    ' bybhstr has the same leading-separator, caret-joined format as
                    ' _diagnosisCode, and its entries pair with rows of bysj_list.
                    Dim bhz() As String = Me.bybhstr.Remove(0, 1).Split("^")
                    If Me._causeSelectedIndex < bhz.Count And Me.bysj_list.Items.Count > Me._causeSelectedIndex Then
                        Dim xg As New CauseTriggerForm()
                        ' Unlike the diagnosis and order editors, the cause editor receives text
                        ' and code joined by "^" instead of "$".
                        xg.ImportedData = Me.bysj_list.Items(Me._causeSelectedIndex) & "^" & bhz(Me._causeSelectedIndex)
                        If xg.ShowDialog() = DialogResult.OK Then
                            chabingyin(Me.CurrentIndex.ToString())
                            Me.bingyin.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If

                Exit Select
            Case "删 除"
                If Me.bybhstr <> "" Then
                    Dim bhz() As String = Me.bybhstr.Remove(0, 1).Split("^")
                    If Me._causeSelectedIndex < bhz.Count Then
                        If MessageBox.Show("确定要删除当前病情记录吗？", "提示信息！", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                            ' delby receives the code at the hovered index, then chabingyin
                            ' reloads the list.
                            delby(bhz(Me._causeSelectedIndex))
                            chabingyin(Me.CurrentIndex.ToString())
                            Me.bingyin.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If
                Exit Select
        End Select
    End Sub
    Private Sub CauseLabelPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' Paints the same way as DiagnosisLabelPaint but in gold tones. Any other Tag value again
        ' gives the Brown-to-gold default.
        Dim grect As New RectangleF(0, 0, sender.Width, sender.Height)

        Dim PointF1 As New PointF(0.0F, 0.0F)
        Dim PointF2 As New PointF(0.0F, sender.Height)
        Dim blend As Drawing2D.ColorBlend
        Dim lg As New Drawing2D.LinearGradientBrush(PointF1, PointF2, Color.Brown, Color.FromArgb(255, 245, 217, 132))
        Dim textBrush As Brush = Brushes.White
        Dim caption As String = sender.Text
        Dim captionX As Integer = 15
        blend = New Drawing2D.ColorBlend(3)
        With blend
            .Colors = New Color() {Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 246, 224, 154)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                PointF2 = New PointF(0.0F, 0.0F)
                PointF1 = New PointF(0.0F, sender.Height)
                lg.Dispose()
                lg = New Drawing2D.LinearGradientBrush(PointF2, PointF1, Color.White, Color.FromArgb(255, 245, 217, 132))
                ' The normal state uses brown text on a white-to-gold gradient. This brush is
                ' created here, so it is disposed at the end.
                textBrush = New SolidBrush(Color.Brown)

                Exit Select
            Case btmuzhuangtai.悬停
                '经过
                lg.InterpolationColors = blend
                textBrush = Brushes.Orange
                ' Hover drops the middle space and moves the text to X = 19, just as on the
                ' diagnosis labels.
                caption = caption.Remove(1, 1)
                captionX = 19

                Exit Select
            Case btmuzhuangtai.按下
                '之后


                With blend
                    .Colors = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 246, 224, 154)}
                    .Positions = New Single() {0.0F, 0.5F, 1.0F}
                End With
                lg.InterpolationColors = blend
                textBrush = Brushes.Orange

                Exit Select
        End Select


        e.Graphics.FillRectangle(lg, grect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(caption, Me.font1, textBrush, captionX, 4)
        lg.Dispose()
        ' Only the normal state owns its text brush. The shared orange and white brushes are left
        ' alone.
        If sender.Tag = btmuzhuangtai.正常 Then textBrush.Dispose()
    End Sub
    ''' <summary>
    ''' This handler and bingyinML are empty, so entering or leaving the cause panel does nothing.
    ''' </summary>
    Private Sub bingyinME(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub bingyinML(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Private Sub bingyinMM(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim labelTop As Integer = 15
        Dim rowBottom As Integer


        ' Same boundary search as zhenduanMM, here on CauseListBox. It sets _causeSelectedIndex
        ' for CauseLabelClick and moves CauseToolLabels onto the hovered row.
        If Me.CauseListBox.Items.Count > 1 Then
            For i As Integer = 1 To Me.CauseListBox.Items.Count - 1
                rowBottom = Me.CauseListBox.Items(i)
                If e.Y <= Me.CauseListBox.Items(0) Then
                    For m As Integer = 0 To 2
                        Me.CauseToolLabels(m).Top = labelTop
                    Next
                    Me._causeSelectedIndex = 0
                ElseIf e.Y <= rowBottom And e.Y >= Me.CauseListBox.Items(i - 1) Then
                    For m As Integer = 0 To 2
                        Me.CauseToolLabels(m).Top = labelTop + Me.CauseListBox.Items(i - 1)
                    Next
                    Me._causeSelectedIndex = i
                    Exit For
                End If

            Next

        ElseIf Me.CauseListBox.Items.Count = 1 Then
            For m As Integer = 0 To 2
                Me.CauseToolLabels(m).Top = labelTop
            Next
            Me._causeSelectedIndex = 0
        ElseIf Me.CauseListBox.Items.Count = 0 Then
            For m As Integer = 0 To 2
                Me.CauseToolLabels(m).Top = labelTop
            Next
        End If

    End Sub
#End Region
#Region "医嘱标签事件"
    Private Sub OrderLabelMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' Hover state for the order labels, stored in Tag and shown by forcing a repaint.
        sender.Tag = btmuzhuangtai.悬停
        sender.Refresh()
    End Sub
    Private Sub OrderLabelMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.Refresh()

    End Sub
    Private Sub OrderLabelClick(ByVal sender As Object, ByVal e As EventArgs)

        sender.Tag = btmuzhuangtai.按下
        sender.Refresh()
        Select Case sender.Text
            Case "添 加"
                Dim zdxj As New OrderEditorDialog
                ' IsOrderDialogOpen is raised before the dialog and is not reset in this handler.
                Me.IsOrderDialogOpen = True
                If zdxj.ShowDialog() = DialogResult.OK Then
                    ' chayizhu reloads the order list for CurrentIndex after OK, and OrderBox is
                    ' then repainted.
                    chayizhu(Me.CurrentIndex.ToString())
                    Me.OrderBox.Refresh()
                    Me.Refresh()
                    Me.neir_mb.Focus()
                End If
                Exit Select
            Case "修 改"
                If Me._orderCode <> "" Then
                    ' _orderCode is split like the other code strings. Its entries pair with rows
                    ' of yzsj_list through _orderSelectedIndex.
                    Dim bhz() As String = Me._orderCode.Remove(0, 1).Split("^")
                    If Me._orderSelectedIndex < bhz.Count And Me.yzsj_list.Items.Count > Me._orderSelectedIndex Then
                        Dim xg As New OrderEditorDialog
                        ' The order editor gets the display row and its code joined by "$".
                        xg.daoruyzshuju = Me.yzsj_list.Items(Me._orderSelectedIndex) & "$" & bhz(Me._orderSelectedIndex)
                        If xg.ShowDialog() = DialogResult.OK Then
                            chayizhu(Me.CurrentIndex.ToString())
                            Me.OrderBox.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If

                Exit Select
            Case "删 除"
                If Me._orderCode <> "" Then
                    Dim bhz() As String = Me._orderCode.Remove(0, 1).Split("^")
                    If Me._orderSelectedIndex < bhz.Count Then
                        If MessageBox.Show("确定要删除当前病情记录吗？", "提示信息！", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                            ' After confirmation, delyz removes the hovered order's code, and the
                            ' list is reloaded and repainted.
                            delyz(bhz(Me._orderSelectedIndex))
                            chayizhu(Me.CurrentIndex.ToString())
                            Me.OrderBox.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If
                Exit Select
        End Select
    End Sub
#End Region

End Class
