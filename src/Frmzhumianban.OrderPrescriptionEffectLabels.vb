' Custom-paints and drives groups of small caption labels that sit beside three lists: orders,
' prescriptions and effects. Each label keeps its look (normal, hover, pressed) as a btmuzhuangtai
' value in its Tag. The enter, leave and click handlers set that Tag and call Refresh, and the
' paint handlers read it to choose the gradient, text colour, drawn text and x offset. The
' mouse-move handlers compare the pointer's Y with integer boundaries stored as list-box items,
' move a label group beside the matching row and store that row's index. The click handlers then
' use the stored index to pick an entry from a '^'-separated code string and from a parallel list,
' so a mouse move must happen before a click for the index to be current.
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a brown-to-yellow brush with white text first, so a Tag matching none of the three
    ''' states is drawn that way. Normal replaces the brush and creates its own text brush. Hover
    ''' and pressed keep the brush's geometry but overwrite its colours with a three-stop blend and
    ''' use orange text.
    ''' </summary>
    Private Sub OrderLabelPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim fontBrush As Brush
        Dim ColorBends As Drawing2D.ColorBlend
        Dim wbzfc As String
        Dim zwsp As Integer
        ' Late-bound: sender must expose Width, Height, Text and Tag. The rectangle covers the
        ' whole label from 0,0.
        Dim rect As New RectangleF(0, 0, sender.Width, sender.Height)

        Dim linearBrush2 As Drawing2D.LinearGradientBrush
        ' The gradient runs from y 0 to y Height, so the colour changes only down the label, never
        ' across it.
        linearBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), _
                                                        Color.Brown, Color.FromArgb(255, 245, 217, 132))
        fontBrush = Brushes.White
        wbzfc = sender.Text
        ' zwsp is the text's x position; y stays fixed at 4.
        zwsp = 15
        ColorBends = New Drawing2D.ColorBlend(3)
        With ColorBends
            ' Hover blend: pale blue at the top, white at the midpoint 0.5, light blue at the
            ' bottom. Setting InterpolationColors replaces the two end colours given to the
            ' constructor.
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        Select Case sender.Tag
            Case btmuzhuangtai.正常 'MouseOut状态
                ' The fallback brush is disposed before its variable is reused; the replacement is
                ' disposed at the end of the method.
                linearBrush2.Dispose()
                linearBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), _
                                                        Color.White, Color.FromArgb(255, 192, 223, 252))
                ' This is the only state that creates its own text brush. White and Orange come
                ' from the shared Brushes class, which is why the disposal at the end is limited
                ' to this state.
                fontBrush = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停 'MouseOver状态
                linearBrush2.InterpolationColors = ColorBends
                fontBrush = Brushes.Orange
                ' Drops the character at index 1, so a caption such as '添 加' is drawn as '添加'.
                ' Text itself is unchanged, so the click handlers still match the spaced caption.
                ' This throws if the caption has fewer than two characters.
                wbzfc = wbzfc.Remove(1, 1)
                ' The shorter string starts 4 pixels further right, at 19 instead of 15.
                zwsp = 19
            Case btmuzhuangtai.按下 '鼠标点击状态
                ColorBends = New Drawing2D.ColorBlend(3)
                With ColorBends
                    ' Pressed uses the hover stops with the first two colours swapped, putting
                    ' white at the top.
                    .Colors = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252)}
                    .Positions = New Single() {0.0F, 0.5F, 1.0F}
                End With
                linearBrush2.InterpolationColors = ColorBends
                fontBrush = Brushes.Orange
        End Select
        '绘制背景
        e.Graphics.FillRectangle(linearBrush2, rect)
        '绘制采变后的文本
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        ' The text is drawn at (zwsp, 4) with no measuring or clipping.
        e.Graphics.DrawString(wbzfc, font1, fontBrush, zwsp, 4)
        linearBrush2.Dispose()
        ' Reads Tag again, so it must still hold the value the Select Case used; only in that
        ' state is fontBrush owned here.
        If sender.Tag = btmuzhuangtai.正常 Then fontBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Empty handler: entering the order area moves nothing; only YizhuMouseMove positions the
    ''' labels.
    ''' </summary>
    Private Sub YizhuMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub YizhuMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Reads OrderListBox items as ascending integer boundaries: item 0 ends row 0 and item i ends
    ''' row i. The three order labels move to 15 plus the start of the hit row, and
    ''' _orderSelectedIndex records that row. Example with items {40, 90, 150} and e.Y = 100: at i =
    ''' 1 neither case holds; at i = 2, 100 lies in 90..150, so Top becomes 105 and the index
    ''' becomes 2.
    ''' </summary>
    Private Sub YizhuMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As Integer
        Dim p As Integer
        Dim top As Integer = 15
        If OrderListBox.Items.Count > 1 Then
            ' A Y past the last boundary matches nothing, so the labels and the index keep their
            ' previous values.
            For i = 1 To OrderListBox.Items.Count - 1
                p = OrderListBox.Items(i)
                Select Case True
                    ' Select Case True takes the first true case, so a Y at or above item 0 always
                    ' means row 0. This branch has no Exit For and simply repeats on each pass.
                    Case e.Y <= OrderListBox.Items(0) '0至第一个元素所拥有的代表值顶部的宽度
                        ' Indexes 0 to 2: OrderToolLabels must hold at least three labels.
                        For t As Integer = 0 To 2
                            OrderToolLabels(t).Top = top
                        Next
                        _orderSelectedIndex = 0
                    ' Both bounds are inclusive, and the loop exits at the first hit. So a Y equal
                    ' to item i falls in row i, the row that boundary ends.
                    Case e.Y <= p And e.Y >= OrderListBox.Items(i - 1) '每个元素所拥有的代表值转变为顶部的宽度---转变为第一区间的宽度
                        For t As Integer = 0 To 2
                            OrderToolLabels(t).Top = top + OrderListBox.Items(i - 1)
                        Next
                        _orderSelectedIndex = i
                        Exit For
                End Select
            Next
        ElseIf OrderListBox.Items.Count = 1 Then
            ' With one boundary there is only row 0, so Y is not examined.
            For i = 0 To 2
                OrderToolLabels(i).Top = top
            Next
            _orderSelectedIndex = 0
        ElseIf OrderListBox.Items.Count = 0 Then
            ' With no items, the labels return to the top, but _orderSelectedIndex keeps whatever
            ' value it had.
            For i = 0 To 2
                OrderToolLabels(i).Top = top
            Next
        End If

    End Sub
    Private Sub PrescriptionLabelMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Refresh repaints at once, so PrescriptionLabelPaint sees the new Tag immediately.
        sender.Tag = btmuzhuangtai.悬停
        sender.Refresh()
    End Sub

    Private Sub PrescriptionLabelMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.Refresh()
    End Sub

    ''' <summary>
    ''' The pressed look lasts until MouseLeave resets the Tag. Each path that changes data reruns
    ''' chachuf with CurrentIndex as text, repaints, and focuses neir_mb, and does so only after the
    ''' change is confirmed.
    ''' </summary>
    Private Sub PrescriptionLabelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.Refresh()
        ' Matches the caption with its space; the hover painter removes the space only when
        ' drawing.
        Select Case sender.Text
            Case "添 加"
                Dim cfmb As New chufangmiaoba
                ' On Cancel nothing further happens.
                If cfmb.ShowDialog() = DialogResult.OK Then
                    chachuf(CurrentIndex.ToString)
                    chufang.Refresh()
                    Me.Refresh()
                    neir_mb.Focus()
                End If
            Case "修 改"
                Dim cfsj As String
                ' The first character of PrescriptionCodes is dropped before splitting on '^'.
                ' Example: '^A^B' becomes 'A^B' and then {'A','B'}, so index 1 picks 'B'. An empty
                ' string skips the action entirely.
                If PrescriptionCodes <> "" Then
                    cfsj = PrescriptionCodes.Remove(0, 1)
                    Dim cfsj_zb() As String = cfsj.Split("^"c)
                    ' _prescriptionToolIndex comes from chufangMM. It must index both the split
                    ' codes and cfsj_list, and each is checked separately.
                    If _prescriptionToolIndex < cfsj_zb.Count Then
                        If cfsj_list.Items.Count > _prescriptionToolIndex Then '判断当前点击的病情记录是否已经存在于处方病情列表中，存在即进行操作
                            Dim cfmb As New chufangmiaoba
                            ' The dialog receives the list entry and its code joined with '$'.
                            cfmb.ImportedPrescription = cfsj_list.Items(_prescriptionToolIndex) & "$" & cfsj_zb(_prescriptionToolIndex)
                            If cfmb.ShowDialog() = DialogResult.OK Then
                                chachuf(CurrentIndex.ToString)
                                chufang.Refresh()
                                Me.Refresh()
                                neir_mb.Focus()
                            End If
                        End If
                    End If
                End If
            Case "删 除"
                Dim cfsj As String
                If PrescriptionCodes <> "" Then
                    cfsj = PrescriptionCodes.Remove(0, 1)
                    Dim cfsj_zb() As String = cfsj.Split("^"c)
                    ' Only the code array is checked, because only the code is passed on.
                    If _prescriptionToolIndex < cfsj_zb.Count Then
                        If MessageBox.Show("确定要删除当前病情记录吗？", "提示信息！", _
                            MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
                            ' The selected code is passed to DeletePrescription before the views
                            ' are refreshed.
                            DeletePrescription(cfsj_zb(_prescriptionToolIndex))
                            chachuf(CurrentIndex.ToString)
                            chufang.Refresh()
                            Me.Refresh()
                            neir_mb.Focus()
                        End If
                    End If
                End If
            Case "打 印"
                Dim cfsj As String
                If PrescriptionCodes <> "" Then
                    cfsj = PrescriptionCodes.Remove(0, 1)
                    Dim cfsj_zb() As String = cfsj.Split("^"c)
                    If _prescriptionToolIndex < cfsj_zb.Count Then
                        If cfsj_list.Items.Count > _prescriptionToolIndex Then '判断当前点击的病情记录是否已经存在于处方病情列表中，存在即进行操作
                            ' Only the list entry, not the code, is handed over. Show returns
                            ' immediately rather than waiting like ShowDialog.
                            Dayin.PrescriptionText = cfsj_list.Items(_prescriptionToolIndex)
                            Dayin.Show()
                        End If
                    End If
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Same states as OrderLabelPaint, with the brown-and-yellow set of colours.
    ''' </summary>
    Private Sub PrescriptionLabelPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim fontBrush As Brush
        Dim ColorBends As Drawing2D.ColorBlend
        Dim wbzfc As String
        Dim zwsp As Integer
        Dim rect As New RectangleF(0, 0, sender.Width, sender.Height)

        Dim linearBrush2 As Drawing2D.LinearGradientBrush
        linearBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), _
                                                        Color.Brown, Color.FromArgb(255, 245, 217, 132))
        fontBrush = Brushes.White
        wbzfc = sender.Text
        zwsp = 15
        ColorBends = New Drawing2D.ColorBlend(3)
        With ColorBends
            ' Hover blend: pale yellow at the top, white in the middle, deeper yellow at the
            ' bottom.
            .Colors = New Color() {Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 246, 224, 154)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        Select Case sender.Tag
            Case btmuzhuangtai.正常 'MouseOut状态
                linearBrush2.Dispose()
                linearBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), _
                                                        Color.White, Color.FromArgb(255, 245, 217, 132))
                ' The brown text brush is created only here, matching the single disposal at the
                ' end.
                fontBrush = New SolidBrush(Color.Brown)
            Case btmuzhuangtai.悬停 'MouseOver状态
                linearBrush2.InterpolationColors = ColorBends
                fontBrush = Brushes.Orange
                wbzfc = wbzfc.Remove(1, 1)
                zwsp = 19
            Case btmuzhuangtai.按下 '鼠标点击状态
                ColorBends = New Drawing2D.ColorBlend(3)
                With ColorBends
                    ' Pressed swaps the first two stops, putting white at the top.
                    .Colors = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 246, 224, 154)}
                    .Positions = New Single() {0.0F, 0.5F, 1.0F}
                End With
                linearBrush2.InterpolationColors = ColorBends
                fontBrush = Brushes.Orange
        End Select
        '绘制背景
        e.Graphics.FillRectangle(linearBrush2, rect)
        '绘制采变后的文本
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(wbzfc, font1, fontBrush, zwsp, 4)
        linearBrush2.Dispose()
        If sender.Tag = btmuzhuangtai.正常 Then fontBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Empty handler: entering the prescription area moves nothing by itself.
    ''' </summary>
    Private Sub chufangME(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub chufangML(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Same hit test as YizhuMouseMove, applied to PrescriptionListBox. It moves four labels and
    ''' sets _prescriptionToolIndex for PrescriptionLabelClick.
    ''' </summary>
    Private Sub chufangMM(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As Integer
        Dim p As Integer
        Dim top As Integer = 15
        If PrescriptionListBox.Items.Count > 1 Then
            For i = 1 To PrescriptionListBox.Items.Count - 1
                p = PrescriptionListBox.Items(i)
                Select Case True
                    Case e.Y <= PrescriptionListBox.Items(0) '0至第一个元素所拥有的代表值顶部的宽度
                        ' Indexes 0 to 3: PrescriptionToolLabels must hold at least four labels.
                        For t As Integer = 0 To 3
                            PrescriptionToolLabels(t).Top = top
                        Next
                        _prescriptionToolIndex = 0
                    Case e.Y <= p And e.Y >= PrescriptionListBox.Items(i - 1) '每个元素所拥有的代表值转变为顶部的宽度---转变为第一区间的宽度
                        For t As Integer = 0 To 3
                            PrescriptionToolLabels(t).Top = top + PrescriptionListBox.Items(i - 1)
                        Next
                        _prescriptionToolIndex = i
                        Exit For
                End Select
            Next
        ElseIf PrescriptionListBox.Items.Count = 1 Then
            For i = 0 To 3
                PrescriptionToolLabels(i).Top = top
            Next
            _prescriptionToolIndex = 0
        ElseIf PrescriptionListBox.Items.Count = 0 Then
            ' With no items, _prescriptionToolIndex keeps its old value, and
            ' PrescriptionLabelClick's bounds checks guard against a stale value.
            For i = 0 To 3
                PrescriptionToolLabels(i).Top = top
            Next
        End If

    End Sub
    Private Sub EffectLabelMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Refresh makes EffectLabelPaint redraw with the hover state at once.
        sender.Tag = btmuzhuangtai.悬停
        sender.Refresh()
    End Sub

    Private Sub EffectLabelMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.Refresh()
    End Sub

    ''' <summary>
    ''' Same flow as PrescriptionLabelClick, driven by TherapyCodes, lxsj_list and
    ''' _effectSelectedIndex. After an OK dialog or a confirmed delete, chaliaoxiao runs with
    ''' CurrentIndex as text and EffectBox repaints.
    ''' </summary>
    Private Sub EffectLabelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.Refresh()
        Select Case sender.Text
            Case "添 加"
                Dim lxmb As New TreatmentEvaluationForm
                ' IsEffectEditing is set before the add dialog opens and is not reset in this
                ' method.
                IsEffectEditing = True
                If lxmb.ShowDialog() = DialogResult.OK Then
                    chaliaoxiao(CurrentIndex.ToString)
                    EffectBox.Refresh()
                    Me.Refresh()
                    neir_mb.Focus()
                End If
            Case "修 改"
                Dim lxsj As String
                If TherapyCodes <> "" Then
                    ' Same leading-character removal and '^' split as the prescription codes.
                    lxsj = TherapyCodes.Remove(0, 1)
                    Dim lxsj_zb() As String = lxsj.Split("^"c)
                    ' _effectSelectedIndex picks the row in both lists, so they must be in the same
                    ' order.
                    If _effectSelectedIndex < lxsj_zb.Count Then
                        If lxsj_list.Items.Count > _effectSelectedIndex Then
                            Dim lxmb As New TreatmentEvaluationForm
                            ' Unlike the prescription path, the entry and code are joined with '^'
                            ' rather than '$'.
                            lxmb.ImportedRecord = lxsj_list.Items(_effectSelectedIndex) & "^" & lxsj_zb(_effectSelectedIndex)
                            If lxmb.ShowDialog() = DialogResult.OK Then
                                chaliaoxiao(CurrentIndex.ToString)
                                EffectBox.Refresh()
                                Me.Refresh()
                                neir_mb.Focus()
                            End If
                        End If
                    End If
                End If
            Case "删 除"
                Dim lxsj As String
                If TherapyCodes <> "" Then
                    lxsj = TherapyCodes.Remove(0, 1)
                    Dim lxsj_zb() As String = lxsj.Split("^"c)
                    If _effectSelectedIndex < lxsj_zb.Count Then
                        If MessageBox.Show("确定要删除当前病情记录吗？", "提示信息！", _
                            MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
                            ' After a delete, focus is not moved to neir_mb, unlike the other
                            ' paths.
                            dellx(lxsj_zb(_effectSelectedIndex))
                            chaliaoxiao(CurrentIndex.ToString)
                            EffectBox.Refresh()
                            Me.Refresh()
                        End If
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Same drawing as OrderLabelPaint, with the same blue colours.
    ''' </summary>
    Private Sub EffectLabelPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim fontBrush As Brush
        Dim ColorBends As Drawing2D.ColorBlend
        Dim wbzfc As String
        Dim zwsp As Integer
        Dim rect As New RectangleF(0, 0, sender.Width, sender.Height)

        Dim linearBrush2 As Drawing2D.LinearGradientBrush
        linearBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), _
                                                        Color.Brown, Color.FromArgb(255, 245, 217, 132))
        fontBrush = Brushes.White
        wbzfc = sender.Text
        zwsp = 15
        ColorBends = New Drawing2D.ColorBlend(3)
        With ColorBends
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        Select Case sender.Tag
            Case btmuzhuangtai.正常 'MouseOut状态
                linearBrush2.Dispose()
                linearBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), _
                                                        Color.White, Color.FromArgb(255, 192, 223, 252))
                fontBrush = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停 'MouseOver状态
                linearBrush2.InterpolationColors = ColorBends
                fontBrush = Brushes.Orange
                ' Same rule as the other painters: a caption shorter than two characters throws
                ' here.
                wbzfc = wbzfc.Remove(1, 1)
                zwsp = 19
            Case btmuzhuangtai.按下 '鼠标点击状态
                ColorBends = New Drawing2D.ColorBlend(3)
                With ColorBends
                    .Colors = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252)}
                    .Positions = New Single() {0.0F, 0.5F, 1.0F}
                End With
                linearBrush2.InterpolationColors = ColorBends
                fontBrush = Brushes.Orange
        End Select
        '绘制背景
        e.Graphics.FillRectangle(linearBrush2, rect)
        '绘制采变后的文本
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(wbzfc, font1, fontBrush, zwsp, 4)
        linearBrush2.Dispose()
        ' Again disposes only the brush created for the normal state.
        If sender.Tag = btmuzhuangtai.正常 Then fontBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Empty handler: entering or leaving does not reposition any labels.
    ''' </summary>
    Private Sub LiaoxiaoMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub LiaoxiaoMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
