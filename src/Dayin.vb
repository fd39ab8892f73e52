' Shows a herbal prescription on a white canvas inside a scrolling gray panel and prints the same
' layout on one page. PrescriptionText holds "$"-separated fields: the date, then "^"-separated
' lists of herb names, amounts and preparation notes, then three footer fields. The Paint handler
' and PrintPrescriptionPage each split and lay out this text independently, so any layout change
' must be made in both. Only painting changes the canvas height, and printing reads that height
' for its border.
Imports System.Drawing.Printing

Public Class Dayin
    ''' <summary>
    ''' Must be set before the canvas paints. An empty value draws only the border. A non-empty
    ''' value needs at least seven "$" fields, or indexing str(4) to str(6) fails.
    ''' </summary>
    Public PrescriptionText As String = ""
    ''' <summary>
    ''' Only preparation notes use this font, because Paint and PrintPrescriptionPage shadow the name
    ''' with a local bold font.
    ''' </summary>
    Dim fontjf As Font = New Font("宋体", 12)
    Dim brushstr3 As New SolidBrush(System.Drawing.Color.DarkRed)
    ''' <summary>
    ''' Sizes the form to 80% of the base dimensions and the canvas to 90% of the panel. The Paint
    ''' handler relies on that 90% figure when it decides whether to grow the canvas.
    ''' </summary>
    Private Sub Dayin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Bounds = New Rectangle(widb * 0.1, FormHeightBase * 0.1, widb * 0.8, FormHeightBase * 0.8)
        Panel1.Bounds = New Rectangle(Me.Width * 0.05, Me.Height * 0.05, Me.Width * 0.9, Me.Height * 0.8)
        Panel1.AutoScrollMargin = New Size(0, 20)
        Panel1.BackColor = System.Drawing.Color.Gray
        PrescriptionCanvas.Bounds = New Rectangle(Panel1.Width * 0.05, Panel1.Height * 0.05, Panel1.Width * 0.9, Panel1.Height * 0.9)
        PrescriptionCanvas.BackColor = System.Drawing.Color.White

        Call daoruchuf()
        Panel1.Focus()
    End Sub
    Private Sub daoruchuf()

    End Sub
    ''' <summary>
    ''' Returns focus to the scrolling panel, as load does, so a click on the canvas does not keep
    ''' focus away from it.
    ''' </summary>
    Private Sub PrescriptionCanvas_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PrescriptionCanvas.MouseClick
        Panel1.Focus()
    End Sub
    ''' <summary>
    ''' Lays the text out in 40 px rows, with hang as the row index. Brushes and fonts are created
    ''' on every paint and disposed at the end.
    ''' </summary>
    Private Sub PrescriptionCanvas_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PrescriptionCanvas.Paint
        Dim myPen As Pen = New Pen(System.Drawing.Color.Black, 1)
        Dim myPen2 As Pen = New Pen(System.Drawing.Color.Black, 2)
        Dim Rects(0) As RectangleF
        ' The border sits 10 px inside each edge and follows the canvas's current size.
        Rects(0) = New RectangleF(10, 10, PrescriptionCanvas.Width - 20, PrescriptionCanvas.Height - 20)
        e.Graphics.DrawRectangles(myPen2, Rects)

        If PrescriptionText <> "" Then

            Dim str() As String = PrescriptionText.Split("$")
            Dim brushstr As New SolidBrush(System.Drawing.Color.Black)
            Dim fontjf As Font = New Font("宋体", 15, FontStyle.Bold)
            Dim fonttitle As Font = New Font("华文中宋", 20, FontStyle.Bold)

            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            ' The title is placed 100 px left of the canvas centre. It is not measured, so
            ' centring is approximate.
            e.Graphics.DrawString("中 医 处 方 笺", fonttitle, brushstr, PrescriptionCanvas.Width / 2 - 100, 20)

            Dim linelett As Integer = 40
            Dim linetop As Integer = 70

            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            e.Graphics.DrawString("姓名:" + CurrentPatientName + "  性别:" + CurrentGender + "  年龄:" + CurrentAge + "  病历号:" + CurrentCaseNumber + "   处方日期：" + str(0), fontjf, brushstr, linelett, linetop)

            ' Herb rows start at row 2, so the first herb line is drawn at y 30 + 2*40 = 110,
            ' below the patient line at y 70.
            Dim hang As Integer = 2

            ' These are parallel arrays indexed by the same i. The amounts and notes lists need at
            ' least as many entries as the names list, or the loop throws.
            Dim ypdqs() As String = str(1).Split("^")
            Dim sldqs() As String = str(2).Split("^")
            Dim yjjfs() As String = str(3).Split("^")
            Dim gml As String = "g"

            Dim yaoshu As Integer = 0
            For i As Integer = 0 To ypdqs.Count - 1
                ' Empty names and single-space names are skipped and not counted in yaoshu, so the
                ' herbs that are drawn pack into the columns without gaps.
                If (ypdqs(i) <> "" And ypdqs(i) <> " ") Then
                    ' One specific herb name takes the unit "条". Every other herb takes "g".
                    If (ypdqs(i) = "蜈蚣") Then
                        gml = "条"
                    Else
                        gml = "g"
                    End If

                    ' Four herbs per row in 180 px columns, counting only drawn herbs. The fifth
                    ' herb (yaoshu 4) gives yy 0 and row 3, so it lands at x 40, y 150.
                    Dim yy As Integer = yaoshu Mod 4
                    If (yaoshu <> 0 AndAlso yy = 0) Then
                        hang = hang + 1
                    End If
                    yaoshu = yaoshu + 1

                    e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                    e.Graphics.DrawString(ypdqs(i) + " " + sldqs(i) + " " + gml, fontjf, brushstr, 40 + yy * 180, 30 + hang * 40)

                    ' Normalises each note to half-width brackets. "先煎" becomes "(先煎)" and "（先煎）"
                    ' becomes "(先煎)". The note is drawn in the 12 pt dark red font, 16 px above
                    ' its herb and 30 px further right.
                    If (yjjfs(i).Trim() <> "") Then
                        If (yjjfs(i).IndexOf("(") = -1) Then
                            If (yjjfs(i).IndexOf("（") = -1) Then
                                yjjfs(i) = "(" + yjjfs(i)
                            Else
                                yjjfs(i) = yjjfs(i).Replace("（", "(")
                            End If

                        End If
                        If (yjjfs(i).IndexOf(")") = -1) Then
                            If (yjjfs(i).IndexOf("）") = -1) Then
                                yjjfs(i) = yjjfs(i) + ")"
                            Else
                                yjjfs(i) = yjjfs(i).Replace("）", ")")
                            End If
                        End If
                        e.Graphics.DrawString(yjjfs(i), Me.fontjf, brushstr3, 20 + yy * 180 + 50, 30 + hang * 40 - 16)
                    End If

                End If
            Next
            ' Moves one row below the last herb row. With five herbs, hang ends at 3 and becomes
            ' 4, so the footer is drawn at y 40 + 4*40 = 200.
            hang = hang + 1

            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            e.Graphics.DrawString(str(5) + " 剂     " + str(6) + "       " + str(4), fontjf, brushstr, PrescriptionCanvas.Width / 2 - 100, 40 + hang * 40)
            ' Counts the footer row, so the height check below measures past the footer.
            hang = hang + 1

            ' This compares the text bottom with 90% of the panel height, which is the canvas
            ' height set at load, and lengthens the canvas inside the scrolling panel.
            If (40 + hang * 40 > Panel1.Height * 0.9) Then
                PrescriptionCanvas.Height = 30 + hang * 40
            End If
            brushstr.Dispose() : fontjf.Dispose() : fonttitle.Dispose()

        End If
        myPen.Dispose() : myPen2.Dispose()
    End Sub
    Private Sub Btnprint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnprint.Click
        print_zx()
    End Sub
    ''' <summary>
    ''' Each print uses a new PrintDocument, whose PrintPage handler draws the page. Any exception
    ''' is reported in a message box instead of being rethrown.
    ''' </summary>
    Private Sub print_zx()
        Try
            '打印所显示的图片
            Dim pd As New System.Drawing.Printing.PrintDocument()
            AddHandler pd.PrintPage, AddressOf PrintPrescriptionPage
            pd.Print()
            pd.Dispose()
        Catch ex As Exception
            ' The exception text is passed as the message box caption, and the fixed text is
            ' passed as the body.
            MessageBox.Show("Sorry--there is a problem printing", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats the Paint layout against a fixed 790 px width instead of the canvas width. It draws
    ''' with the page graphics and never resizes the canvas.
    ''' </summary>
    Private Sub PrintPrescriptionPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen2 As Pen = New Pen(System.Drawing.Color.Black, 2)
        Dim Rects(0) As RectangleF
        ' The width is fixed, but the height comes from the on-screen canvas. A canvas that grew
        ' while painting therefore gives a taller printed border.
        Rects(0) = New RectangleF(10, 10, 790, PrescriptionCanvas.Height - 20)
        ev.Graphics.DrawRectangles(myPen2, Rects)

        If PrescriptionText <> "" Then

            Dim str() As String = PrescriptionText.Split("$")
            Dim brushstr As New SolidBrush(System.Drawing.Color.Black)
            Dim fontjf As Font = New Font("宋体", 15, FontStyle.Bold)
            Dim fonttitle As Font = New Font("华文中宋", 20, FontStyle.Bold)

            ev.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            ev.Graphics.DrawString("中 医 处 方 笺", fonttitle, brushstr, 790 / 2 - 100, 20)

            Dim linelett As Integer = 40
            Dim linetop As Integer = 70

            ev.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            ev.Graphics.DrawString("姓名:" + CurrentPatientName + "  性别:" + CurrentGender + "  年龄:" + CurrentAge + "  病历号:" + CurrentCaseNumber + "   处方日期：" + str(0), fontjf, brushstr, linelett, linetop)

            Dim hang As Integer = 2

            Dim ypdqs() As String = str(1).Split("^")
            Dim sldqs() As String = str(2).Split("^")
            Dim yjjfs() As String = str(3).Split("^")
            Dim gml As String = "g"

            Dim yaoshu As Integer = 0
            For i As Integer = 0 To ypdqs.Count - 1
                If (ypdqs(i) <> "" And ypdqs(i) <> " ") Then
                    If (ypdqs(i) = "蜈蚣") Then
                        gml = "条"
                    Else
                        gml = "g"
                    End If

                    Dim yy As Integer = yaoshu Mod 4
                    If (yaoshu <> 0 AndAlso yy = 0) Then
                        hang = hang + 1
                    End If
                    yaoshu = yaoshu + 1

                    ev.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                    ev.Graphics.DrawString(ypdqs(i) + " " + sldqs(i) + " " + gml, fontjf, brushstr, 40 + yy * 180, 30 + hang * 40)

                    If (yjjfs(i).Trim() <> "") Then
                        If (yjjfs(i).IndexOf("(") = -1) Then
                            If (yjjfs(i).IndexOf("（") = -1) Then
                                yjjfs(i) = "(" + yjjfs(i)
                            Else
                                yjjfs(i) = yjjfs(i).Replace("（", "(")
                            End If

                        End If
                        If (yjjfs(i).IndexOf(")") = -1) Then
                            If (yjjfs(i).IndexOf("）") = -1) Then
                                yjjfs(i) = yjjfs(i) + ")"
                            Else
                                yjjfs(i) = yjjfs(i).Replace("）", ")")
                            End If
                        End If
                        ev.Graphics.DrawString(yjjfs(i), Me.fontjf, brushstr3, 20 + yy * 180 + 50, 30 + hang * 40 - 16)
                    End If

                End If
            Next

            hang = hang + 1

            ev.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            ev.Graphics.DrawString(str(5) + " 剂     " + str(6) + "       " + str(4), fontjf, brushstr, 790 / 2 - 100, 40 + hang * 40)
            brushstr.Dispose() : fontjf.Dispose() : fonttitle.Dispose()

        End If
        myPen2.Dispose()
        ' Everything goes on one page. A list that runs past the page bottom is not carried onto
        ' further pages.
        ev.HasMorePages = False
    End Sub

End Class
