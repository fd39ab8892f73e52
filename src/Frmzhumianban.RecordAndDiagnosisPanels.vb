' Paints a condition-record panel and a diagnosis panel on the main form from the delimited
' strings in RecordRows and DiagnosisRows, along with the two custom-drawn buttons used beside
' them. Each panel paint parses its rows into labelled text blocks, advances a row counter in
' 40-pixel steps, stores each entry's separator y in a list box and then resizes the panel to fit
' before calling PbsizeChange(1). Record rows can also name images, which qutupianbq loads one at
' a time into the shared CurrentImage field. The buttons keep their look in Tag: mouse handlers
' set a btmuzhuangtai value and force a repaint, and the paint handlers read it back. Clicking
' opens a modal editor, and an OK result reloads data for CurrentIndex and repaints.
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

#Region "病情部份"

    ''' <summary>
    ''' Lays the panel out in rows of 40 pixels: sjhh counts rows and starts at 1 so the first entry
    ''' clears the header band, and text on row n is drawn at y = 30 + 40n. Nothing below the header
    ''' is drawn unless BasicInfoData is non-empty and RecordRows has items.
    ''' </summary>
    Private Sub PaintRecordPanel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim a As New Pen(Color.FromArgb(255, 245, 217, 132), 2)
        Dim a1 As New Pen(Color.FromArgb(255, 245, 217, 132), 2)
        e.Graphics.DrawRectangles(a, New RectangleF() {New RectangleF(10, 10, ConditionRecordBox.Width - 20, ConditionRecordBox.Height - 20)})
        Dim b As New Drawing2D.LinearGradientBrush(New PointF(0, 11), New PointF(0, 50), Color.FromArgb(255, 249, 241, 210), Color.FromArgb(255, 245, 217, 132))
        ' The header band's width comes from BasicInfoBox, not ConditionRecordBox, so it matches
        ' that panel's width.
        Dim qhrect As New Rectangle(12, 11, BasicInfoBox.Width - 23, 39)
        e.Graphics.FillRectangle(b, qhrect)
        Dim mybrush As New SolidBrush(Color.Brown)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString("病情记录：", font1, mybrush, 20, 20)
        Dim i As Integer
        Dim bqjlmc() As String = {"记录日期", "主 诉", "本次病情", "现病史", "既往病史", "症状体征", "辅助检查"}
        Dim sjhh As Integer = 1
        Dim mybrush2 As New SolidBrush(Color.Black)
        ' Both lists are rebuilt on every paint. ListBox1 gets one separator y for every row, but
        ' ImageListBox only gets an entry for rows that split into nine fields, so the two can
        ' differ in length.
        ListBox1.Items.Clear()
        ImageListBox.Items.Clear()
        If BasicInfoData <> "" Then
            If RecordRows.Count > 0 Then
                For rowIndex As Integer = 0 To RecordRows.Count - 1 Step 1
                    If RecordRows(rowIndex) <> "" Then
                        ' A row must split on '^' into exactly nine fields: field 1 is the date,
                        ' fields 2 to 7 are text sections and field 8 is the image id list. Field
                        ' 0 is not read here, and any other field count skips the row's drawing.
                        Dim sjku() As String = RecordRows(rowIndex).Split("^")
                        If sjku.Count = 9 Then
                            If sjku(1) <> "" Then
                                e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                e.Graphics.DrawString(bqjlmc(0) + ":" & sjku(1), font1, mybrush2, 20, 30 + sjhh * 40)
                            End If
                            ' The row counter moves down one row even when the date is empty, so
                            ' the date's row is kept blank.
                            sjhh = sjhh + 1
                            ' Field i pairs with label bqjlmc(i - 1), so fields 2 to 7 take the
                            ' six labels after the date label. Empty sections draw nothing and
                            ' take no space.
                            For i = 2 To 7 Step 1
                                If sjku(i) <> "" Then
                                    ' Text wraps at the panel width minus 280 because the body
                                    ' starts at x = 120. The 10000 height puts no practical limit
                                    ' on the wrapped block.
                                    Dim constraintSize As New SizeF(ConditionRecordBox.Width - 280, 10000)
                                    Dim szMeasure As SizeF = e.Graphics.MeasureString(sjku(i), font1, constraintSize)
                                    ' The rows a section takes come from its wrapped height
                                    ' divided by 24, rounded half to even. A 72-pixel
                                    ' block advances 3 rows (120 px), and a 60-pixel block gives
                                    ' 2.5, which rounds to 2.
                                    Dim stHH As Integer = szMeasure.Height / 24
                                    Dim rectF3 As New RectangleF(120, 30 + sjhh * 40, szMeasure.Width, szMeasure.Height)
                                    Using sf As New System.Drawing.StringFormat()
                                        sf.Alignment = StringAlignment.Near
                                        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                        e.Graphics.DrawString(bqjlmc(i - 1) + ":", font1, mybrush2, 20, 30 + sjhh * 40)
                                        e.Graphics.DrawString(sjku(i), font1, Brushes.Black, rectF3, sf)
                                    End Using
                                    ' If the measured height is under 12 pixels, stHH rounds to 0
                                    ' and the next section starts on the same row.
                                    sjhh = sjhh + stHH
                                End If
                            Next
                            ' A row with no images still stores "," so the list keeps one entry
                            ' per parsed row.
                            If sjku(8) = "" Then
                                ImageListBox.Items.Add(",")
                            Else
                                ImageListBox.Items.Add(sjku(8))
                            End If

                            If sjku(8) <> "" Then
                                ' The id list is expected to start with a separator, which is
                                ' dropped before splitting: ",12,15" becomes "12,15" and yields
                                ' ids 12 and 15. A lone "," leaves one empty id, which is skipped.
                                sjku(8) = sjku(8).Remove(0, 1)
                                Dim tjdw2() As String = sjku(8).Split(",")
                                Dim l, yi, zf As Integer
                                zf = 20
                                yi = 0
                                For l = 0 To tjdw2.Count - 1 Step 1
                                    If tjdw2(l) <> "" Then
                                        ' Cleared before each fetch because qutupianbq leaves
                                        ' CurrentImage unchanged when no row matches, and the
                                        ' previous image would otherwise be drawn again.
                                        CurrentImage = Nothing
                                        qutupianbq(tjdw2(l))
                                        If Not CurrentImage Is Nothing Then
                                            ' Each image is scaled to height ImageSize, so its
                                            ' width is ImageSize * Width / Height. If that width
                                            ' plus the 10-pixel gap would reach the panel width
                                            ' minus 40, drawing goes back to x = 20 and moves down
                                            ' ImageSize / 40 + 1 rows.
                                            If (zf + ImageSize * CurrentImage.Width / CurrentImage.Height + 10) >= (ConditionRecordBox.Width - 40) Then
                                                zf = 20
                                                ' The row step is rounded when it is stored in the
                                                ' Integer sjhh. ImageSize 80 gives 3 rows, and
                                                ' ImageSize 100 gives 3.5, which rounds to 4.
                                                sjhh = sjhh + (ImageSize / 40 + 1)
                                            End If
                                            ' Images sit 10 pixels higher than text on the same
                                            ' row (20 + 40n instead of 30 + 40n). A 400 by 300
                                            ' image with ImageSize 90 is drawn 120 wide and 90
                                            ' high.
                                            Dim destRect As New RectangleF(zf, 20 + sjhh * 40, ImageSize * CurrentImage.Width / CurrentImage.Height, ImageSize)
                                            Dim sourceRect As New RectangleF(0, 0, CurrentImage.Width, CurrentImage.Height)
                                            e.Graphics.DrawImage(CurrentImage, destRect, sourceRect, GraphicsUnit.Pixel)
                                            ' Advances x by the drawn width plus a 10-pixel gap,
                                            ' which is the same amount the wrap test above adds.
                                            zf = zf + (ImageSize * CurrentImage.Width / CurrentImage.Height + 10)
                                            ' Each paint decodes its own copy, so it frees it once drawn.
                                            CurrentImage.Dispose()
                                            If yi = 0 Then
                                                yi = 1

                                            End If

                                        End If
                                    End If
                                Next
                                ' After the last image line, moves the counter below it using the
                                ' same rounded step as a wrap.
                                sjhh = sjhh + (ImageSize / 40 + 1)
                            End If

                        End If
                    End If
                    ' Separators are drawn between entries only, at 20 + 40 * sjhh, which is the
                    ' same y that ListBox1 stores.
                    If rowIndex <> RecordRows.Count - 1 Then
                        e.Graphics.DrawLine(a1, 10, 20 + sjhh * 40, ConditionRecordBox.Width - 10, 20 + sjhh * 40)
                    End If
                    ListBox1.Items.Add(20 + sjhh * 40)

                Next
                ' Height is 40 pixels per row plus 40, with a floor of 200. For example, sjhh = 6
                ' gives 280.
                If 40 + sjhh * 40 > 200 Then
                    ConditionRecordBox.Height = 40 + sjhh * 40
                Else
                    ConditionRecordBox.Height = 200
                End If
                PbsizeChange(1)
            End If

        End If
        a.Dispose() : a1.Dispose() : b.Dispose() : mybrush.Dispose() : mybrush2.Dispose()


    End Sub
    ''' <summary>
    ''' Loads the image stored under id str with the fixed type in picleixing into CurrentImage.
    ''' Each row read replaces CurrentImage, so with several matches the last one wins, and a NULL
    ''' column sets it to Nothing. Errors while decoding a row show Err.Description and the loop
    ''' goes on, but errors from opening the connection or running the query are not caught here.
    ''' </summary>
    Friend Sub qutupianbq(ByVal str As String)
        Dim picleixing As String = "打印"
        Dim img As Image
        Dim myData As Byte() = Nothing
        Dim cnn As New SqlConnection(ConnectionString)
        Dim cmd As New SqlCommand
        cmd.Connection = cnn
        cmd.CommandText = "select 图片 from 图片 where 图片类型=@picleixing and 图片编号=@bianhao order by 图片编号"
        cmd.Parameters.AddWithValue("@picleixing", picleixing)
        cmd.Parameters.AddWithValue("@bianhao", str)
        cnn.Open()

        Dim myReader As SqlDataReader = cmd.ExecuteReader()

        Do While myReader.Read()
            Try
                If myReader.IsDBNull(0) Then
                    myData = Nothing
                    CurrentImage = Nothing
                Else
                    myData = myReader.GetSqlBinary(0)
                    ' The stream is not closed because Image.FromStream needs its stream to stay
                    ' open for as long as the image is used.
                    Dim myStream As New MemoryStream(myData, True)
                    img = Image.FromStream(myStream)
                    CurrentImage = img

                End If

            Catch ex As Exception
                MsgBox(Err.Description)

            End Try

        Loop
        cnn.Close()
        cnn.Dispose()

    End Sub
    ''' <summary>
    ''' Sets IsRecordDialogOpen before showing the editor, and OnRecordMouseUp reads it to choose 正常
    ''' instead of 悬停.
    ''' </summary>
    Private Sub OpenRecordDialog(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim fsbq As New MedicalRecordForm
        IsRecordDialogOpen = True


        If fsbq.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' On OK, reloads the record data for the current index, then repaints so
            ' PaintRecordPanel rebuilds the panel and its lists.
            chabqjl(Me.CurrentIndex.ToString)
            ConditionRecordBox.Refresh()
            Me.Refresh()
            neir_mb.Focus()

        End If
    End Sub

    ''' <summary>
    ''' sender is late-bound, so Tag and refresh are resolved at run time. Tag holds the
    ''' btmuzhuangtai state that PaintRecordButton reads, and refresh repaints at once so the new
    ''' state shows.
    ''' </summary>
    Private Sub OnRecordMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub

    ''' <summary>
    ''' Once the dialog flag is set, releasing the mouse shows the plain state rather than hover.
    ''' </summary>
    Private Sub OnRecordMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If IsRecordDialogOpen Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()

    End Sub

    Private Sub OnRecordMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub

    Private Sub OnRecordMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub

    ''' <summary>
    ''' Builds the default gradient and white text first, then lets the Tag state override them; a
    ''' Tag matching none of the three cases keeps those defaults. Text is drawn at x = Pbqx, y = 4.
    ''' </summary>
    Private Sub PaintRecordButton(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim qhrect As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim myBrush2 As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        Dim bgrect As Brush = Brushes.White
        Dim a As String = "添 加"

        Dim blend As New Drawing2D.ColorBlend(3)
        blend.Colors = _
                                          New Color() {Color.FromArgb(255, 248, 234, 186), _
                                                       Color.FromArgb(255, 255, 255, 255), _
                                                       Color.FromArgb(255, 246, 224, 154)}

        blend.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Dim Pbqx As Integer = 20
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                ' 正常 replaces the gradient with white-to-gold and draws the label in brown.
                myBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.White, Color.FromArgb(255, 245, 217, 132))
                bgrect = New SolidBrush(Color.Brown)
            Case btmuzhuangtai.悬停
                ' InterpolationColors overrides the brush's two end colours with the three-stop
                ' blend, giving a band that is light in the middle.
                myBrush2.InterpolationColors = blend
                bgrect = Brushes.Orange
                ' Hover removes the middle space, so "添 加" becomes "添加", and Pbqx moves to 24 to
                ' balance the shorter label.
                a = a.Remove(1, 1)
                Pbqx = 24
            Case btmuzhuangtai.按下
                ' 按下 swaps the first two stops so the white sits at the top edge instead of the
                ' middle.
                blend.Colors = _
                                          New Color() {Color.FromArgb(255, 255, 255, 255), _
                                                       Color.FromArgb(255, 248, 234, 186), _
                                                       Color.FromArgb(255, 246, 224, 154)}
                blend.Positions = New Single() {0.0F, 0.5F, 1.0F}
                myBrush2.InterpolationColors = blend
                bgrect = Brushes.Orange
        End Select

        e.Graphics.FillRectangle(myBrush2, qhrect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(a, font1, bgrect, Pbqx, 4)

    End Sub
#End Region
#Region "添加图片"
    ''' <summary>
    ''' Sets IsImageDialogOpen for antp_bqMU and shows Tupian modally. An OK result triggers no
    ''' reload here.
    ''' </summary>
    Private Sub antp_bqMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        IsImageDialogOpen = True
        If Tupian.ShowDialog() = Windows.Forms.DialogResult.OK Then


        End If

    End Sub

    Private Sub antp_bqMD(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.Tag = btmuzhuangtai.按下
        sender.refresh()
    End Sub

    ''' <summary>
    ''' Mirrors OnRecordMouseUp, using IsImageDialogOpen.
    ''' </summary>
    Private Sub antp_bqMU(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If IsImageDialogOpen Then
            sender.Tag = btmuzhuangtai.正常
        Else
            sender.Tag = btmuzhuangtai.悬停
        End If
        sender.refresh()
    End Sub

    Private Sub antp_bqME(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.悬停
        sender.refresh()
    End Sub

    Private Sub antp_bqML(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Tag = btmuzhuangtai.正常
        sender.refresh()
    End Sub

    ''' <summary>
    ''' Paints the image button with the same state rules as PaintRecordButton, using the label "图
    ''' 片".
    ''' </summary>
    Private Sub antp_bqP(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim qhrect As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim myBrush2 As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        Dim bgrect As Brush = Brushes.White
        Dim a As String = "图 片"

        Dim blend As New Drawing2D.ColorBlend(3)
        blend.Colors = _
                                           New Color() {Color.FromArgb(255, 248, 234, 186), _
                                                        Color.FromArgb(255, 255, 255, 255), _
                                                        Color.FromArgb(255, 246, 224, 154)}

        blend.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Dim Pbqx As Integer = 20
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                myBrush2 = New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.White, Color.FromArgb(255, 245, 217, 132))
                bgrect = New SolidBrush(Color.Brown)
            Case btmuzhuangtai.悬停
                myBrush2.InterpolationColors = blend
                bgrect = Brushes.Orange
                a = a.Remove(1, 1)
                Pbqx = 24
            Case btmuzhuangtai.按下
                blend.Colors = _
                                           New Color() {Color.FromArgb(255, 255, 255, 255), _
                                                        Color.FromArgb(255, 248, 234, 186), _
                                                        Color.FromArgb(255, 246, 224, 154)}
                blend.Positions = New Single() {0.0F, 0.5F, 1.0F}
                myBrush2.InterpolationColors = blend
                bgrect = Brushes.Orange
        End Select

        e.Graphics.FillRectangle(myBrush2, qhrect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(a, font1, bgrect, Pbqx, 4)
    End Sub
#End Region
#Region "诊断部份"
    ''' <summary>
    ''' Uses the same 40-pixel row layout as the record panel, with i as the row counter starting at
    ''' 1. Text wrapping and separator width are measured from ConditionRecordBox, while the height
    ''' set is zhenduan's. DiagnosisListBox receives one separator y per row.
    ''' </summary>
    Private Sub zhenduanP(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim a As New Pen(Color.FromArgb(255, 112, 192, 255), 2)
        e.Graphics.DrawRectangles(a, New RectangleF() {New RectangleF(10, 10, zhenduan.Width - 20, zhenduan.Height - 20)})
        Dim b As New Drawing2D.LinearGradientBrush(New PointF(0, 11), New PointF(0, 50), Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252))
        Dim qhrect As New Rectangle(12, 11, BasicInfoBox.Width - 23, 39)
        e.Graphics.FillRectangle(b, qhrect)
        Dim mybrush As New SolidBrush(Color.FromArgb(255, 89, 102, 214))
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString("诊断：", font1, mybrush, 20, 20)
        Dim i As Integer = 1
        Dim mybrush2 As New SolidBrush(Color.Black)
        DiagnosisListBox.Items.Clear()
        If BasicInfoData <> "" Then
            If DiagnosisRows.Count > 0 Then
                ' A single empty row counts as no diagnoses: the panel resets to 200 pixels and
                ' DiagnosisListBox stays empty.
                If DiagnosisRows.Count = 1 And DiagnosisRows(0) = "" Then
                    zhenduan.Height = 200
                    PbsizeChange(1)
                Else
                    For rowIndex As Integer = 0 To DiagnosisRows.Count - 1 Step 1
                        If DiagnosisRows(rowIndex) <> "" Then
                            ' A row must split on '$' into three fields: field 1 is the date,
                            ' field 2 holds the '^'-separated diagnoses and field 0 is not read.
                            Dim sjka() As String = DiagnosisRows(rowIndex).Split("$")
                            If sjka.Count = 3 Then
                                If sjka(1) <> "" Then
                                    e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                    e.Graphics.DrawString("诊断日期:" & sjka(1), font1, mybrush2, 20, 30 + i * 40)
                                End If
                                i = i + 1
                                If sjka(2) <> "" Then
                                    ' Diagnoses are numbered by their position in the list, and
                                    ' empty entries are skipped but still use up a number. For
                                    ' example, "a^^c" draws 诊断1 and 诊断3.
                                    Dim sjk() As String = sjka(2).Split("^")
                                    For j As Integer = 0 To sjk.Count - 1 Step 1
                                        If sjk(j) <> "" Then
                                            Dim constraintSize As New SizeF(ConditionRecordBox.Width - 280, 10000)
                                            Dim szMeasure As SizeF = e.Graphics.MeasureString(sjk(j), font1, constraintSize)
                                            ' Uses the same rounded row count as the record
                                            ' sections, so a block under 12 pixels high adds no
                                            ' rows.
                                            Dim stHH As Integer = szMeasure.Height / 24
                                            Dim rectF3 As New RectangleF(120, 30 + i * 40, szMeasure.Width, szMeasure.Height)
                                            Using sf As New System.Drawing.StringFormat()
                                                sf.Alignment = StringAlignment.Near
                                                e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                                e.Graphics.DrawString("诊断" & (j + 1).ToString & ":", font1, mybrush2, 20, 30 + i * 40)
                                                e.Graphics.DrawString(sjk(j), font1, Brushes.Black, rectF3, sf)
                                            End Using
                                            i = i + stHH
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        If rowIndex <> DiagnosisRows.Count - 1 Then
                            e.Graphics.DrawLine(a, 10, 20 + i * 40, ConditionRecordBox.Width - 10, 20 + i * 40)
                        End If

                        DiagnosisListBox.Items.Add(20 + i * 40)
                    Next
                    ' Same sizing rule as the record panel: 40 pixels per row plus 40, never under
                    ' 200.
                    If 40 + i * 40 > 200 Then
                        zhenduan.Height = 40 + i * 40

                    Else
                        zhenduan.Height = 200
                    End If
                    PbsizeChange(1)
                End If

            End If

        End If


    End Sub
#End Region


    ''' <summary>
    ''' Mirrors OpenRecordDialog. It sets IsDiagnosisDialogOpen, and on OK reloads diagnoses for
    ''' CurrentIndex through chazd and repaints zhenduan.
    ''' </summary>
    Private Sub OpenDiagnosisDialog(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim fsbq As New DiagnosisEditorForm
        IsDiagnosisDialogOpen = True

        If fsbq.ShowDialog() = Windows.Forms.DialogResult.OK Then
            chazd(Me.CurrentIndex.ToString)
            zhenduan.Refresh()
            Me.Refresh()
            neir_mb.Focus()

        End If
    End Sub


End Class
