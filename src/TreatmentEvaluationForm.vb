' Edits one treatment-effect (疗效) record for the current case: an evaluation date, a description,
' one of five ratings and an analysis. Load sizes the dialog from widb and FormHeightBase, builds
' the controls in code (lx_buju, then addlxtxt), and then fills them from ImportedRecord
' (daorulx). Layout must run before the import, because daorulx ticks buttons through pjlist,
' which addlxtxt fills. On OK, lxsave either inserts a new 疗效 row numbered one above the current
' maximum, or updates the imported row whose number daorulx kept in dqlxbh.
Imports System.Data.SqlClient
Public Class TreatmentEvaluationForm
    Dim backPanel As New Panel
    Dim neirPanel As New Panel
    ''' <summary>
    ''' Rating texts in button order. pjlist holds the matching RadioButton at the same index, and
    ''' daorulx finds the button to tick by comparing imported text with these strings.
    ''' </summary>
    Dim pj() As String = {"非常好", "良好", "一般", "没效果", "较差"}
    Dim DTP1 As New DateTimePicker
    Dim lxtxt As New TextBox
    ''' <summary>
    ''' The five rating RadioButtons, added by addlxtxt in the order of pj.
    ''' </summary>
    Dim pjlist As New ArrayList
    Dim lxtxt2 As New TextBox
    ''' <summary>
    ''' Highest numeric 疗效编号 seen by maxbianhao. It is never reset, only raised, so it can only grow
    ''' within one form instance.
    ''' </summary>
    Dim maxbh As Integer = 0
    ''' <summary>
    ''' Caret-separated fields: 0 date, 1 description, 2 rating, 3 analysis, 4 record number.
    ''' daorulx indexes field 4, so a non-empty value needs at least five fields.
    ''' </summary>
    Public ImportedRecord As String = ""
    ''' <summary>
    ''' Record number from field 4 of ImportedRecord; it is the key of the update in lxsave.
    ''' </summary>
    Dim dqlxbh As String = ""


    ''' <summary>
    ''' Only OK saves; Cancel closes without writing.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        lxsave()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TreatmentEvaluationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With widb = 1366 and FormHeightBase = 768, the dialog is 1042 × 613 at (161, 128).
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)

        '创建布局面板
        Call lx_buju()
        '导入数据
        daorulx()
    End Sub

    Private Sub lx_buju()
        Me.OK_Button.Top = 10
        Me.Cancel_Button.Top = 10
        '布局面板
        Me.Controls.Add(backPanel)
        With backPanel
            ' Starts at y = 36, below the OK and Cancel buttons placed at top 10, with a 20-pixel
            ' margin at each side.
            .Bounds = New Rectangle(20, 36, Me.Width - 40, Me.Height - 38)
            .AutoScroll = True
        End With
        backPanel.Controls.Add(neirPanel)
        With neirPanel
            .Bounds = New Rectangle(0, 0, backPanel.Width, backPanel.Height)
        End With
        ' The lambda-free AddHandler works because VB allows a handler with no parameters for
        ' these events.
        AddHandler neirPanel.MouseClick, AddressOf neirPanelMC
        AddHandler neirPanel.Paint, AddressOf neirPanelP

        '疗效设置
        neirPanel.Controls.Add(DTP1)
        With Me.DTP1
            .SetBounds(160, 40, 200, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
        End With
        Dim lxsjlb As New Label
        neirPanel.Controls.Add(lxsjlb)
        With lxsjlb
            .SetBounds(50, 40, 110, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .TextAlign = ContentAlignment.BottomRight
            .Text = "评价日期:"
            .BackColor = Color.Transparent
        End With
        Call addlxtxt()
    End Sub

    Private Sub addlxtxt()
        neirPanel.Controls.Add(lxtxt)
        With lxtxt
            ' Width follows the panel: a 1002-wide neirPanel gives a 602-wide box, from x = 160 to
            ' 762.
            .SetBounds(160, 110, neirPanel.Width - 400, 100)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .ScrollBars = ScrollBars.Vertical
            .Multiline = True
        End With
        Dim lxmslb As New Label
        neirPanel.Controls.Add(lxmslb)
        With lxmslb
            .SetBounds(0, 110, 160, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .TextAlign = ContentAlignment.BottomRight
            .Text = "疗效描述:"
            .BackColor = Color.Transparent
        End With
        Dim lxpjlb As New Label
        neirPanel.Controls.Add(lxpjlb)
        With lxpjlb
            .SetBounds(0, 240, 160, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .TextAlign = ContentAlignment.BottomRight
            .Text = "疗效评价:"
            .BackColor = Color.Transparent
        End With

        ' All five buttons share neirPanel, so they form one group and at most one is checked.
        ' They sit at x = 170, 300, 430, 560 and 690.
        For i = 0 To 4 Step 1
            Dim pjradio As New RadioButton
            neirPanel.Controls.Add(pjradio)
            pjlist.Add(pjradio)
            With pjradio
                .SetBounds(170 + i * 130, 240, 120, 24)
                .Font = New Font("宋体", 15, FontStyle.Bold)
                .Text = pj(i)
                .BackColor = Color.Transparent
            End With
        Next
        Dim lxbhfxlb As New Label
        neirPanel.Controls.Add(lxbhfxlb)
        With lxbhfxlb
            .SetBounds(0, 300, 160, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .TextAlign = ContentAlignment.BottomRight
            .Text = "疗效变化分析:"
            .BackColor = Color.Transparent
        End With
        neirPanel.Controls.Add(lxtxt2)
        With lxtxt2
            .SetBounds(160, 300, neirPanel.Width - 400, 150)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .ScrollBars = ScrollBars.Vertical
            .Multiline = True
        End With
    End Sub
    ''' <summary>
    ''' Clicking empty panel space moves focus to backPanel, off whichever text box had it.
    ''' </summary>
    Private Sub neirPanelMC()
        backPanel.Focus()
    End Sub
    ''' <summary>
    ''' Vertical gradient: pale blue at the top, white at the middle, blue at the bottom.
    ''' InterpolationColors replaces the brown and gold end colours given to the constructor.
    ''' </summary>
    Private Sub neirPanelP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim rect As New RectangleF(0.0F, 0.0F, sender.Width, sender.Height)
        Dim blend As New Drawing2D.ColorBlend(3)
        With blend
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        Dim brush As New Drawing2D.LinearGradientBrush(New PointF(0.0F, 0.0F), New PointF(0.0F, sender.Height), _
                                                         Color.Brown, Color.FromArgb(255, 245, 217, 132))
        brush.InterpolationColors = blend
        e.Graphics.FillRectangle(brush, rect)
        brush.Dispose()
    End Sub
    ''' <summary>
    ''' Same gradient over the whole form, visible in the margins around backPanel.
    ''' </summary>
    Private Sub TreatmentEvaluationForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rect As New RectangleF(0.0F, 0.0F, sender.Width, sender.Height)
        Dim blend As New Drawing2D.ColorBlend(3)
        With blend
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        Dim brush As New Drawing2D.LinearGradientBrush(New PointF(0.0F, 0.0F), New PointF(0.0F, sender.Height), _
                                                         Color.Brown, Color.FromArgb(255, 245, 217, 132))
        brush.InterpolationColors = blend
        e.Graphics.FillRectangle(brush, rect)
        brush.Dispose()
    End Sub

    Private Sub lxsave()
        ' Nothing is written while Frmzhumianban.BasicInfoData is empty.
        If Frmzhumianban.BasicInfoData <> "" Then
            ' Becomes 1 if any of description, rating or analysis is non-empty. The date alone
            ' does not count, so an all-empty dialog writes nothing even though it returns OK.
            Dim lxduice As Integer = 0
            Dim lxar() As String = {"", "", ""}
            ' Runs on both paths, though only the insert uses maxbh.
            maxbianhao()
            lxar(0) = lxtxt.Text
            lxar(2) = lxtxt2.Text
            ' If no button is checked, lxar(1) stays "", and the rating is saved empty.
            For a = 0 To 4 Step 1
                ' pjlist holds Object, so Checked and Text are late-bound calls.
                If pjlist.Item(a).Checked = True Then
                    lxar(1) = pjlist.Item(a).Text
                End If
            Next
            For b = 0 To 2 Step 1
                If lxar(b) <> "" Then
                    lxduice = 1
                End If
            Next
            If lxduice = 1 Then
                ' An empty ImportedRecord means a new record. Otherwise the row whose number came
                ' from field 4 of the import is updated.
                If ImportedRecord = "" Then
                    Dim dqlxbinghao As String = Frmzhumianban.CurrentIndex.ToString
                    Dim myCnn As New SqlConnection(Module1.ConnectionString)
                    ' The VALUES list has no column names, so the 疗效 table must have exactly these
                    ' six columns in this order.
                    Dim myCmd As New SqlCommand("insert into 疗效 values(@liaoxiaobianhao,@binglibianhao,@pingjiariqi,@lxms,@lxpj,@lxfx)", myCnn)
                    ' The fourth argument is a source column name, which only a data adapter
                    ' reads; here each value is assigned directly below.
                    myCmd.Parameters.Add("@liaoxiaobianhao", SqlDbType.VarChar, 50, "疗效编号")
                    myCmd.Parameters.Add("@binglibianhao", SqlDbType.VarChar, 50, "病历编号")
                    myCmd.Parameters.Add("@pingjiariqi", SqlDbType.VarChar, 50, "评价日期")
                    myCmd.Parameters.Add("@lxms", SqlDbType.VarChar, 500, "疗效描述")
                    myCmd.Parameters.Add("@lxpj", SqlDbType.VarChar, 50, "疗效评价")
                    myCmd.Parameters.Add("@lxfx", SqlDbType.VarChar, 1000, "疗效分析")
                    ' Existing numbers "3", "7" and "12" give maxbh = 12, so the new row is
                    ' numbered "13".
                    myCmd.Parameters.Item("@liaoxiaobianhao").Value = (maxbh + 1).ToString
                    myCmd.Parameters.Item("@binglibianhao").Value = dqlxbinghao
                    ' Stores the picker's displayed text, not a date value, so the stored form
                    ' follows the picker's Format.
                    myCmd.Parameters.Item("@pingjiariqi").Value = DTP1.Text
                    myCmd.Parameters.Item("@lxms").Value = lxar(0)
                    myCmd.Parameters.Item("@lxpj").Value = lxar(1)
                    myCmd.Parameters.Item("@lxfx").Value = lxar(2)
                    myCnn.Open()
                    myCmd.ExecuteNonQuery()
                    myCnn.Close()
                    myCnn.Dispose()
                Else
                    Dim myCnn As New SqlConnection(Module1.ConnectionString)
                    Dim myCmd As New SqlCommand("update 疗效 set 评价日期=@pingjiariqi,疗效描述=@lxms,疗效评价=@lxpj,疗效分析=@lxfx where 疗效编号=@liaoxiaobianhao", myCnn)
                    myCmd.Parameters.AddWithValue("@pingjiariqi", DTP1.Text)
                    myCmd.Parameters.AddWithValue("@lxms", lxar(0))
                    myCmd.Parameters.AddWithValue("@lxpj", lxar(1))
                    myCmd.Parameters.AddWithValue("@lxfx", lxar(2))
                    ' The row is matched by the number imported from field 4; if no row has it,
                    ' the update changes nothing.
                    myCmd.Parameters.AddWithValue("@liaoxiaobianhao", dqlxbh)
                    myCnn.Open()
                    myCmd.ExecuteNonQuery()
                    myCnn.Close()
                    myCnn.Dispose()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans every 疗效编号 and raises maxbh to the largest numeric value found.
    ''' </summary>
    Private Sub maxbianhao()
        Dim myCnn As New SqlConnection(Module1.ConnectionString)
        Dim myCmd As New SqlCommand
        Dim myDR As SqlDataReader

        myCmd.Connection = myCnn
        myCmd.CommandText = "select 疗效编号 from 疗效"
        myCnn.Open()
        myDR = myCmd.ExecuteReader()
        Dim sbh As String = ""
        Do While myDR.Read
            Try
                If myDR.IsDBNull(0) Then
                    sbh = ""
                Else
                    sbh = myDR.GetString(0)
                End If
                ' Val reads the leading number and gives 0 for empty or non-numeric text. Its
                ' Double result is rounded into the Integer, and a value outside the Integer range
                ' throws into the Catch.
                Dim bh As Integer = Val(sbh)
                If bh > maxbh Then
                    maxbh = bh
                End If
            Catch ex As Exception
                MsgBox(Err.Description)
            End Try
        Loop
        myCnn.Close()
        myCnn.Dispose()
    End Sub
    ''' <summary>
    ''' With an empty ImportedRecord the controls keep their defaults: today's date, empty boxes and
    ''' no rating.
    ''' </summary>
    Private Sub daorulx()
        If ImportedRecord <> "" Then
            Dim arr() As String = ImportedRecord.Split("^")
            DTP1.Text = arr(0)
            dqlxbh = arr(4)
            lxtxt.Text = arr(1)
            lxtxt2.Text = arr(3)
            For i = 0 To 4 Step 1
                ' Only an exact text match ticks a button; an unknown or empty rating leaves all
                ' five unchecked.
                If pj(i) = arr(2) Then
                    pjlist.Item(i).Checked = True
                End If
            Next
        End If
    End Sub
End Class
