' Draws the patient basic-info panel and three custom-drawn buttons (new, modify, delete) on the
' main form. PaintBasicInfoBox splits BasicInfoData on "^" and pairs each field with a caption
' from jibenstring split on ",". While drawing, it also refills CurrentCaseNumber,
' CurrentPatientName, CurrentGender and CurrentAge. Each button has mouse handlers that store a
' btmuzhuangtai state in the control's Tag and call Refresh, and a Paint handler that picks the
' gradient, text colour and caption from that Tag. The click handlers open BasicInfoForm or delete
' the current record, then reload through selbqjl or clear the shared BasicInfoData, CurrentIndex
' and SystemNumber state.
Imports System.Drawing.Drawing2D
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

#Region "内容标签页"
    '按钮单击事件
    Private Sub BasicInfoBoxClick()
        ' All panel click handlers do the same thing: they move focus to the content panel and hide
        ' both list boxes, so a click on any panel closes the search lists.
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    Private Sub ConditionRecordBoxClick()
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    Private Sub zhenduanC()
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    Private Sub bingyinC()
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    Private Sub OrderBoxClick()
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    Private Sub chufangC()
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    Private Sub EffectBoxClick()
        neir_mb.Focus()
        Listb_ss.Hide()
        ItemListBox.Hide()
    End Sub
    '面板
    Private Sub PaintBasicInfoBox(ByVal sender As Object, ByVal e As PaintEventArgs)
        '画框
        Dim pen As Pen = New Pen(Color.FromArgb(255, 112, 192, 255), 2)
        ' DrawRectangles takes an array, so the single frame goes in a one-element array; the
        ' frame is inset 10 pixels from each panel edge.
        Dim rects(0) As RectangleF
        rects(0) = New RectangleF(10, 10, Me.BasicInfoBox.Width - 20, Me.BasicInfoBox.Height - 20)
        ' The header strip sits just inside the frame and is 39 pixels high, so it spans y 11 to
        ' 50. That matches the gradient's end points below, so the blend covers exactly the strip.
        Dim r As Rectangle = New Rectangle(12, 11, Me.BasicInfoBox.Width - 23, 39)
        e.Graphics.DrawRectangles(pen, rects)
        Dim linearGradientBrush1 As LinearGradientBrush = New LinearGradientBrush( _
                                    New PointF(0, 11), New PointF(0, 50), _
                                    Color.FromArgb(255, 238, 246, 255), _
                                    Color.FromArgb(255, 192, 223, 252))
        e.Graphics.FillRectangle(linearGradientBrush1, r)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Dim b1 As System.Drawing.Brush = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
        e.Graphics.DrawString("病例", Me.font1, b1, 20, 20)
        Dim b2 As System.Drawing.Brush = New SolidBrush(Color.Black)
        Dim f As New System.Drawing.Font("宋体", 15, FontStyle.Bold)

        ' The current-patient fields are cleared on every paint, so they stay empty when there is
        ' no data or when the caption count does not match the field count.
        CurrentPatientName = "" : CurrentCaseNumber = "" : CurrentAge = "" : CurrentGender = ""
        If BasicInfoData <> "" Then
            Dim sqjibesx() As String = BasicInfoData.Split("^"c)
            Dim jibensx() As String = jibenstring.Split(","c)
            Dim x1, h1, b As Integer
            ' Fields are drawn only when each one has a caption. For example, six captions with
            ' "a^b^c^d^e^f" draw all six, while five captions with the same data draw nothing.
            If jibensx.Count = sqjibesx.Count Then
                ' These starting values are always replaced by a Case branch before they are used
                ' to draw.
                x1 = 20 : h1 = 55 : b = 0
                ' Empty fields are skipped. Fields 1 to 4 and field 0 share the first row at y 65,
                ' at x 20, 210, 360, 470 and 620.
                For i As Integer = 0 To sqjibesx.Count - 1
                    If sqjibesx(i) <> "" Then
                        Select Case i
                            Case 1
                                x1 = 20 : h1 = 65
                                CurrentCaseNumber = sqjibesx(1)
                            Case 2
                                x1 = 210 : h1 = 65
                                CurrentPatientName = sqjibesx(2)
                            Case 3
                                x1 = 360 : h1 = 65
                                CurrentGender = sqjibesx(3)
                            Case 4
                                x1 = 470 : h1 = 65
                                CurrentAge = sqjibesx(4)
                            Case 0
                                x1 = 620 : h1 = 65
                            Case Else
                                ' Fields from index 5 on get their own rows at x 20, and b counts
                                ' only the non-empty ones, so blanks leave no gap. If field 5 is
                                ' empty and field 6 is not, field 6 lands at y 65 + 1*40 = 105.
                                b += 1
                                x1 = 20 : h1 = 65 + b * 40
                        End Select
                        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                        e.Graphics.DrawString(jibensx(i) & ":" & sqjibesx(i), f, b2, x1, h1)
                    End If
                Next
            End If
        End If
        ' Called after drawing, whether or not any fields were shown.
        PbsizeChange(1)
        ' Every GDI object made in this handler is released here; font1 is a form field reused on
        ' each paint, so it is left alone.
        pen.Dispose() : linearGradientBrush1.Dispose() : b1.Dispose() : b2.Dispose() : f.Dispose()
    End Sub
    '按钮
    Private Sub NewBasicInfoClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ff As New BasicInfoForm
        ' Nothing in this file clears this flag; once it is set, the MouseUp handler gives the
        ' button its normal look instead of hover.
        _basicInfoToggled = True

        ' The current record, the search text and the index are cleared before the dialog opens,
        ' so a new entry starts blank. If the dialog is cancelled, the cleared state is kept.
        BasicInfoData = ""
        selejbxx("")
        Me.sousuo.Text = ""
        CurrentIndex = 0
        Me.SystemNumber = ""
        ' The record list is reloaded only when the dialog returns OK.
        If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
            selbqjl()
        End If
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is released
        ' here.
        ff.Dispose()
    End Sub
    Private Sub NewBasicInfoMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Tag holds the button's visual state for the Paint handler. Refresh repaints at once, and
        ' because sender is typed Object these calls are late-bound.
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub NewBasicInfoMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' After the click handler has set the flag, releasing the mouse shows the normal look;
        ' before that it shows hover.
        If _basicInfoToggled Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub NewBasicInfoMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub NewBasicInfoMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
    Private Sub NewBasicInfoPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' The brown-to-gold brush and white text are used only when Tag matches none of the three
        ' states below.
        Dim r As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim p1 As New PointF(0, 0)
        Dim p2 As New PointF(0, sender.Height)
        Dim linearGradientBrush1 As LinearGradientBrush = New LinearGradientBrush( _
                                            p1, p2, Color.Brown, _
                                            Color.FromArgb(255, 245, 217, 132))
        Dim strForntColor As Brush = Brushes.White
        Dim str As String = "新 建"
        Dim fontXS As Integer = 20
        ' This three-stop blend (light blue, white, blue at 0, 0.5 and 1) is the hover look; the
        ' pressed state reorders it so white is at the top.
        Dim cb As ColorBlend = New ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), _
                                    Color.FromArgb(255, 255, 255, 255), _
                             Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                p2 = New PointF(0, 0)
                p1 = New PointF(0, sender.Height)
                ' The first brush is disposed before it is replaced, so it is not leaked. The new
                ' brush runs from white at the top to blue at the bottom.
                linearGradientBrush1.Dispose()
                linearGradientBrush1 = New LinearGradientBrush( _
                                  p2, p1, Color.White, _
                                  Color.FromArgb(255, 192, 223, 252))
                ' This SolidBrush is the only text brush the handler creates, which is why it is
                ' disposed at the end only in the normal state. Brushes.White and Brushes.Orange
                ' are shared system brushes and must not be disposed.
                strForntColor = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停
                linearGradientBrush1.InterpolationColors = cb
                strForntColor = Brushes.Orange
                ' On hover the middle space is removed ("新 建" becomes two characters), and the
                ' text moves from x 20 to x 24 to keep it centred.
                str = str.Remove(1, 1)
                fontXS = 24
            Case btmuzhuangtai.按下
                cb.Colors = New Color() {Color.FromArgb(255, 255, 255, 255), _
                                    Color.FromArgb(255, 238, 246, 255), _
                             Color.FromArgb(255, 192, 223, 252)}
                cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
                linearGradientBrush1.InterpolationColors = cb
                strForntColor = Brushes.Orange
        End Select
        e.Graphics.FillRectangle(linearGradientBrush1, r)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(str, Me.font1, strForntColor, fontXS, 4)
        linearGradientBrush1.Dispose()
        ' This reads Tag again and expects it to be unchanged since the Select Case above.
        If sender.Tag = btmuzhuangtai.正常 Then strForntColor.Dispose()
    End Sub


    Private Sub ModifyBasicInfoClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ff As New BasicInfoForm
        _modifyToggled = True
        ' The current record string is passed to the dialog for editing. Unlike the new-record
        ' path, the current state is not cleared first.
        ff.daorushuju = BasicInfoData
        If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
            selbqjl()
        End If
        ff.Dispose()
    End Sub
    Private Sub ModifyBasicInfoMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub ModifyBasicInfoMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If _modifyToggled Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub ModifyBasicInfoMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub ModifyBasicInfoMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
    ''' <summary>
    ''' Uses the same state rendering as NewBasicInfoPaint, with the caption "修 改".
    ''' </summary>
    Private Sub ModifyBasicInfoPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim r As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim p1 As New PointF(0, 0)
        Dim p2 As New PointF(0, sender.Height)
        Dim linearGradientBrush1 As LinearGradientBrush = New LinearGradientBrush( _
                                            p1, p2, Color.Brown, _
                                            Color.FromArgb(255, 245, 217, 132))
        Dim strForntColor As Brush = Brushes.White
        Dim str As String = "修 改"
        Dim fontXS As Integer = 20
        Dim cb As ColorBlend = New ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), _
                                    Color.FromArgb(255, 255, 255, 255), _
                             Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                p2 = New PointF(0, 0)
                p1 = New PointF(0, sender.Height)
                linearGradientBrush1.Dispose()
                linearGradientBrush1 = New LinearGradientBrush( _
                                  p2, p1, Color.White, _
                                  Color.FromArgb(255, 192, 223, 252))
                strForntColor = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停
                linearGradientBrush1.InterpolationColors = cb
                strForntColor = Brushes.Orange
                str = str.Remove(1, 1)
                fontXS = 24
            Case btmuzhuangtai.按下
                cb.Colors = New Color() {Color.FromArgb(255, 255, 255, 255), _
                                    Color.FromArgb(255, 238, 246, 255), _
                             Color.FromArgb(255, 192, 223, 252)}
                cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
                linearGradientBrush1.InterpolationColors = cb
                strForntColor = Brushes.Orange
        End Select
        e.Graphics.FillRectangle(linearGradientBrush1, r)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(str, Me.font1, strForntColor, fontXS, 4)
        linearGradientBrush1.Dispose()
        ' Only the normal state creates a SolidBrush; the other states use shared brushes.
        If sender.Tag = btmuzhuangtai.正常 Then strForntColor.Dispose()
    End Sub

    Private Sub ansc_jbMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The flag is set before the confirmation, so even after Cancel the MouseUp handler shows
        ' the normal look.
        _deleteToggled = True
        If MessageBox.Show("确定要删除当前病例的全部信息吗？", _
                    "提醒", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
            ' Records are deleted by the system number held in CurrentIndex; after that the panel,
            ' lookup and search box are cleared.
            DeletePatientRecords(CurrentIndex.ToString)
            BasicInfoData = "" : selejbxx("") : Me.sousuo.Text = ""
            ' DataView.Find works only on the Sort column, so the view is sorted by 系统编号 first.
            ' Find returns -1 when the row is absent, and the delete is then skipped.
            shaixuan_jbxx.Sort = "系统编号"
            Dim rowindex As Integer = shaixuan_jbxx.Find(CurrentIndex.ToString)
            If rowindex > -1 Then
                shaixuan_jbxx.Delete(rowindex)
            End If
            ' The full view is searched and cleaned separately from the filtered one, so the row
            ' is removed from each view.
            myDataview_jbxx.Sort = "系统编号"
            Dim rowindex1 As Integer = myDataview_jbxx.Find(CurrentIndex.ToString)
            If rowindex1 > -1 Then
                myDataview_jbxx.Delete(rowindex1)
            End If
            ' Resetting the index and system number leaves no current record selected.
            CurrentIndex = 0 : Me.SystemNumber = ""
        End If
    End Sub
    Private Sub ansc_jbMD(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub
    Private Sub ansc_jbMU(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If _deleteToggled Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub
    Private Sub ansc_jbME(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub
    Private Sub ansc_jbML(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub
    ''' <summary>
    ''' Uses the same state rendering as NewBasicInfoPaint, with the caption "删 除".
    ''' </summary>
    Private Sub ansc_jbP(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim r As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim p1 As New PointF(0, 0)
        Dim p2 As New PointF(0, sender.Height)
        Dim linearGradientBrush1 As LinearGradientBrush = New LinearGradientBrush( _
                                            p1, p2, Color.Brown, _
                                            Color.FromArgb(255, 245, 217, 132))
        Dim strForntColor As Brush = Brushes.White
        Dim str As String = "删 除"
        Dim fontXS As Integer = 20
        Dim cb As ColorBlend = New ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), _
                                    Color.FromArgb(255, 255, 255, 255), _
                             Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                p2 = New PointF(0, 0)
                p1 = New PointF(0, sender.Height)
                linearGradientBrush1.Dispose()
                linearGradientBrush1 = New LinearGradientBrush( _
                                  p2, p1, Color.White, _
                                  Color.FromArgb(255, 192, 223, 252))
                strForntColor = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停
                linearGradientBrush1.InterpolationColors = cb
                strForntColor = Brushes.Orange
                ' On hover the caption "删 除" becomes "删除" and moves right by 4 pixels, as on the
                ' other two buttons.
                str = str.Remove(1, 1)
                fontXS = 24
            Case btmuzhuangtai.按下
                cb.Colors = New Color() {Color.FromArgb(255, 255, 255, 255), _
                                    Color.FromArgb(255, 238, 246, 255), _
                             Color.FromArgb(255, 192, 223, 252)}
                cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
                linearGradientBrush1.InterpolationColors = cb
                strForntColor = Brushes.Orange
        End Select
        e.Graphics.FillRectangle(linearGradientBrush1, r)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(str, Me.font1, strForntColor, fontXS, 4)
        linearGradientBrush1.Dispose()
        ' Only the normal state's SolidBrush is owned here, so only it is disposed.
        If sender.Tag = btmuzhuangtai.正常 Then strForntColor.Dispose()
    End Sub

#End Region

End Class
