''' <summary>
''' A form for entering a record date and the eight text fields listed in btstr, then saving them to
''' the 病因诱因 table. On load it sizes itself, builds the date picker and eight label/textbox pairs
''' (by_buju, addbytxt), and then fills them from ImportedData (daoru), so the layout must exist
''' before any import. OK calls savefby, which inserts a new row when ImportedData is empty and
''' otherwise updates the row whose id came from ImportedData. Both save paths write nothing when
''' Frmzhumianban.BasicInfoData is empty or all eight boxes are empty.
''' </summary>
Public Class CauseTriggerForm

    Dim backPanel As New Panel   '面板
    Dim neirPanel As New Panel
    Dim DTP1 As New DateTimePicker

    ''' <summary>
    ''' Extra vertical offset for rows 4 to 7, leaving a 30-pixel gap between the first four fields
    ''' and the last four. It is never reset, which works because rows are added in rising order.
    ''' For example, row 5 gets top 110 + 5*50 + 30 = 390.
    ''' </summary>
    Dim fz As Integer = 0
    ''' <summary>
    ''' The order of these labels fixes each text box's index in bytxt_list, and from there its slot
    ''' in bydata and its SQL parameter.
    ''' </summary>
    Dim btstr As String = "病因,病因描述,病因控制方法,病因控制情况,诱因,诱因描述,诱因控制方法,诱因控制情况"
    ''' <summary>
    ''' Text boxes in creation order. Index 0 to 7 matches the btstr labels.
    ''' </summary>
    Dim bytxt_list As New ArrayList

    ''' <summary>
    ''' Highest numeric 病因编号 found by maxbianhao. A new row gets maxbh + 1. It is only ever raised,
    ''' never reset.
    ''' </summary>
    Dim maxbh As Integer = 0

    ''' <summary>
    ''' A caret-separated string: segment 0 is the date, segments 1 to 8 are the field values, and
    ''' the last segment is the row id. An empty value means a new record.
    ''' </summary>
    Public ImportedData As String = ""
    ''' <summary>
    ''' Id of the row being edited, taken from the last segment of ImportedData and used as the
    ''' WHERE key in updateby.
    ''' </summary>
    Private dqbybh As String = ""


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The dialog result is set before saving, so the caller sees OK even though the save runs
        ' afterwards.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        '1，先保存数据
        savefby()
        '2，关闭页面
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CauseTriggerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        ' by_buju must run first, because daoru writes into DTP1 and bytxt_list, which by_buju
        ' populates.
        Call by_buju()
        Call daoru()
    End Sub
    Private Sub by_buju()
        OK_Button.Top = 10
        Cancel_Button.Top = 10
        Me.Controls.Add(backPanel) '面板0
        With backPanel
            .Bounds = New Rectangle(20, 36, Me.Width - 40, Me.Height - 38)
            .AutoScroll = True
        End With
        ' neirPanel is sized to backPanel's area and holds all the inputs. backPanel, with
        ' AutoScroll, is what scrolls.
        backPanel.Controls.Add(neirPanel) '面板1
        With neirPanel
            .Bounds = New Rectangle(0, 0, backPanel.Width, backPanel.Height)
        End With
        ' Clicking empty panel space moves focus to backPanel, taking it away from any text box.
        AddHandler neirPanel.MouseClick, AddressOf neirPanelMC
        AddHandler neirPanel.Paint, AddressOf neirPanelP
        neirPanel.Controls.Add(DTP1)
        With DTP1
            .SetBounds(160, 40, 200, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
        End With
        Dim lbset = New Label
        neirPanel.Controls.Add(lbset)
        With lbset
            .SetBounds(50, 40, 110, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .TextAlign = ContentAlignment.BottomRight
            .Text = "记录日期:"
            .BackColor = Color.Transparent
        End With
        Dim kc As String()    '获取问题
        kc = btstr.Split(",")
        Dim i As Integer
        ' Assumes btstr splits into at least eight labels. Fewer would throw an index error here.
        For i = 0 To 7
            Call addbytxt(i, kc(i))
        Next
    End Sub
    ''' <summary>
    ''' Adds one label/textbox row at vertical slot y. The label fills x 0 to 160 and the box starts
    ''' at x 160, so they sit side by side.
    ''' </summary>
    Private Sub addbytxt(ByVal y As Integer, ByVal str As String)
        If (y > 3) Then fz = 30
        Dim tb As New TextBox
        neirPanel.Controls.Add(tb)
        bytxt_list.Add(tb)
        With tb
            .SetBounds(160, 110 + y * 50 + fz, neirPanel.Width - 300, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
        End With
        Dim lbnr = New Label
        neirPanel.Controls.Add(lbnr)
        With lbnr
            .SetBounds(0, 110 + y * 50 + fz, 160, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .TextAlign = ContentAlignment.BottomRight
            .Text = str & ":"
            .BackColor = Color.Transparent
        End With
    End Sub
    Private Sub neirPanelMC()
        backPanel.Focus()
    End Sub
    Private Sub neirPanelP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' sender is late-bound, so Width and Height are resolved at run time from the panel.
        Dim rectf As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim cb As New Drawing2D.ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0, 0.5, 1.0}
        ' The two colors passed here are replaced by InterpolationColors. The gradient actually
        ' drawn runs through the three blend colors from top to bottom.
        Dim lgb As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        lgb.InterpolationColors = cb
        e.Graphics.FillRectangle(lgb, rectf)
        lgb.Dispose()
    End Sub
    Private Sub CauseTriggerForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rectf As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim cb As New Drawing2D.ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0, 0.5, 1.0}
        Dim lgb As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        lgb.InterpolationColors = cb
        e.Graphics.FillRectangle(lgb, rectf)
        lgb.Dispose()
    End Sub

    ''' <summary>
    ''' Inserts a new row only when BasicInfoData is non-empty and at least one field is filled.
    ''' </summary>
    Private Sub savebyyy()
        ' Nothing is written while Frmzhumianban.BasicInfoData is empty.
        If Frmzhumianban.BasicInfoData <> "" Then
            Dim bydata(7) As String
            Dim s As Integer = 0
            ' This must run before the id is built below, because it refreshes maxbh from the
            ' table.
            Call maxbianhao()
            For i = 0 To bytxt_list.Count - 1 Step 1
                ' s becomes 1 if any box has text. Empty boxes are stored as empty strings, not
                ' nulls.
                If (bytxt_list(i).Text <> "") Then
                    s = 1
                    bydata(i) = bytxt_list(i).Text
                Else
                    bydata(i) = ""
                End If
            Next
            If (s = 1) Then
                Dim myCnnS As New SqlClient.SqlConnection(ConnectionString)
                ' The VALUES list is positional, so the table's column order must match this
                ' parameter order.
                Dim myCmdS As New SqlClient.SqlCommand("insert into 病因诱因 values(@bingyinbianhao,@binglibianhao,@jiluriqi,@bingyin,@bingyinms,@bingyinkzff,@bingyinkzqk,@youyin,@youyinms,@youyinkzff,@youyinkzqk)", myCnnS)
                ' The last argument is a source-column mapping used by data adapters. Here the
                ' values are set directly below.
                myCmdS.Parameters.Add("@bingyinbianhao", SqlDbType.VarChar, 50, "病因编号")
                myCmdS.Parameters.Add("@binglibianhao", SqlDbType.VarChar, 50, "病历编号")
                myCmdS.Parameters.Add("@jiluriqi", SqlDbType.VarChar, 50, "记录日期")
                myCmdS.Parameters.Add("@bingyin", SqlDbType.VarChar, 500, "病因")
                myCmdS.Parameters.Add("@bingyinms", SqlDbType.VarChar, 500, "病因描述")
                myCmdS.Parameters.Add("@bingyinkzff", SqlDbType.VarChar, 500, "病因控制方法")
                myCmdS.Parameters.Add("@bingyinkzqk", SqlDbType.VarChar, 500, "病因控制情况")
                myCmdS.Parameters.Add("@youyin", SqlDbType.VarChar, 500, "诱因")
                myCmdS.Parameters.Add("@youyinms", SqlDbType.VarChar, 500, "诱因描述")
                myCmdS.Parameters.Add("@youyinkzff", SqlDbType.VarChar, 500, "诱因控制方法")
                myCmdS.Parameters.Add("@youyinkzqk", SqlDbType.VarChar, 500, "诱因控制情况")

                ' For example, existing ids "3" and "12" give maxbh 12, so the new id is "13",
                ' stored as text.
                myCmdS.Parameters("@bingyinbianhao").Value = (maxbh + 1).ToString
                myCmdS.Parameters("@binglibianhao").Value = Frmzhumianban.CurrentIndex.ToString
                myCmdS.Parameters("@jiluriqi").Value = DTP1.Text
                myCmdS.Parameters("@bingyin").Value = bydata(0)
                myCmdS.Parameters("@bingyinms").Value = bydata(1)
                myCmdS.Parameters("@bingyinkzff").Value = bydata(2)
                myCmdS.Parameters("@bingyinkzqk").Value = bydata(3)
                myCmdS.Parameters("@youyin").Value = bydata(4)
                myCmdS.Parameters("@youyinms").Value = bydata(5)
                myCmdS.Parameters("@youyinkzff").Value = bydata(6)
                myCmdS.Parameters("@youyinkzqk").Value = bydata(7)

                myCnnS.Open()
                myCmdS.ExecuteNonQuery()

                myCnnS.Close()
                myCnnS.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans every id and keeps the largest numeric value. Val reads a leading number, so a
    ''' non-numeric or null id counts as 0. A row that fails (for example, a non-string column or a
    ''' CInt overflow) shows a message box and the scan continues.
    ''' </summary>
    Private Sub maxbianhao()
        Dim myCnnS As New SqlClient.SqlConnection(ConnectionString)
        Dim myCmdS As New SqlClient.SqlCommand
        myCmdS.Connection = myCnnS
        myCmdS.CommandText = "select 病因编号 from 病因诱因"
        myCnnS.Open()
        Dim Dr = myCmdS.ExecuteReader
        Dim r As Integer
        Dim str As String = ""
        While Dr.Read
            Try
                If (Dr.IsDBNull(0)) Then
                    str = ""
                Else
                    str = Dr.GetString(0)
                End If
                r = CInt(Val(str))
                If (r > maxbh) Then maxbh = r
            Catch
                MsgBox(Err.Description)
            End Try
        End While
        myCnnS.Close()
        myCnnS.Dispose()
    End Sub

    Private Sub daoru()
        If (ImportedData <> "") Then
            ' Needs at least ten segments. For example, "D^a^^c^^^^^^7" yields date "D", fields a,
            ' empty, c, then five empties, and id "7".
            Dim d() As String = ImportedData.Split("^")
            ' Setting Text makes the picker parse the string as a date.
            DTP1.Text = d(0)
            Dim i As Integer
            For i = 0 To bytxt_list.Count - 1 Step 1
                If (d(i + 1) <> "") Then
                    bytxt_list(i).Text = d(i + 1)
                Else
                    bytxt_list(i).Text = ""
                End If
            Next
            ' The id is read from the last segment, not from a fixed index.
            dqbybh = d(d.Count - 1)
        End If
    End Sub

    Private Sub savefby()
        ' An empty ImportedData means the form was opened for a new record.
        If (ImportedData = "") Then
            Call savebyyy()
        Else
            Call updateby()
        End If
    End Sub
    ''' <summary>
    ''' Overwrites the date and the eight fields of the row keyed by dqbybh. 病历编号 is left unchanged,
    ''' and nothing is written when every box is empty.
    ''' </summary>
    Private Sub updateby()
        If Frmzhumianban.BasicInfoData <> "" Then
            Dim bydata(7) As String
            Dim s As Integer = 0
            For i = 0 To bytxt_list.Count - 1 Step 1
                If (bytxt_list(i).Text <> "") Then
                    s = 1
                    bydata(i) = bytxt_list(i).Text
                Else
                    bydata(i) = ""
                End If
            Next
            If (s = 1) Then
                Dim myCnnS As New SqlClient.SqlConnection(ConnectionString)
                Dim myCmdS As SqlClient.SqlCommand = New SqlClient.SqlCommand("update 病因诱因 set 记录日期=@jiluriqi,病因=@bingyin,病因描述=@bingyinms,病因控制方法=@bingyinkzff,病因控制情况=@bingyinkzqk,诱因=@youyin,诱因描述=@youyinms,诱因控制方法=@youyinkzff,诱因控制情况=@youyinkzqk where 病因编号=@bingyinbianhao", myCnnS)
                ' AddWithValue infers the parameter type from the string value, unlike the fixed
                ' VarChar sizes used in savebyyy.
                myCmdS.Parameters.AddWithValue("@bingyinbianhao", dqbybh)
                myCmdS.Parameters.AddWithValue("@jiluriqi", DTP1.Text)
                myCmdS.Parameters.AddWithValue("@bingyin", bydata(0))
                myCmdS.Parameters.AddWithValue("@bingyinms", bydata(1))
                myCmdS.Parameters.AddWithValue("@bingyinkzff", bydata(2))
                myCmdS.Parameters.AddWithValue("@bingyinkzqk", bydata(3))
                myCmdS.Parameters.AddWithValue("@youyin", bydata(4))
                myCmdS.Parameters.AddWithValue("@youyinms", bydata(5))
                myCmdS.Parameters.AddWithValue("@youyinkzff", bydata(6))
                myCmdS.Parameters.AddWithValue("@youyinkzqk", bydata(7))

                myCnnS.Open()
                myCmdS.ExecuteNonQuery()

                myCnnS.Close()
                myCnnS.Dispose()
            End If
        End If
    End Sub

End Class
