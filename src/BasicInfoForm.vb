''' <summary>
''' Windows form for entering or editing one record of twelve labelled fields and saving it to a SQL
''' Server table. On load it builds the input controls from a comma list inside a scrolling panel.
''' When daorushuju holds a ^-separated record, it fills the controls from that record. OK runs
''' baocun, which joins the control values into a ^-separated string, hands it to Frmzhumianban and
''' splits it into baocunstr. It then either updates the row keyed by Frmzhumianban.CurrentIndex or
''' inserts a row whose key is one past the largest numeric key found.
''' </summary>
Public Class BasicInfoForm
    ''' <summary>
    ''' Set before the form loads; a non-empty value both pre-fills the controls on load and makes
    ''' baocun call xiugai instead of xinjian.
    ''' </summary>
    Public daorushuju As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set first so a caller using ShowDialog reads OK; if baocun throws, Close
        ' below is not reached.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        baocun()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private backPanel As New Panel
    Private neirPanel As New Panel
    Private Sub BasicInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        ' Layout must run before the import, because daorujbxxbiao writes into the controls and
        ' list entries that jbxx_buju creates.
        jbxx_buju()
        If daorushuju <> "" Then daorujbxxbiao(daorushuju)
    End Sub
    Private Sub jbxx_buju()
        OK_Button.Top = 10
        Cancel_Button.Top = 10
        Me.Controls.Add(backPanel)
        With backPanel
            ' The panel starts at y 36, below the two buttons moved to y 10.
            .Bounds = New Rectangle(20, 36, Me.Width - 40, Me.Height - 38)
            .AutoScroll = True
        End With
        backPanel.Controls.Add(neirPanel)
        With neirPanel
            .Bounds = New Rectangle(0, 0, backPanel.Width, backPanel.Height)
        End With
        AddHandler neirPanel.MouseClick, AddressOf neirPanelMC
        AddHandler neirPanel.Paint, AddressOf neirPanelP
        jbxxbiao()

    End Sub
    Private Sub neirPanelMC()
        ' Clicking empty space inside the content panel moves focus off the current input onto the
        ' outer scrolling panel.
        backPanel.Focus()
    End Sub
    ''' <summary>
    ''' The order of this list fixes each row's y position (index × 50) and the field order that
    ''' baocun writes and daorujbxxbiao reads.
    ''' </summary>
    Dim jibenstring As String = "初诊日期,病历号,姓名,性别,年龄,座机,手机,病例类型,住址,邮箱,职业,备注"
    Dim fontjiben As New Font("宋体", 15, FontStyle.Bold)
    Dim biaoti_lab As New ArrayList
    ''' <summary>
    ''' Holds the nine RichTextBoxes in creation order: labels 1, 2 and 5 through 11, so list index
    ''' 0 is label 1 and list index 2 is label 5.
    ''' </summary>
    Dim jbxxtxtb_list As New ArrayList
    Dim DTP1 As New DateTimePicker
    Dim R1 As New RadioButton
    Dim R2 As New RadioButton
    Dim nud As New NumericUpDown
    Private Sub jbxxbiao()
        Dim str() As String = jibenstring.Split(",")

        ' Twelve labels give i = 0..11; row 3 puts its radio pair at y 150 and row 4 its spinner
        ' at y 200, the same as i × 50.
        For i = 0 To str.Count - 1
            addlabel(str(i), i * 50)

            Select Case i
                Case 0
                    addDTP(0)
                Case 3
                    addRB(150)
                Case 4
                    addNUD(200)
                Case 7, 8, 9, 10
                    addtextb(1, i * 50, 600)
                ' Only the last label (i = 11) gets the tall multiline box; the earlier Case 7–10
                ' never matches 11.
                Case Is = str.Count - 1
                    addtextb(0, i * 50, 600)
                Case Else
                    addtextb(1, i * 50, 200)
            End Select

        Next
    End Sub
    Private Sub addlabel(ByVal txt As String, ByVal y As Integer)
        Dim laba As New Label

        neirPanel.Controls.Add(laba)
        biaoti_lab.Add(laba)
        With laba
            .Bounds = New Rectangle(20, y, 160, 26)
            .Text = txt & ":"
            .Font = fontjiben
            .TextAlign = ContentAlignment.MiddleRight
            .BackColor = Color.Transparent
        End With
    End Sub
    Private Sub addtextb(ByVal lx As Integer, ByVal y As Integer, ByVal w As Integer)
        Dim txtb As New RichTextBox
        neirPanel.Controls.Add(txtb)
        jbxxtxtb_list.Add(txtb)
        With txtb
            .Bounds = New Rectangle(180, y, w, 30)
            .Font = fontjiben
            .BorderStyle = BorderStyle.FixedSingle
            ' lx 0 gives a 78-pixel multiline box with a vertical scroll bar; lx 1 keeps the
            ' 30-pixel single-line box with no scroll bars.
            Select Case lx
                Case 0
                    .Multiline = True
                    .Height = 78
                    .ScrollBars = RichTextBoxScrollBars.Vertical
                Case 1
                    .ScrollBars = RichTextBoxScrollBars.None
            End Select
        End With
    End Sub
    Private Sub addDTP(ByVal y As Integer)
        neirPanel.Controls.Add(DTP1)
        With DTP1
            .Bounds = New Rectangle(180, y, 200, 26)
            .Font = fontjiben
            .CustomFormat = "yyyy MM dd"
        End With
    End Sub
    Private Sub addRB(ByVal y As Integer)
        neirPanel.Controls.Add(R1)
        neirPanel.Controls.Add(R2)
        With R1
            .Bounds = New Rectangle(220, y, 100, 26)
            .Font = fontjiben
            .Text = "男"
        End With
        With R2
            .Bounds = New Rectangle(320, y, 100, 26)
            .Font = fontjiben
            .Text = "女"
            ' Both buttons share neirPanel, so they are mutually exclusive; R2 starts checked, and
            ' an import only ever switches to R1.
            .Checked = True
        End With
    End Sub
    Private Sub addNUD(ByVal y As Integer)
        neirPanel.Controls.Add(nud)
        With nud
            .Bounds = New Rectangle(220, y, 100, 26)
            .Font = fontjiben
        End With
        Dim lab As New Label
        neirPanel.Controls.Add(lab)
        With lab
            ' The unit label starts at x 326, 6 pixels right of the spinner's right edge at 320.
            .Bounds = New Rectangle(326, y, 40, 26)
            .Font = fontjiben
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = "岁"
            .BackColor = Color.Transparent
        End With
    End Sub
    Private Sub BasicInfoForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim rectf As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim cb As New Drawing2D.ColorBlend(3)
        ' Three stops: light blue at the top, white at the middle, a deeper blue at the bottom.
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Dim pf1 As New PointF(0, 0)
        Dim pf2 As New PointF(0, sender.Height)
        Dim lgb As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(pf1, pf2, Color.Brown, Color.FromArgb(255, 245, 217, 132))

        ' Setting InterpolationColors replaces the two colors given to the constructor, so only
        ' the blend above is drawn.
        lgb.InterpolationColors = cb
        e.Graphics.FillRectangle(lgb, rectf)
        lgb.Dispose()
    End Sub
    Private Sub neirPanelP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paints the same gradient as the form, so the transparent-background labels placed on
        ' this panel show it behind their text.
        Dim rectf As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim cb As New Drawing2D.ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Dim pf1 As New PointF(0, 0)
        Dim pf2 As New PointF(0, sender.Height)
        Dim lgb As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(pf1, pf2, Color.Brown, Color.FromArgb(255, 245, 217, 132))

        lgb.InterpolationColors = cb
        e.Graphics.FillRectangle(lgb, rectf)
        lgb.Dispose()
    End Sub
    Dim bcjbxx As String = ""
    Private Sub baocun()
        Dim str As String = DTP1.Text
        Dim cout As Integer
        Dim str1 As String
        Dim rb As String = ""
        If R1.Checked Then
            rb = R1.Text
        Else
            rb = R2.Text
        End If
        str1 = nud.Value.ToString
        ' Builds twelve ^-separated fields: date, list boxes 0 and 1, the checked radio's text,
        ' the spinner value, then list boxes 2 through 8 in the loop below.
        bcjbxx = str & "^" & jbxxtxtb_list(0).Text & "^" & jbxxtxtb_list(1).Text & "^" & rb & "^" & str1
        ' cout counts one base row plus each non-empty box from index 2 on; with two such boxes
        ' filled, cout is 3 and the height becomes 75 + 3 × 40 = 195.
        cout = 1
        For i As Integer = 2 To jbxxtxtb_list.Count - 1
            bcjbxx += "^" & jbxxtxtb_list(i).Text
            If jbxxtxtb_list(i).Text <> "" Then
                cout += 1
            End If
        Next
        Frmzhumianban.BasicInfoData = bcjbxx
        Frmzhumianban.BasicInfoBox.Height = 75 + cout * 40
        Frmzhumianban.BasicInfoBox.Refresh()
        ' Indices 0–11 of baocunstr line up with the label order only while no entered text
        ' contains ^, since ^ is also the separator.
        baocunstr = bcjbxx.Split("^")

        ' Editing updates the row keyed by Frmzhumianban.CurrentIndex. Otherwise a new row is
        ' inserted.
        If daorushuju <> "" Then
            xiugai()
        Else
            xinjian()
        End If



        ' The clear and the reload call run only after xinjian or xiugai has returned.
        sjDataSet.Tables(0).Clear()
        Frmlogin.daorujibenxinxi()
    End Sub
    Dim baocunstr() As String

    Private Sub daorujbxxbiao(ByVal str As String)
        Dim str1() As String = str.Split("^")
        ' Needs the twelve-field layout that baocun writes; box i takes field i + 3, so box 2
        ' reads field 5 and box 8 reads field 11.
        If str1.Count > 5 Then
            DTP1.Text = str1(0)
            jbxxtxtb_list(0).Text = str1(1)
            jbxxtxtb_list(1).Text = str1(2)
            ' Only a match with R1's text checks R1; any other value leaves R2 checked from addRB.
            If str1(3) = "男" Then
                R1.Checked = True
            End If
            nud.Value = Val(str1(4))
            For i As Integer = 2 To jbxxtxtb_list.Count - 1
                jbxxtxtb_list(i).Text = str1(i + 3)
            Next
        End If

    End Sub
    Dim maxbh As Integer = 0
    ''' <summary>
    ''' Scans every key in the table and keeps the largest numeric value in maxbh, which starts at 0
    ''' and is never reset, so it only grows across calls.
    ''' </summary>
    Private Sub maxbianhao()
        Dim cnn_max As New SqlClient.SqlConnection(ConnectionString)
        Dim comon_max As New SqlClient.SqlCommand
        comon_max.Connection = cnn_max
        comon_max.CommandText = "select 系统编号 from 基本信息"
        cnn_max.Open()
        Dim dr As SqlClient.SqlDataReader
        dr = comon_max.ExecuteReader
        Dim biaoh As String = ""
        While dr.Read
            Try
                If dr.IsDBNull(0) Then
                    biaoh = ""
                Else
                    biaoh = dr.GetString(0)
                End If
                ' A null key becomes "" and Val gives 0; Val reads leading digits, so "12a" counts
                ' as 12 and a non-numeric key counts as 0.
                Dim lc As Integer = Val(biaoh)
                If lc > maxbh Then
                    maxbh = lc
                End If
            Catch ex As Exception
                MsgBox(Err.Description)
            End Try
        End While
        cnn_max.Close()
        cnn_max.Dispose()
    End Sub
    Private Sub xinjian()
        maxbianhao()
        Dim cnn_insert As New SqlClient.SqlConnection(ConnectionString)
        ' The values list names no columns, so its fourteen parameters must follow the table's
        ' column order.
        Dim comon_insert As New SqlClient.SqlCommand("insert into 基本信息 values(@xitongbianhao,@chuzhenriqi,@binglihao,@xingming,@xingbie,@nianling,@zuoji,@shouji,@binglileixing,@zhuzhi,@youxiang,@zhiye,@beizhu,@biaojihe)", cnn_insert)
        ' The fourth argument is a source column name, used only by data adapters; each value is
        ' assigned directly below.
        comon_insert.Parameters.Add("@xitongbianhao", SqlDbType.VarChar, 50, "系统编号")
        comon_insert.Parameters.Add("@chuzhenriqi", SqlDbType.VarChar, 50, "初诊日期")
        comon_insert.Parameters.Add("@binglihao", SqlDbType.VarChar, 50, "病历号")
        comon_insert.Parameters.Add("@xingming", SqlDbType.VarChar, 50, "姓名")
        comon_insert.Parameters.Add("@xingbie", SqlDbType.VarChar, 50, "性别")
        comon_insert.Parameters.Add("@nianling", SqlDbType.VarChar, 50, "年龄")
        comon_insert.Parameters.Add("@zuoji", SqlDbType.VarChar, 50, "座机")
        comon_insert.Parameters.Add("@shouji", SqlDbType.VarChar, 50, "手机")
        comon_insert.Parameters.Add("@binglileixing", SqlDbType.VarChar, 50, "病例类型")
        comon_insert.Parameters.Add("@zhuzhi", SqlDbType.VarChar, 200, "住址")
        comon_insert.Parameters.Add("@youxiang", SqlDbType.VarChar, 200, "邮箱")
        comon_insert.Parameters.Add("@zhiye", SqlDbType.VarChar, 150, "职业")
        comon_insert.Parameters.Add("@beizhu", SqlDbType.VarChar, 1000, "备注")
        comon_insert.Parameters.Add("@biaojihe", SqlDbType.VarChar, 8000, "表集合")
        ' The new key is one past the largest found; with existing keys 3, 7 and 12 it is "13".
        comon_insert.Parameters("@xitongbianhao").Value = (maxbh + 1).ToString
        comon_insert.Parameters("@binglihao").Value = baocunstr(1)
        comon_insert.Parameters("@xingming").Value = baocunstr(2)
        comon_insert.Parameters("@chuzhenriqi").Value = baocunstr(0)
        comon_insert.Parameters("@xingbie").Value = baocunstr(3)
        comon_insert.Parameters("@nianling").Value = baocunstr(4)
        comon_insert.Parameters("@zuoji").Value = baocunstr(5)
        comon_insert.Parameters("@shouji").Value = baocunstr(6)
        comon_insert.Parameters("@binglileixing").Value = baocunstr(7)
        comon_insert.Parameters("@zhuzhi").Value = baocunstr(8)
        comon_insert.Parameters("@youxiang").Value = baocunstr(9)
        comon_insert.Parameters("@zhiye").Value = baocunstr(10)
        comon_insert.Parameters("@beizhu").Value = baocunstr(11)
        ' A new row always starts with an empty last column.
        comon_insert.Parameters("@biaojihe").Value = ""
        cnn_insert.Open()
        comon_insert.ExecuteNonQuery()
        cnn_insert.Close()
        cnn_insert.Dispose()
        Frmzhumianban.SystemNumber = (maxbh + 1)
        ' After the insert, CurrentIndex holds the new key, the same value xiugai uses in its
        ' where clause.
        Frmzhumianban.CurrentIndex = maxbh + 1


    End Sub
    ' 初诊日期,病历号,姓名,性别,年龄,座机,手机, 病例类型,住址,邮箱   ,职业, 备注

    Private Sub xiugai()
        Dim cnn_update As New SqlClient.SqlConnection(ConnectionString)
        Dim comon_update As New SqlClient.SqlCommand("update 基本信息 set 病历号=@binglihao,姓名=@xingming,初诊日期=@chuzhenriqi,性别=@xingbie,年龄=@nianling,座机=@zuoji,手机=@shouji,住址=@zhuzhi,邮箱=@youxiang,职业=" +
                 "@zhiye,备注=@beizhu,表集合=@biaojihe,病例类型=@binglileixing where 系统编号=@xitongbianhao", cnn_update)
        comon_update.Parameters.AddWithValue("@binglihao", baocunstr(1))
        comon_update.Parameters.AddWithValue("@xingming", baocunstr(2))
        comon_update.Parameters.AddWithValue("@chuzhenriqi", baocunstr(0))
        comon_update.Parameters.AddWithValue("@xingbie", baocunstr(3))
        comon_update.Parameters.AddWithValue("@nianling", baocunstr(4))
        comon_update.Parameters.AddWithValue("@zuoji", baocunstr(5))
        comon_update.Parameters.AddWithValue("@shouji", baocunstr(6))
        comon_update.Parameters.AddWithValue("@binglileixing", baocunstr(7))
        comon_update.Parameters.AddWithValue("@zhuzhi", baocunstr(8))
        comon_update.Parameters.AddWithValue("@youxiang", baocunstr(9))
        comon_update.Parameters.AddWithValue("@zhiye", baocunstr(10))
        comon_update.Parameters.AddWithValue("@beizhu", baocunstr(11))
        ' Each update also overwrites that column with an empty string.
        comon_update.Parameters.AddWithValue("@biaojihe", "")
        comon_update.Parameters.AddWithValue("@xitongbianhao", Frmzhumianban.CurrentIndex.ToString)
        cnn_update.Open()
        comon_update.ExecuteNonQuery()
        cnn_update.Close()
        cnn_update.Dispose()


    End Sub
End Class
