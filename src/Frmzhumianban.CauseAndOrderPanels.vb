' Paints the cause/trigger panel (bingyin) and the order panel (OrderBox) as hand-drawn lists,
' along with their owner-drawn add buttons. The mouse handlers store a btmuzhuangtai state in the
' button's Tag and call refresh, and each Paint handler picks its gradient, text colour and
' caption from that Tag. Clicking an add button opens a modal dialog; on OK it calls chabingyin or
' chayizhu with CurrentIndex, then repaints. Each panel's Paint handler lays out the records in
' 40-pixel rows, resizes the panel to fit, calls PbsizeChange(1), and writes one y offset per
' record into CauseListBox or OrderListBox, which it clears first.
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form
#Region "病因诱因"
    ''添加病因诱因
    Private Sub AddButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' sender is late-bound, so Tag and refresh resolve at run time. Calling refresh forces an
        ' immediate repaint, so the pressed look shows while the button is held.
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub AddButtonMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' While IsDiagnosisDialogOpen is set, the button goes back to its normal look on release
        ' instead of the hover look.
        If IsDiagnosisDialogOpen Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub AddButtonMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub AddButtonMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
    ''' <summary>
    ''' Blue-palette button painter. It starts from defaults (a brown-to-gold brush, a white brush,
    ''' the caption "添 加" at x 20), and each Tag case overrides them. A Tag matching no case keeps
    ''' the defaults.
    ''' </summary>
    Private Sub AddButtonPaint2(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim mrxj As New Drawing.RectangleF(0, 0, sender.Width, sender.Height) '默认
        Dim qd As New Drawing.PointF(0, 0)
        Dim zd As New Drawing.PointF(0, sender.Height)
        Dim myLgBrush As New Drawing2D.LinearGradientBrush(qd, zd, Drawing.Color.Brown, Drawing.Color.FromArgb(255, 245, 217, 132)) '默认背景颜色
        Dim mypx As Drawing.Brush = Drawing.Brushes.White
        Dim mynr As String = "添 加"
        Dim mybc As Integer = 20
        Dim criBlend As New Drawing2D.ColorBlend(3)
        criBlend.Colors = New Drawing.Color() {Drawing.Color.FromArgb(255, 238, 246, 255), Drawing.Color.FromArgb(255, 255, 255, 255), Drawing.Color.FromArgb(255, 192, 223, 252)}
        criBlend.Positions = New Single() {0, 0.5, 1}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                zd = New Drawing.PointF(0, 0)
                qd = New Drawing.PointF(0, sender.Height)
                ' The default brush is disposed before it is replaced so its GDI handle is not
                ' left behind. The new gradient runs white at the top to light blue at the bottom.
                myLgBrush.Dispose()
                myLgBrush = New Drawing2D.LinearGradientBrush(zd, qd, Drawing.Color.White, Drawing.Color.FromArgb(255, 192, 223, 252))
                ' Only this case creates its own text brush. The other cases use shared stock
                ' brushes, which is why the brush is disposed at the end only in the normal state.
                mypx = New Drawing.SolidBrush(Drawing.Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停
                ' Hover keeps the default top-to-bottom endpoints but swaps the two-colour ramp
                ' for the three-stop blend: pale blue, white at the middle, light blue.
                myLgBrush.InterpolationColors = criBlend
                mypx = Drawing.Brushes.Orange
                ' Remove(1, 1) drops the middle space, so "添 加" becomes "添加", drawn at x 24
                ' instead of 20.
                mynr = mynr.Remove(1, 1)
                mybc = 24
            Case btmuzhuangtai.按下
                ' Pressed uses the same stops with the first two colours swapped, so white sits at
                ' the top edge instead of the middle.
                criBlend.Colors = New Drawing.Color() {Drawing.Color.FromArgb(255, 255, 255, 255), Drawing.Color.FromArgb(255, 238, 246, 255), Drawing.Color.FromArgb(255, 192, 223, 252)}
                criBlend.Positions = New Single() {0, 0.5, 1}
                myLgBrush.InterpolationColors = criBlend
                mypx = Drawing.Brushes.Orange
        End Select
        e.Graphics.FillRectangle(myLgBrush, mrxj)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(mynr, Me.font1, mypx, mybc, 4)
        myLgBrush.Dispose()
        ' The condition must match the normal case above; disposing a stock Brushes member would
        ' break later paints that reuse it.
        If sender.Tag = btmuzhuangtai.正常 Then mypx.Dispose()
    End Sub
    ''' <summary>
    ''' Paints the cause/trigger panel. It draws a frame inset 10 px, a 39 px gradient header and
    ''' the title. Each bingyshuju entry is split on '^', and only entries with exactly 9 fields are
    ''' drawn: field 0 is the record date and fields 1 to 8 pair with the eight labels in rbs. ixd
    ''' counts 40-pixel rows, and row n starts at y 30 + n*40.
    ''' </summary>
    Private Sub bingyinP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pen As New Drawing.Pen(Drawing.Color.FromArgb(255, 245, 217, 132), 2)
        Dim rectF() As Drawing.RectangleF = {New Drawing.RectangleF(10, 10, bingyin.Width - 20, bingyin.Height - 20)}
        Dim rect As Drawing.Rectangle
        e.Graphics.DrawRectangles(pen, rectF)
        Dim mrxj As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Drawing.PointF(0, 11), New Drawing.PointF(0, 50), Drawing.Color.FromArgb(255, 249, 241, 210), Drawing.Color.FromArgb(255, 245, 217, 132))
        ' The header width comes from BasicInfoBox, not from bingyin itself.
        rect = New Drawing.Rectangle(12, 11, BasicInfoBox.Width - 23, 39)
        e.Graphics.FillRectangle(mrxj, rect)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Dim mypB As New Drawing.SolidBrush(Drawing.Color.Brown)
        e.Graphics.DrawString("病因诱因：", Me.font1, mypB, 20, 20)
        Dim ixd As Integer = 1
        Dim mypB1 As New Drawing.SolidBrush(Drawing.Color.Black)
        Dim rbs As String() = {"病因", "病因描述", "病因控制方法", "病因控制情况", "诱因", "诱因描述", "诱因控制方法", "诱因控制情况"}
        CauseListBox.Items.Clear()
        ' When BasicInfoData is empty or the list has no entries, only the frame and header are
        ' drawn, and neither the height nor PbsizeChange is touched.
        If BasicInfoData <> "" Then
            If bingyshuju.Count > 0 Then
                ' Because Count > 0 was already checked, evaluating both sides of the
                ' non-short-circuit And is fine. A lone empty entry resets the panel to its
                ' minimum height of 200.
                If bingyshuju.Count = 1 And bingyshuju(0) = "" Then
                    bingyin.Height = 200
                    PbsizeChange(1)
                Else
                    For j = 0 To bingyshuju.Count - 1 '条数据
                        Dim xz() As String
                        If bingyshuju(j) <> "" Then
                            xz = bingyshuju(j).Split("^"c)
                            ' Entries with a field count other than 9 draw nothing. They still get
                            ' a separator and a CauseListBox entry below, so the list keeps one
                            ' offset per entry.
                            If xz.Count = 9 Then
                                If xz(0) <> "" Then
                                    e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                                    e.Graphics.DrawString("记录日期:" & xz(0), Me.font1, mypB1, 20, 30 + ixd * 40)
                                End If
                                ' The date row is consumed even when the date is empty, which
                                ' leaves a blank row.
                                ixd += 1
                                For i = 1 To xz.Count - 1 '具体数据
                                    If xz(i) <> "" Then
                                        ' Text wraps at ConditionRecordBox.Width - 280; the height
                                        ' of 10000 leaves the measurement effectively unbounded.
                                        Dim m_size As New Drawing.SizeF(ConditionRecordBox.Width - 280, 10000)
                                        Dim m_like As Drawing.SizeF = e.Graphics.MeasureString(xz(i), Me.font1, m_size)
                                        ' The measured height is divided by 24 and rounded to the
                                        ' nearest integer (halves go to even) to give the rows
                                        ' this value uses. For example, 20 becomes 1 row, 48
                                        ' becomes 2, 36 becomes 2 and 60 becomes 2. A height under
                                        ' 12 gives 0 rows, so the next value lands on the same
                                        ' row.
                                        Dim sjgd As Integer = m_like.Height / 24
                                        ' Values start at x 160 and labels at x 20; the label text
                                        ' is rbs(i - 1) because field 1 pairs with label 0.
                                        Dim rectFzy As New Drawing.RectangleF(160, 30 + ixd * 40, m_like.Width, m_like.Height)
                                        Using sf As New Drawing.StringFormat
                                            sf.Alignment = Drawing.StringAlignment.Near '设置文本的对齐方式
                                            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                                            e.Graphics.DrawString(rbs(i - 1) & ":", Me.font1, mypB1, 20, 30 + ixd * 40)
                                            e.Graphics.DrawString(xz(i), Me.font1, Drawing.Brushes.Black, rectFzy, sf)
                                        End Using
                                        ixd += sjgd
                                    End If
                                Next
                            End If
                        End If
                        ' Separators go between records only, drawn 10 px above the next record's
                        ' first row and spanning ConditionRecordBox's width.
                        If j <> bingyshuju.Count - 1 Then
                            e.Graphics.DrawLine(pen, 10, 20 + ixd * 40, ConditionRecordBox.Width - 10, 20 + ixd * 40)
                        End If
                        ' Stores the separator y for this record, which for the last record is the
                        ' bottom of the content.
                        CauseListBox.Items.Add(20 + ixd * 40)
                    Next
                    ' The height is the content height with a 200 minimum. For example, one record
                    ' with a date and eight one-line fields gives ixd = 1 + 1 + 8 = 10, so the
                    ' height is 440.
                    If 40 + ixd * 40 > 200 Then
                        bingyin.Height = 40 + ixd * 40
                    Else
                        bingyin.Height = 200
                    End If
                    PbsizeChange(1)
                End If
            End If
        End If
        pen.Dispose() : mrxj.Dispose() : mypB.Dispose() : mypB1.Dispose()
    End Sub
    ''添加病因
    Private Sub CauseButtonMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' IsCauseDialogOpen is set before the dialog opens. WinForms raises MouseUp after
        ' MouseClick, so the release handler then sees the flag and restores the normal look
        ' instead of hover.
        Dim dsmb2 As New CauseTriggerForm
        IsCauseDialogOpen = True
        If dsmb2.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only on OK: chabingyin gets CurrentIndex as text, then bingyin and the form repaint
            ' so bingyinP redraws from bingyshuju, and focus moves to neir_mb.
            chabingyin(CurrentIndex.ToString)
            bingyin.Refresh()
            Me.Refresh()
            neir_mb.Focus()
        End If
    End Sub
    Private Sub CauseButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub CauseButtonMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Same release rule as the other add button, keyed on IsCauseDialogOpen.
        If IsCauseDialogOpen Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub CauseButtonMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub CauseButtonMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
    ''' <summary>
    ''' Same state logic as AddButtonPaint2 in a warm gold palette, with brown text when normal and
    ''' orange text on hover or press.
    ''' </summary>
    Private Sub CauseButtonPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim mrxj As New Drawing.RectangleF(0, 0, sender.Width, sender.Height) '默认
        Dim qd As New Drawing.PointF(0, 0)
        Dim zd As New Drawing.PointF(0, sender.Height)
        Dim myLgBrush As New Drawing2D.LinearGradientBrush(qd, zd, Drawing.Color.Brown, Drawing.Color.FromArgb(255, 245, 217, 132)) '默认背景颜色
        Dim mypx As Drawing.Brush = Drawing.Brushes.White
        Dim mynr As String = "添 加"
        Dim mybc As Integer = 20
        Dim criBlend As New Drawing2D.ColorBlend(3)
        criBlend.Colors = New Drawing.Color() {Drawing.Color.FromArgb(255, 248, 234, 186), Drawing.Color.FromArgb(255, 255, 255, 255), Drawing.Color.FromArgb(255, 246, 224, 154)}
        criBlend.Positions = New Single() {0, 0.5, 1}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                zd = New Drawing.PointF(0, 0)
                qd = New Drawing.PointF(0, sender.Height)
                myLgBrush.Dispose()
                myLgBrush = New Drawing2D.LinearGradientBrush(zd, qd, Drawing.Color.White, Drawing.Color.FromArgb(255, 245, 217, 132))
                mypx = New Drawing.SolidBrush(Drawing.Color.Brown)
            Case btmuzhuangtai.悬停
                myLgBrush.InterpolationColors = criBlend
                mypx = Drawing.Brushes.Orange
                mynr = mynr.Remove(1, 1)
                mybc = 24
            Case btmuzhuangtai.按下
                ' Pressed swaps the first two stops so white is at the top edge.
                criBlend.Colors = New Drawing.Color() {Drawing.Color.FromArgb(255, 255, 255, 255), Drawing.Color.FromArgb(255, 248, 234, 186), Drawing.Color.FromArgb(255, 246, 224, 154)}
                criBlend.Positions = New Single() {0, 0.5, 1}
                myLgBrush.InterpolationColors = criBlend
                mypx = Drawing.Brushes.Orange
        End Select
        e.Graphics.FillRectangle(myLgBrush, mrxj)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(mynr, Me.font1, mypx, mybc, 4)
        myLgBrush.Dispose()
        ' Disposes only the SolidBrush created in the normal case; the stock Orange and White
        ' brushes are shared.
        If sender.Tag = btmuzhuangtai.正常 Then mypx.Dispose()
    End Sub
#End Region

#Region "医嘱"
    ''' <summary>
    ''' Paints the order panel with the same frame, header and 40-pixel row layout as bingyinP, in
    ''' blue. Each OrderData entry must split on '$' into exactly two parts: a date, and a
    ''' '^'-separated list of order items drawn as a numbered list.
    ''' </summary>
    Private Sub OrderPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pen As New Drawing.Pen(Drawing.Color.FromArgb(255, 112, 192, 255), 2)
        Dim rectF() As Drawing.RectangleF = {New Drawing.RectangleF(10, 10, OrderBox.Width - 20, OrderBox.Height - 20)}
        Dim rect As Drawing.Rectangle
        e.Graphics.DrawRectangles(pen, rectF)
        Dim mrxj As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Drawing.PointF(0, 11), New Drawing.PointF(0, 50), Drawing.Color.FromArgb(255, 238, 246, 255), Drawing.Color.FromArgb(255, 192, 223, 252))
        ' As in the cause panel, the header width is taken from BasicInfoBox.
        rect = New Drawing.Rectangle(12, 11, BasicInfoBox.Width - 23, 39)
        e.Graphics.FillRectangle(mrxj, rect)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Dim mypB As New Drawing.SolidBrush(Drawing.Color.FromArgb(255, 89, 102, 214))
        e.Graphics.DrawString("医嘱：", Me.font1, mypB, 20, 20)
        Dim ixd As Integer = 1
        Dim mypB1 As New Drawing.SolidBrush(Drawing.Color.Black)
        OrderListBox.Items.Clear()
        If BasicInfoData <> "" Then
            If OrderData.Count > 0 Then
                ' A lone empty entry only resets OrderBox to its minimum height of 200.
                If OrderData.Count = 1 And OrderData(0) = "" Then
                    OrderBox.Height = 200
                    PbsizeChange(1)
                Else
                    For j = 0 To OrderData.Count - 1 '条数据
                        Dim xz() As String
                        If OrderData(j) <> "" Then
                            xz = OrderData(j).Split("$"c)
                            ' Entries containing no '$' or more than one are skipped, but they
                            ' still get a separator and an OrderListBox offset.
                            If xz.Count = 2 Then
                                If xz(0) <> "" Then
                                    e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                                    e.Graphics.DrawString("记录日期:" & xz(0), Me.font1, mypB1, 20, 30 + ixd * 40)
                                End If
                                ixd += 1
                                If xz(1) <> "" Then
                                    Dim lxsj() As String = xz(1).Split("^"c)
                                    ' Numbers come from the position in the split, so empty items
                                    ' are skipped without renumbering. For example, "d$a^^b" shows
                                    ' "1. a" and "3. b".
                                    For i = 0 To lxsj.Count - 1 '具体数据
                                        If lxsj(i) <> "" Then
                                            Dim m_size As New Drawing.SizeF(ConditionRecordBox.Width - 280, 10000)
                                            Dim m_like As Drawing.SizeF = e.Graphics.MeasureString(lxsj(i), Me.font1, m_size)
                                            ' Each item takes its measured height / 24 rounded,
                                            ' the same row rule as the cause panel.
                                            Dim sjgd As Integer = m_like.Height / 24
                                            Dim rectFzy As New Drawing.RectangleF(120, 30 + ixd * 40, m_like.Width, m_like.Height)
                                            Using sf As New Drawing.StringFormat
                                                sf.Alignment = Drawing.StringAlignment.Near '设置文本的对齐方式
                                                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                                                ' The item number sits at x 80 and its wrapped text
                                                ' at x 120, which is narrower than the cause panel's
                                                ' x 160 value column.
                                                e.Graphics.DrawString((i + 1).ToString & ".", Me.font1, mypB1, 80, 30 + ixd * 40)
                                                e.Graphics.DrawString(lxsj(i), Me.font1, Drawing.Brushes.Black, rectFzy, sf)
                                            End Using
                                            ixd += sjgd
                                        End If
                                    Next
                                End If

                            End If
                        End If
                        If j <> OrderData.Count - 1 Then
                            e.Graphics.DrawLine(pen, 10, 20 + ixd * 40, ConditionRecordBox.Width - 10, 20 + ixd * 40)
                        End If
                        ' Records the separator y for each entry, and the bottom for the last one.
                        OrderListBox.Items.Add(20 + ixd * 40)
                    Next
                    ' An entry with a date and three one-line items gives ixd = 1 + 1 + 3 = 5, so
                    ' the height is 240; anything under 200 is raised to 200.
                    If 40 + ixd * 40 > 200 Then
                        OrderBox.Height = 40 + ixd * 40
                    Else
                        OrderBox.Height = 200
                    End If
                    PbsizeChange(1)
                End If
            End If
        End If
        pen.Dispose() : mrxj.Dispose() : mypB.Dispose() : mypB1.Dispose()
    End Sub
    ''添加医嘱
    Private Sub OrderButtonMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim dsmb2 As New OrderEditorDialog
        ' Same pattern as the cause button: the flag set here is what OrderButtonMouseUp checks
        ' after the click.
        IsOrderDialogOpen = True
        If dsmb2.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' On OK, chayizhu is called with CurrentIndex as text, and the repaints make
            ' OrderPaint redraw from OrderData.
            chayizhu(CurrentIndex.ToString)
            OrderBox.Refresh()
            Me.Refresh()
            neir_mb.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Order-button state handlers mirror the cause-button ones; the buttons are drawn by whichever
    ''' Paint handler is attached.
    ''' </summary>
    Private Sub OrderButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub OrderButtonMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Release shows the normal look once IsOrderDialogOpen has been set by a click.
        If IsOrderDialogOpen Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub OrderButtonMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub OrderButtonMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
#End Region

End Class
