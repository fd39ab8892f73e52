' Drives patient lookup on the main form: a fuzzy suggestion list under the search box, an exact
' search on Enter, and loading of one patient's record sections from SQL Server into list boxes
' and shared strings. Typing fills Listb_ss from myDataview_jbxx. Arrow keys or the mouse move
' through it with guanbiss raised, so selection changes neither rebuild nor hide it. Enter passes
' the text to selejbxx, which filters shaixuan_jbxx and offers a pick list when several rows
' match. On a single match it stores the row in BasicInfoData and CurrentIndex and calls selbqjl,
' which runs the six section loaders in turn; each loader fills a list box, a caret-separated key
' string and an array that always has at least one element.
Imports System.Text.RegularExpressions
Imports System.Drawing.Drawing2D


Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Paints a button face from its Tag state. It starts with a brown-to-gold vertical gradient
    ''' and white text. 正常 swaps in a white-to-light-blue gradient with blue text, while 悬停 and 按下
    ''' apply three-stop blends with orange text. Any other Tag keeps the starting look.
    ''' </summary>
    Private Sub anxj_lxP(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim rect As New RectangleF(0.0F, 0.0F, sender.Width, sender.Height)

        Dim lbrs As New LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        Dim brs As Brush = Brushes.White
        Dim str As String = "添 加"
        Dim strX As Integer = 20
        ' The three colors sit at the top, middle and bottom (positions 0, 0.5, 1). Assigning
        ' InterpolationColors makes the brush use this blend instead of its two end colors.
        Dim blend As New ColorBlend(3)
        blend.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), _
            Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        blend.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Select Case sender.Tag
            Case btmuzhuangtai.正常
                lbrs.Dispose()
                ' The first gradient brush is disposed before being replaced, so only the brush in
                ' use is left to dispose at the end.
                lbrs = New LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.White, Color.FromArgb(255, 192, 223, 252))
                brs = New SolidBrush(Color.FromArgb(255, 89, 102, 214))
            Case btmuzhuangtai.悬停
                lbrs.InterpolationColors = blend
                brs = Brushes.Orange
                ' Removing index 1 drops the middle space, so "添 加" becomes two adjacent
                ' characters, and strX moves from 20 to 24 to shift the shorter text right.
                str = str.Remove(1, 1)
                strX = 24
            Case btmuzhuangtai.按下
                ' 按下 swaps the first two stops of the hover blend, putting the white band at the
                ' top instead of the middle.
                blend.Colors = New Color() {Color.FromArgb(255, 255, 255, 255), _
                    Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 192, 223, 252)}
                blend.Positions = New Single() {0.0F, 0.5F, 1.0F}
                lbrs.InterpolationColors = blend
                brs = Brushes.Orange
        End Select
        e.Graphics.FillRectangle(lbrs, rect)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.DrawString(str, font1, brs, strX, 4)
        lbrs.Dispose()
        ' Only the 正常 branch creates its own SolidBrush. The other states use shared Brushes
        ' members, which belong to the framework and must not be disposed.
        If sender.Tag = btmuzhuangtai.正常 Then brs.Dispose()
    End Sub

    ''' <summary>
    ''' Stacks the six panels below BasicInfoBox with 20 px gaps and sizes neir_mb to end 60 px
    ''' below the last one. It then maps the scrollbar onto a 200-unit scale by the visible fraction
    ''' (back_mb.Height − 35) / neir_mb.Height. For example, with back_mb 535 and neir_mb 1000 the
    ''' fraction is 0.5, so LargeChange is 100, maxVlue is 101 and spannr is 500 / 101.
    ''' </summary>
    Private Sub PbsizeChange(ByVal ht As Integer)
        ConditionRecordBox.Top = BasicInfoBox.Bottom + 20
        zhenduan.Top = ConditionRecordBox.Bottom + 20
        bingyin.Top = zhenduan.Bottom + 20
        OrderBox.Top = bingyin.Bottom + 20
        chufang.Top = OrderBox.Bottom + 20
        EffectBox.Top = chufang.Bottom + 20


        neir_mb.Height = EffectBox.Bottom + 60
        maxVlue = 201 - CInt((back_mb.Height - 35) / neir_mb.Height * 200)
        spannr = (neir_mb.Height - back_mb.Height + 35) / maxVlue
        _verticalScrollBar.LargeChange = (back_mb.Height - 35) / neir_mb.Height * 200
    End Sub

    ''' <summary>
    ''' Looks up patients by exact value. Text made only of CJK ideographs (U+4E00–U+9FA5) is
    ''' matched against 姓名, and anything else against 病历号. Several matches fill ItemListBox for
    ''' choosing, and one match loads the patient. No match, or input that is empty or a single
    ''' space, clears BasicInfoData and resets every panel to 200 px.
    ''' </summary>
    Private Sub selejbxx(ByVal str As String)
        If (str <> "") And (str <> " ") Then
            Dim i, j As Integer
            Dim shaixj As String
            Dim lx As Integer = 0
            Dim knum As Regex = New Regex("^[\u4e00-\u9fa5]{0,}$")
            If knum.IsMatch(str) Then
                shaixuan_jbxx.Sort = "姓名"
                ' Single quotes are doubled because RowFilter parses an expression string in which
                ' a quote ends the literal; a'b becomes 'a''b'.
                shaixuan_jbxx.RowFilter = "姓名='" & str.Replace("'", "''") & "'"
            Else
                shaixuan_jbxx.Sort = "病历号"
                shaixuan_jbxx.RowFilter = "病历号='" & str.Replace("'", "''") & "'"
                lx = 1
            End If
            ItemListBox.Items.Clear()
            If shaixuan_jbxx.Count > 1 Then
                For i = 0 To shaixuan_jbxx.Count - 1
                    shaixj = ""
                    ' Each pick-list line joins columns 2 to 5, each followed by a space, so every
                    ' line ends with a trailing space.
                    For j = 2 To 5
                        shaixj += shaixuan_jbxx.Item(i).Item(j) & " "
                    Next
                    ItemListBox.Items.Add(shaixj)
                Next
                ItemListBox.Show()
            ElseIf shaixuan_jbxx.Count = 1 Then
                BasicInfoData = ""
                Dim rshu As Integer = 1
                ' Column 0 becomes CurrentIndex, the key that selbqjl passes to every section
                ' query.
                CurrentIndex = shaixuan_jbxx.Item(0).Item(0)
                ' Columns 1 to 12 are joined with "^". Column 12 is appended last, so the string
                ' has eleven separators and no trailing caret.
                For j = 1 To 11
                    BasicInfoData += shaixuan_jbxx.Item(0).Item(j) & "^"
                Next
                BasicInfoData += shaixuan_jbxx.Item(0).Item(12)
                ' The box grows 40 px for each non-empty field among columns 6 to 12, on top of
                ' one base row. With three such fields filled, rshu is 4 and the height is 75 +
                ' 160 = 235.
                For j = 6 To 12
                    If shaixuan_jbxx.Item(0).Item(j).ToString <> "" Then
                        rshu += 1
                    End If
                Next
                ' selbqjl only proceeds when BasicInfoData is non-empty, which holds here since it
                ' now contains at least eleven carets.
                selbqjl()
                BasicInfoBox.Height = 75 + rshu * 40
                BasicInfoBox.Refresh()
            ElseIf shaixuan_jbxx.Count = 0 Then
                BasicInfoData = ""
                BasicInfoBox.Height = 200
                BasicInfoBox.Refresh()
                ConditionRecordBox.Height = 200
                ConditionRecordBox.Refresh()
                bingyin.Height = 200
                bingyin.Refresh()
                OrderBox.Height = 200
                OrderBox.Refresh()
                zhenduan.Height = 200
                zhenduan.Refresh()
                chufang.Height = 200
                chufang.Refresh()
                EffectBox.Height = 200
                EffectBox.Refresh()
                Me.Refresh()
            End If
        Else
            BasicInfoData = ""
            BasicInfoBox.Height = 200
            BasicInfoBox.Refresh()
            ConditionRecordBox.Height = 200
            ConditionRecordBox.Refresh()
            bingyin.Height = 200
            bingyin.Refresh()
            OrderBox.Height = 200
            OrderBox.Refresh()
            zhenduan.Height = 200
            zhenduan.Refresh()
            chufang.Height = 200
            chufang.Refresh()
            EffectBox.Height = 200
            EffectBox.Refresh()
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Loads every section for CurrentIndex through chabqjl, chazd, chabingyin, chayizhu, chachuf
    ''' and chaliaoxiao, in that order, and does nothing while BasicInfoData is empty. A section
    ''' with no rows has its panel reset to 200 px; otherwise the height is left unchanged. Each
    ''' panel is then refreshed so it repaints from the new lists.
    ''' </summary>
    Public Sub selbqjl()
        If BasicInfoData <> "" Then
            Dim str As String = CurrentIndex.ToString
            chabqjl(str)
            If bqjlsj_list.Items.Count = 0 Then
                ConditionRecordBox.Height = 200
            End If
            ConditionRecordBox.Refresh()
            chazd(str)
            If zdsj_list.Items.Count = 0 Then
                zhenduan.Height = 200
            End If
            zhenduan.Refresh()
            chabingyin(str)
            If bysj_list.Items.Count = 0 Then
                bingyin.Height = 200
            End If
            bingyin.Refresh()
            chayizhu(str)
            If yzsj_list.Items.Count = 0 Then
                OrderBox.Height = 200
            End If
            OrderBox.Refresh()
            chachuf(str)
            If cfsj_list.Items.Count = 0 Then
                chufang.Height = 200
            End If
            chufang.Refresh()
            chaliaoxiao(str)
            If lxsj_list.Items.Count = 0 Then
                EffectBox.Height = 200
            End If
            EffectBox.Refresh()
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Reads the 病情记录 rows for one 病历编号 through a parameterized query. For each row, columns 0 to 8
    ''' become one "^"-joined list entry, and column 9 is appended to DiseaseRecordCodes. Splitting
    ''' that string on "^" gives an empty first field, then the codes in row order. RecordRows then
    ''' mirrors the list.
    ''' </summary>
    Private Sub chabqjl(ByVal str As String)
        bqjlsj_list.Items.Clear()
        DiseaseRecordCodes = ""
        Dim conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
        Dim commd As New System.Data.SqlClient.SqlCommand()
        commd.Connection = conn
        commd.CommandText = "select * from 病情记录 where 病历编号=@binglihao"
        commd.Parameters.AddWithValue("@binglihao", str)
        Dim i As Integer
        conn.Open()
        Dim reader As System.Data.SqlClient.SqlDataReader
        reader = commd.ExecuteReader()
        Dim st As String
        Dim st1 As String
        st = ""
        st1 = ""
        i = 0
        While reader.Read()
            Try
                i = 0
                Do
                    ' A null column adds nothing rather than an empty field, so later values shift
                    ' left in the joined entry. A row whose columns are all null leaves st1 empty,
                    ' and Remove then throws into the Catch.
                    If reader.IsDBNull(i) Then
                        st = ""
                    Else
                        ' GetString throws for non-string columns. The Catch drops the row's partial
                        ' text, reports the error, and the loop moves on to the next row.
                        st = reader.GetString(i)
                        st1 += "^" + st
                    End If
                    i += 1
                Loop Until i > 8
                ' Remove(0, 1) drops the "^" written before the first value, so "^a^b" becomes
                ' "a^b".
                st1 = st1.Remove(0, 1)
                bqjlsj_list.Items.Add(st1)
                st1 = ""
                If reader.IsDBNull(9) Then
                    st = ""
                Else
                    st = reader.GetString(9)
                End If
                DiseaseRecordCodes += "^" + st
            Catch
                st1 = ""
                MsgBox(Err.Description)
            End Try
        End While
        conn.Close()
        conn.Dispose()
        If bqjlsj_list.Items.Count > 0 Then
            ' ReDim takes an upper bound, so count − 1 gives exactly one slot per list entry.
            ReDim RecordRows(bqjlsj_list.Items.Count - 1)
            For i = 0 To bqjlsj_list.Items.Count - 1
                RecordRows(i) = bqjlsj_list.Items(i)
            Next
        Else
            ' An empty result still yields a one-element array holding "", so element 0 can always
            ' be read.
            ReDim RecordRows(0)
            RecordRows(0) = ""
        End If
    End Sub

    ''' <summary>
    ''' Follows the chabqjl pattern for 诊断, but columns 0 to 2 are joined with "$" instead of "^".
    ''' Column 3 goes to _diagnosisCode, and DiagnosisRows mirrors zdsj_list.
    ''' </summary>
    Private Sub chazd(ByVal str As String)
        zdsj_list.Items.Clear()
        _diagnosisCode = ""
        Dim conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
        Dim commd As New System.Data.SqlClient.SqlCommand()
        commd.Connection = conn
        commd.CommandText = "select * from 诊断 where 病历编号=@binglihao"
        commd.Parameters.AddWithValue("@binglihao", str)
        Dim i As Integer
        conn.Open()
        Dim reader As System.Data.SqlClient.SqlDataReader
        reader = commd.ExecuteReader()
        Dim st As String
        Dim st1 As String
        st = ""
        st1 = ""
        i = 0
        While reader.Read()
            Try
                i = 0
                Do
                    If reader.IsDBNull(i) Then
                        st = ""
                    Else
                        st = reader.GetString(i)
                        st1 += "$" + st
                    End If
                    i += 1
                Loop Until i > 2
                st1 = st1.Remove(0, 1)
                zdsj_list.Items.Add(st1)
                st1 = ""
                If reader.IsDBNull(3) Then
                    st = ""
                Else
                    st = reader.GetString(3)
                End If
                _diagnosisCode += "^" + st
            Catch
                st1 = ""
                MsgBox(Err.Description)
            End Try
        End While
        conn.Close()
        conn.Dispose()
        If zdsj_list.Items.Count > 0 Then
            ReDim DiagnosisRows(zdsj_list.Items.Count - 1)
            For i = 0 To zdsj_list.Items.Count - 1
                DiagnosisRows(i) = zdsj_list.Items(i)
            Next
        Else
            ReDim DiagnosisRows(0)
            DiagnosisRows(0) = ""
        End If
    End Sub

    ''' <summary>
    ''' For 病因诱因 the key comes from column 0 and the entry starts at column 2, so column 1 is used
    ''' by neither. Columns 2 to 10 are joined with "^", and bingyshuju mirrors bysj_list.
    ''' </summary>
    Private Sub chabingyin(ByVal str As String)
        bybhstr = ""
        bysj_list.Items.Clear()
        Dim conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
        Dim commd As New System.Data.SqlClient.SqlCommand()
        commd.Connection = conn
        commd.CommandText = "select * from 病因诱因 where 病历编号=@binglihao"
        commd.Parameters.AddWithValue("@binglihao", str)
        Dim i As Integer
        conn.Open()
        Dim reader As System.Data.SqlClient.SqlDataReader
        reader = commd.ExecuteReader()
        Dim st As String
        Dim st1 As String
        st = ""
        st1 = ""
        i = 0
        While reader.Read()
            Try
                i = 2
                Do
                    If reader.IsDBNull(i) Then
                        st = ""
                    Else
                        st = reader.GetString(i)
                        st1 += "^" + st
                    End If
                    i += 1
                Loop Until i > 10
                st1 = st1.Remove(0, 1)
                bysj_list.Items.Add(st1)
                st1 = ""
                If reader.IsDBNull(0) Then
                    st = ""
                Else
                    st = reader.GetString(0)
                End If
                bybhstr += "^" + st
            Catch
                st1 = ""
                MsgBox(Err.Description)
            End Try
        End While
        conn.Close()
        conn.Dispose()
        If bysj_list.Items.Count > 0 Then
            ReDim bingyshuju(bysj_list.Items.Count - 1)
            For i = 0 To bysj_list.Items.Count - 1
                bingyshuju(i) = bysj_list.Items(i)
            Next
        Else
            ReDim bingyshuju(0)
            bingyshuju(0) = ""
        End If
    End Sub

    ''' <summary>
    ''' For 医嘱 only columns 2 and 3 form the entry, joined with "$". Column 0 goes to _orderCode,
    ''' and OrderData mirrors yzsj_list.
    ''' </summary>
    Private Sub chayizhu(ByVal str As String)
        _orderCode = ""
        yzsj_list.Items.Clear()
        Dim conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
        Dim commd As New System.Data.SqlClient.SqlCommand()
        commd.Connection = conn
        commd.CommandText = "select * from 医嘱 where 病历编号=@binglihao"
        commd.Parameters.AddWithValue("@binglihao", str)
        Dim i As Integer
        conn.Open()
        Dim reader As System.Data.SqlClient.SqlDataReader
        reader = commd.ExecuteReader()
        Dim st As String
        Dim st1 As String
        st = ""
        st1 = ""
        i = 0
        While reader.Read()
            Try
                i = 2
                Do
                    If reader.IsDBNull(i) Then
                        st = ""
                    Else
                        st = reader.GetString(i)
                        st1 += "$" + st
                    End If
                    i += 1
                Loop Until i > 3
                st1 = st1.Remove(0, 1)
                yzsj_list.Items.Add(st1)
                st1 = ""
                If reader.IsDBNull(0) Then
                    st = ""
                Else
                    st = reader.GetString(0)
                End If
                _orderCode += "^" + st
            Catch
                st1 = ""
                MsgBox(Err.Description)
            End Try
        End While
        conn.Close()
        conn.Dispose()
        If yzsj_list.Items.Count > 0 Then
            ReDim OrderData(yzsj_list.Items.Count - 1)
            For i = 0 To yzsj_list.Items.Count - 1
                OrderData(i) = yzsj_list.Items(i)
            Next
        Else
            ReDim OrderData(0)
            OrderData(0) = ""
        End If
    End Sub

    ''' <summary>
    ''' For 处方 columns 2 to 8 are joined with "$". Column 0 goes to PrescriptionCodes, and
    ''' chufangshuju mirrors cfsj_list.
    ''' </summary>
    Private Sub chachuf(ByVal str As String)
        PrescriptionCodes = ""
        cfsj_list.Items.Clear()
        Dim conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
        Dim commd As New System.Data.SqlClient.SqlCommand()
        commd.Connection = conn
        commd.CommandText = "select * from 处方 where 病历编号=@binglihao"
        commd.Parameters.AddWithValue("@binglihao", str)
        Dim i As Integer
        conn.Open()
        Dim reader As System.Data.SqlClient.SqlDataReader
        reader = commd.ExecuteReader()
        Dim st As String
        Dim st1 As String
        st = ""
        st1 = ""
        i = 0
        While reader.Read()
            Try
                i = 2
                Do
                    If reader.IsDBNull(i) Then
                        st = ""
                    Else
                        st = reader.GetString(i)
                        st1 += "$" + st
                    End If
                    i += 1
                Loop Until i > 8
                st1 = st1.Remove(0, 1)
                cfsj_list.Items.Add(st1)
                st1 = ""
                If reader.IsDBNull(0) Then
                    st = ""
                Else
                    st = reader.GetString(0)
                End If
                PrescriptionCodes += "^" + st
            Catch
                st1 = ""
                MsgBox(Err.Description)
            End Try
        End While
        conn.Close()
        conn.Dispose()
        If cfsj_list.Items.Count > 0 Then
            ReDim chufangshuju(cfsj_list.Items.Count - 1)
            For i = 0 To cfsj_list.Items.Count - 1
                chufangshuju(i) = cfsj_list.Items(i)
            Next
        Else
            ReDim chufangshuju(0)
            chufangshuju(0) = ""
        End If
    End Sub

    ''' <summary>
    ''' For 疗效 columns 2 to 5 are joined with "^". Column 0 goes to TherapyCodes, and EffectData
    ''' mirrors lxsj_list.
    ''' </summary>
    Private Sub chaliaoxiao(ByVal str As String)
        TherapyCodes = ""
        lxsj_list.Items.Clear()
        Dim conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
        Dim commd As New System.Data.SqlClient.SqlCommand()
        commd.Connection = conn
        commd.CommandText = "select * from 疗效 where 病历编号=@binglihao"
        commd.Parameters.AddWithValue("@binglihao", str)
        Dim i As Integer
        conn.Open()
        Dim reader As System.Data.SqlClient.SqlDataReader
        reader = commd.ExecuteReader()
        Dim st As String
        Dim st1 As String
        st = ""
        st1 = ""
        i = 0
        While reader.Read()
            Try
                i = 2
                Do
                    If reader.IsDBNull(i) Then
                        st = ""
                    Else
                        st = reader.GetString(i)
                        st1 += "^" + st
                    End If
                    i += 1
                Loop Until i > 5
                st1 = st1.Remove(0, 1)
                lxsj_list.Items.Add(st1)
                st1 = ""
                If reader.IsDBNull(0) Then
                    st = ""
                Else
                    st = reader.GetString(0)
                End If
                TherapyCodes += "^" + st
            Catch
                st1 = ""
                MsgBox(Err.Description)
            End Try
        End While
        conn.Close()
        conn.Dispose()
        If lxsj_list.Items.Count > 0 Then
            ReDim EffectData(lxsj_list.Items.Count - 1)
            For i = 0 To lxsj_list.Items.Count - 1
                EffectData(i) = lxsj_list.Items(i)
            Next
        Else
            ReDim EffectData(0)
            EffectData(0) = ""
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the suggestion list when the search text changes. While guanbiss is True, as during
    ''' keyboard or mouse navigation, it does nothing, so moving through the list does not rebuild
    ''' it.
    ''' </summary>
    Private Sub sousuoTC(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If guanbiss = False Then
            Dim strss As String = sender.Text
            If (strss <> "") And (strss <> " ") Then
                ' Each typed character is wrapped in "*" for the Like operator. For example, "ab"
                ' becomes "*a*b*", which matches any value holding a and then b in order, such as
                ' "xaybz".
                Dim sspp As String = "*"
                Dim i As Integer
                Dim pp As String
                Dim j As Integer
                For i = 0 To Len(strss) - 1
                    pp = strss.Substring(i, 1)
                    sspp = sspp + pp + "*"
                Next i
                Listb_ss.Items.Clear()

                Dim bstr As String = ""
                Dim lx As Integer = 3
                '判断汉字还是其他，汉字挑姓名列，其他的的病历号列
                Dim knum As Regex = New Regex("^[\u4e00-\u9fa5]{0,}$")
                If knum.IsMatch(strss) Then
                    lx = 3
                Else
                    lx = 2
                End If
                ' lx selects column 3 or 2 of myDataview_jbxx. Each matching value is added only
                ' once, since the inner loop compares it with every item already listed.
                For i = 0 To myDataview_jbxx.Count - 1
                    bstr = myDataview_jbxx.Item(i).Item(lx).ToString
                    If bstr Like sspp Then
                        Dim vvv As Boolean = False
                        If Listb_ss.Items.Count > 0 Then
                            For j = 0 To Listb_ss.Items.Count - 1
                                If bstr = Listb_ss.Items.Item(j) Then
                                    vvv = True
                                End If
                            Next
                        End If
                        If vvv = False Then
                            Listb_ss.Items.Add(bstr)
                        End If
                    End If
                Next
                ' With fewer than nine items the list is one row taller than its content, so 3
                ' items give 4 × ItemHeight. Nine or more items are capped at ten rows.
                If Listb_ss.Items.Count < 9 Then
                    Listb_ss.Height = (Listb_ss.Items.Count + 1) * Listb_ss.ItemHeight
                Else
                    Listb_ss.Height = 10 * Listb_ss.ItemHeight
                End If
                If Listb_ss.Items.Count > 0 Then
                    ' A single suggestion equal to the typed text adds nothing, so the list hides.
                    ' ssind goes back to −1 whenever the list hides, so the next Down key selects
                    ' row 0.
                    If Listb_ss.Items.Count = 1 And sender.Text = Listb_ss.Items.Item(0) Then
                        Listb_ss.Hide()
                        ssind = -1
                    Else
                        Listb_ss.Show()
                    End If
                Else
                    Listb_ss.Hide()
                    ssind = -1
                End If
            Else
                Listb_ss.Hide()
                ssind = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen suggestion into sousuo and puts the caret after its last character. It
    ''' hides the list only when guanbiss is False, so the list stays open while sousuoKD or
    ''' Listb_ssMM change the selection.
    ''' </summary>
    Private Sub Listb_ssSIC(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim index As Integer = sender.SelectedIndex
        If index > -1 Then
            Dim str As String = sender.Items(index)
            sousuo.Text = str
            sousuo.SelectionStart = Len(str)
            If guanbiss = False Then
                sender.Hide()
            End If
        End If
    End Sub

    Private Sub sousuoKU(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    ''' <summary>
    ''' Arrow keys move ssind through the visible list, clamped to its ends. With three items, Down
    ''' at row 2 gives 3, which is set back to 2 and leaves the selection unchanged; Up at row 0
    ''' falls back to 0 in the same way. guanbiss is raised around each SelectedIndex change so the
    ''' list stays open.
    ''' </summary>
    Private Sub sousuoKD(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If Listb_ss.Visible AndAlso Listb_ss.Items.Count > 0 Then
            If e.KeyCode = Keys.Down Then
                guanbiss = True
                ssind = ssind + 1
                If ssind < Listb_ss.Items.Count Then
                    Listb_ss.SelectedIndex = ssind
                Else
                    ssind = Listb_ss.Items.Count - 1
                End If
                guanbiss = False
            End If
            If e.KeyCode = Keys.Up Then
                guanbiss = True
                ssind = ssind - 1
                If ssind > -1 Then
                    Listb_ss.SelectedIndex = ssind
                Else
                    ssind = 0
                End If
                guanbiss = False
            End If
        End If
        ' Enter runs the exact search on the current text whether or not the list is showing, then
        ' hides the list.
        If e.KeyCode = Keys.Return Then
            selejbxx(sender.Text)
            If Listb_ss.Visible Then
                Listb_ss.Hide()
            End If
        End If
    End Sub

    Private Sub Listb_ssMH(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Highlights the row under the pointer. ps is the y within the whole list, counting the rows
    ''' scrolled above the top, and the row is ps \ 20, which matches only 20 px rows; for example,
    ''' Y = 45 with the list at its top selects row 2.
    ''' </summary>
    Private Sub Listb_ssMM(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ps As Integer = e.Y + Listb_ss.TopIndex * 20

        If Listb_ss.Items.Count > 0 Then
            If ps \ 20 > -1 And ps \ 20 < Listb_ss.Items.Count Then
                ' ssind follows the hovered row, so arrow keys continue from the row the pointer
                ' last selected.
                guanbiss = True
                ssind = ps \ 20
                Listb_ss.SelectedIndex = ssind
                guanbiss = False
            End If
        End If
    End Sub


End Class
