' Partial form code that drives the patient list, draws the hover-styled text buttons on each
' record panel, and deletes a patient's rows from the database. Moving the mouse over the item
' list selects a row with IsListUpdating raised, so the selection handler only acts on a real
' selection. That handler rebuilds BasicInfoData and CurrentIndex from the filtered rows. Each
' tool label keeps its visual state in Tag: the mouse handlers set Tag and call Refresh, and the
' Paint handler reads Tag to pick colours and text. DeletePatientRecords removes the basic-info
' row, then walks the caret-separated code strings and issues one parameterised DELETE per code.
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

    '小提醒表选中项改变事件 连接基本信息
    Private Sub OnItemListSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' SelectedIndex is read late-bound from sender, so this handler only works for a sender
        ' that exposes SelectedIndex, Hide and so on; a value of -1 means nothing is selected.
        Dim sttoInt As Integer = sender.SelectedIndex

        ' OnItemListMouseMove raises IsListUpdating while it changes the selection for hover
        ' highlighting, so those changes are ignored here and only a committed selection loads a
        ' patient.
        If IsListUpdating = False Then
            If sttoInt > -1 Then
                BasicInfoData = ""
                Dim ig As Integer = 1
                ' Column 0 of the filtered row is the key used later, for example
                ' chabqjl(CurrentIndex.ToString) after a record dialog closes.
                CurrentIndex = shaixuan_jbxx(sttoInt).Item(0)

                ' Columns 1 to 11 each get a trailing "^" and column 12 is added with none, so
                ' BasicInfoData always holds exactly 12 fields separated by 11 carets.
                For intgjl As Integer = 1 To 11
                    BasicInfoData += shaixuan_jbxx(sttoInt).Item(intgjl) & "^"
                Next

                BasicInfoData += shaixuan_jbxx(sttoInt).Item(12)

                ' ig starts at 1 and gains one for each non-empty column from 6 to 12, so the box
                ' height ranges from 75+1*40=115 to 75+8*40=395; with three such columns filled,
                ' ig=4 and the height is 235.
                For intgjl As Integer = 6 To 12

                    If shaixuan_jbxx(sttoInt).Item(intgjl) <> "" Then
                        ig += 1
                    End If
                Next

                BasicInfoBox.Height = 75 + ig * 40
                BasicInfoBox.Refresh()
                ' The list is hidden after a choice, so it acts like a drop-down picker.
                sender.hide()


                selbqjl()


            End If
        End If
    End Sub

    '小提醒表移动事件
    Private Sub OnItemListMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If ItemListBox.Items.Count > 0 Then


            ' Rows are taken as 20 pixels tall, so the row under the cursor is e.Y \ 20 (integer
            ' division); Y=47 gives row 2. Values past the last row are ignored.
            If e.Y \ 20 > -1 And e.Y \ 20 < ItemListBox.Items.Count Then
                ' The flag is raised only around the SelectedIndex assignment, so the
                ' SelectedIndexChanged event it triggers is skipped by OnItemListSelectionChanged.
                IsListUpdating = True
                stsind = e.Y \ 20
                ItemListBox.SelectedIndex = stsind
                IsListUpdating = False

            End If



        End If
    End Sub


    ''' <summary>
    ''' Deletes the 基本信息 row whose 系统编号 equals str, passed as a parameter rather than joined into
    ''' the SQL text. Each call opens and closes its own connection.
    ''' </summary>
    Private Sub DeleteBasicInfo(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 基本信息 where 系统编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()

    End Sub

    ''' <summary>
    ''' Removes one patient: first the basic-info row, then every child row whose code appears in
    ''' the six caret-lists (disease records, diagnoses, causes, orders, prescriptions, therapies)
    ''' held in the form's fields.
    ''' </summary>
    Private Sub DeletePatientRecords(ByVal str As String)
        DeleteBasicInfo(str)

        Dim x As Integer = 0

        If DiseaseRecordCodes <> "" Then

            ' Each list is expected to begin with a separator, so the first character is dropped
            ' before splitting. "^a^b" becomes "a^b" and yields a and b; the shortened text is
            ' written back into the field.
            DiseaseRecordCodes = DiseaseRecordCodes.Remove(0, 1)
            Dim S As String() = DiseaseRecordCodes.Split("^")

            If S.Count > 0 Then
                For x = 0 To S.Count - 1
                    ' Empty pieces, such as one produced by a trailing or doubled caret, are
                    ' skipped so no DELETE runs with an empty code.
                    If S(x) <> "" Then


                        DeleteDiseaseRecord(S(x))
                    End If

                Next
            End If
        End If


        If _diagnosisCode <> "" Then

            _diagnosisCode = _diagnosisCode.Remove(0, 1)
            Dim S2 As String() = _diagnosisCode.Split("^")

            If S2.Count > 0 Then
                For x = 0 To S2.Count - 1
                    If S2(x) <> "" Then

                        delzd(S2(x))
                    End If
                Next
            End If
        End If

        If bybhstr <> "" Then

            bybhstr = bybhstr.Remove(0, 1)
            Dim s3 As String() = bybhstr.Split("^")

            If s3.Count > 0 Then
                For x = 0 To s3.Count - 1

                    If s3(x) <> "" Then

                        delby(s3(x))
                    End If
                Next
            End If

        End If

        If _orderCode <> "" Then

            _orderCode = _orderCode.Remove(0, 1)
            Dim s4 As String() = _orderCode.Split("^")

            If s4.Count > 0 Then
                For x = 0 To s4.Count - 1
                    If s4(x) <> "" Then
                        delyz(s4(x))
                    End If
                Next
            End If
        End If

        If PrescriptionCodes <> "" Then

            PrescriptionCodes = PrescriptionCodes.Remove(0, 1)
            Dim s5 As String() = PrescriptionCodes.Split("^")

            If s5.Count > 0 Then
                For x = 0 To s5.Count - 1
                    If s5(x) <> "" Then
                        DeletePrescription(s5(x))
                    End If
                Next
            End If
        End If

        If TherapyCodes <> "" Then

            TherapyCodes = TherapyCodes.Remove(0, 1)
            Dim s6 As String() = TherapyCodes.Split("^")

            If s6.Count > 0 Then
                For x = 0 To s6.Count - 1
                    If s6(x) <> "" Then
                        dellx(s6(x))
                    End If
                Next
            End If
        End If


    End Sub


    ''' <summary>
    ''' Same pattern as DeleteBasicInfo, keyed on 病情编号. It is used both by the bulk patient delete
    ''' and by the single-record delete button.
    ''' </summary>
    Private Sub DeleteDiseaseRecord(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 病情记录 where 病情编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()
    End Sub

    Private Sub delzd(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 诊断 where 诊断编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()

    End Sub

    Private Sub delby(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 病因诱因 where 病因编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()
    End Sub

    Private Sub delyz(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 医嘱 where 医嘱编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()
    End Sub

    Private Sub DeletePrescription(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 处方 where 处方编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()
    End Sub

    Private Sub dellx(ByVal str As String)
        Dim myc As New SqlClient.SqlConnection(ConnectionString)
        Dim myd As New SqlClient.SqlCommand("delete 疗效 where 疗效编号=@xitongbianhao", myc)
        myd.Parameters.AddWithValue("@xitongbianhao", str)
        myc.Open()
        myd.ExecuteNonQuery()
        myc.Close()
        myc.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the text-button rows on six panels. The disease-record and prescription panels get
    ''' four labels and the other four panels get three. Labels are appended to their lists in
    ''' creation order, so index m in, for example, DiseaseToolLabels matches caption lblmnglsit(m).
    ''' </summary>
    Private Sub addgongjutiao()
        Dim lblmnglsit As String() = {"添 加", "修 改", "删 除", "图 片"}
        For i = 0 To 3
            Dim lblgjt As New Label
            ConditionRecordBox.Controls.Add(lblgjt)
            DiseaseToolLabels.Add(lblgjt)

            With lblgjt
                ' Tag starts in the normal state because the Paint handlers choose their brushes
                ' from it.
                .Tag = btmuzhuangtai.正常
                ' Buttons are 90 wide on a 100-pixel pitch, giving x = 300, 400, 500, 600 with a
                ' 10-pixel gap between them.
                .SetBounds(300 + i * 100, 15, 90, 30)
                .Text = lblmnglsit(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("宋体", 16.0!, FontStyle.Bold)
                .ForeColor = Color.Brown
            End With

            AddHandler lblgjt.MouseEnter, AddressOf OnDiseaseToolMouseEnter
            AddHandler lblgjt.MouseLeave, AddressOf OnDiseaseToolMouseLeave
            AddHandler lblgjt.Click, AddressOf OnDiseaseToolClick
            AddHandler lblgjt.Paint, AddressOf OnDiseaseToolPaint
        Next

        For i = 0 To 2
            Dim lblgjt As New Label
            zhenduan.Controls.Add(lblgjt)
            DiagnosisToolLabels.Add(lblgjt)

            With lblgjt
                .Tag = btmuzhuangtai.正常
                .SetBounds(300 + i * 100, 15, 90, 30)
                .Text = lblmnglsit(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("宋体", 16.0!, FontStyle.Bold)
                .ForeColor = Color.Brown
            End With

            AddHandler lblgjt.MouseEnter, AddressOf DiagnosisLabelMouseEnter
            AddHandler lblgjt.MouseLeave, AddressOf DiagnosisLabelMouseLeave
            AddHandler lblgjt.Click, AddressOf DiagnosisLabelClick
            AddHandler lblgjt.Paint, AddressOf DiagnosisLabelPaint
        Next

        For i = 0 To 2
            Dim lblgjt As New Label
            bingyin.Controls.Add(lblgjt)
            CauseToolLabels.Add(lblgjt)

            With lblgjt
                .Tag = btmuzhuangtai.正常
                .SetBounds(300 + i * 100, 15, 90, 30)
                .Text = lblmnglsit(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("宋体", 16.0!, FontStyle.Bold)
                .ForeColor = Color.Brown
            End With

            AddHandler lblgjt.MouseEnter, AddressOf CauseLabelMouseEnter
            AddHandler lblgjt.MouseLeave, AddressOf CauseLabelMouseLeave
            AddHandler lblgjt.Click, AddressOf CauseLabelClick
            AddHandler lblgjt.Paint, AddressOf CauseLabelPaint
        Next

        For i = 0 To 2
            Dim lblgjt As New Label
            OrderBox.Controls.Add(lblgjt)
            OrderToolLabels.Add(lblgjt)

            With lblgjt
                .Tag = btmuzhuangtai.正常
                .SetBounds(300 + i * 100, 15, 90, 30)
                .Text = lblmnglsit(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("宋体", 16.0!, FontStyle.Bold)
                .ForeColor = Color.Brown
            End With

            AddHandler lblgjt.MouseEnter, AddressOf OrderLabelMouseEnter
            AddHandler lblgjt.MouseLeave, AddressOf OrderLabelMouseLeave
            AddHandler lblgjt.Click, AddressOf OrderLabelClick
            AddHandler lblgjt.Paint, AddressOf OrderLabelPaint
        Next

        ' The fourth caption is replaced only after the three-button panels are built, since those
        ' loops read indices 0 to 2 only; the prescription row gets "打 印" instead of "图 片".
        lblmnglsit(3) = "打 印"
        For i = 0 To 3
            Dim lblgjt As New Label
            chufang.Controls.Add(lblgjt)
            PrescriptionToolLabels.Add(lblgjt)

            With lblgjt
                .Tag = btmuzhuangtai.正常
                ' This row starts at x=450 rather than 300, so its buttons sit at 450, 550, 650
                ' and 750.
                .SetBounds(450 + i * 100, 15, 90, 30)
                .Text = lblmnglsit(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("宋体", 16.0!, FontStyle.Bold)
                .ForeColor = Color.Brown
            End With

            AddHandler lblgjt.MouseEnter, AddressOf PrescriptionLabelMouseEnter
            AddHandler lblgjt.MouseLeave, AddressOf PrescriptionLabelMouseLeave
            AddHandler lblgjt.Click, AddressOf PrescriptionLabelClick
            AddHandler lblgjt.Paint, AddressOf PrescriptionLabelPaint
        Next

        For i = 0 To 2
            Dim lblgjt As New Label
            EffectBox.Controls.Add(lblgjt)
            TherapyToolLabels.Add(lblgjt)

            With lblgjt
                .Tag = btmuzhuangtai.正常
                .SetBounds(300 + i * 100, 15, 90, 30)
                .Text = lblmnglsit(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("宋体", 16.0!, FontStyle.Bold)
                .ForeColor = Color.Brown
            End With

            AddHandler lblgjt.MouseEnter, AddressOf EffectLabelMouseEnter
            AddHandler lblgjt.MouseLeave, AddressOf EffectLabelMouseLeave
            AddHandler lblgjt.Click, AddressOf EffectLabelClick
            AddHandler lblgjt.Paint, AddressOf EffectLabelPaint
        Next
    End Sub

    Private Sub OnDiseaseToolMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Refresh forces an immediate repaint so OnDiseaseToolPaint draws the hover style read
        ' from Tag.
        sender.Tag = btmuzhuangtai.悬停
        sender.Refresh()
    End Sub


    Private Sub OnDiseaseToolMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        sender.Tag = btmuzhuangtai.正常
        sender.Refresh()
    End Sub

    Private Sub OnDiseaseToolClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The click dispatches on the label's caption, so the Case strings must match the captions
        ' set in addgongjutiao exactly, including the inner space.
        sender.Tag = btmuzhuangtai.按下
        sender.Refresh()
        Select Case sender.Text
            Case "添 加"
                Dim bqjlmiaoba As New MedicalRecordForm
                IsRecordDialogOpen = True
                ' The patient's records are reloaded through chabqjl only when the dialog returns
                ' OK; a cancelled dialog leaves the panel unchanged.
                If bqjlmiaoba.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    chabqjl(CurrentIndex.ToString)
                    ConditionRecordBox.Refresh()
                    Me.Refresh()
                    neir_mb.Focus()
                End If


            Case "修 改"


                If DiseaseRecordCodes <> "" Then

                    ' SelectedRecordIndex is set by OnDiseaseRecordMouseMove from the cursor
                    ' position and indexes both the code list and bqjlsj_list. Both bounds checks
                    ' guard against a stale index after the list shrinks.
                    Dim b0 As String = DiseaseRecordCodes.Remove(0, 1)
                    Dim b1 As String() = b0.Split("^")

                    If SelectedRecordIndex < b1.Count Then
                        If bqjlsj_list.Items.Count > SelectedRecordIndex Then


                            Dim bqjlmiaoba As New MedicalRecordForm

                            ' The dialog receives the displayed record text followed by "^" and
                            ' that record's code.
                            bqjlmiaoba.ImportedRecord = bqjlsj_list.Items(SelectedRecordIndex) & "^" & b1(SelectedRecordIndex)

                            If bqjlmiaoba.ShowDialog() = Windows.Forms.DialogResult.OK Then

                                chabqjl(CurrentIndex.ToString)
                                ConditionRecordBox.Refresh()
                                Me.Refresh()
                                neir_mb.Focus()
                            End If
                        End If
                    End If
                End If

            Case "删 除"
                If DiseaseRecordCodes <> "" Then

                    Dim b1 As String() = DiseaseRecordCodes.Remove(0, 1).Split("^")


                    If SelectedRecordIndex < b1.Count Then


                        Dim result As DialogResult = MessageBox.Show("确定要删除当前病情记录吗？", "提示信息！", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                        If result = Windows.Forms.DialogResult.OK Then
                            ' Only the one disease-record row is deleted, after confirmation; the
                            ' list is then reloaded for the current patient.
                            DeleteDiseaseRecord(b1(SelectedRecordIndex))
                            chabqjl(CurrentIndex.ToString)
                            ConditionRecordBox.Refresh()
                            Me.Refresh()


                        End If
                    End If
                End If


            Case "图 片"
                If DiseaseRecordCodes <> "" Then

                    Dim b1 As String() = DiseaseRecordCodes.Remove(0, 1).Split("^")

                    If SelectedRecordIndex < b1.Count Then
                        If bqjlsj_list.Items.Count > SelectedRecordIndex Then

                            ' The picture dialog always gets the record code. It gets the current
                            ' image and the "bqjl" mode only when ImageListBox has an entry at the
                            ' same index.
                            Tupian.dqbqbh = b1(SelectedRecordIndex)

                            If SelectedRecordIndex < ImageListBox.Items.Count Then
                                Tupian.dqtup = ImageListBox.Items(SelectedRecordIndex)

                                Tupian.dymb = "bqjl"

                            End If

                            If Tupian.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                chabqjl(CurrentIndex.ToString)
                                ConditionRecordBox.Refresh()
                                Me.Refresh()
                                neir_mb.Focus()
                            End If
                        End If
                    End If
                End If


        End Select

    End Sub

    '工具按钮画图
    Private Sub OnDiseaseToolPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paints the whole label face and text according to Tag: normal, hover (悬停) or pressed
        ' (按下).
        Dim mrectf As System.Drawing.RectangleF = New System.Drawing.RectangleF(0, 0, sender.Width, sender.Height)

        Dim p1 As PointF = New PointF(0, 0)
        Dim p2 As PointF = p1
        Dim p3 As PointF = New PointF(0, sender.Height)
        Dim linearBrush As System.Drawing.Drawing2D.LinearGradientBrush
        ' This default brown-to-gold brush stays in use only when Tag matches none of the cases;
        ' the normal case replaces it, and hover and pressed override its colours with a blend.
        linearBrush = New System.Drawing.Drawing2D.LinearGradientBrush(p2, p3, Color.Brown, Color.FromArgb(255, 245, 217, 132))

        Dim brush As Brush = Brushes.White
        Dim s1 As String = sender.Text
        Dim x1 As Integer = 15

        ' This three-stop blend (light gold, white, gold at positions 0, 0.5 and 1) is the hover
        ' look; assigning InterpolationColors overrides the brush's two end colours.
        Dim cb As Drawing.Drawing2D.ColorBlend = New Drawing.Drawing2D.ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 246, 224, 154)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}

        Select Case sender.Tag
            Case btmuzhuangtai.正常
                p1 = New PointF(0, 0)
                p2 = p1
                p3 = New PointF(0, sender.Height)
                linearBrush.Dispose()
                linearBrush = New System.Drawing.Drawing2D.LinearGradientBrush(p1, p3, Color.White, Color.FromArgb(255, 245, 217, 132))
                ' Only this case creates a new SolidBrush. The final line disposes the brush in
                ' this state alone, because Brushes.White and Brushes.Orange are shared system
                ' brushes that must not be disposed.
                brush = New SolidBrush(Color.Brown)

            Case btmuzhuangtai.悬停

                linearBrush.InterpolationColors = cb


                brush = Brushes.Orange

                ' Removing index 1 drops the spacer, so "添 加" becomes "添加". x moves from 15 to 19
                ' to make up for the narrower text.
                s1 = s1.Remove(1, 1)
                x1 = 19


            Case btmuzhuangtai.按下
                ' The pressed state reorders the stops to put white at the top edge, so the face
                ' looks inverted compared with hover.
                cb.Colors = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 248, 234, 186), Color.FromArgb(255, 246, 224, 154)}
                cb.Positions = New Single() {0.0F, 0.5F, 1.0F}

                linearBrush.InterpolationColors = cb


                brush = Brushes.Orange

        End Select

        e.Graphics.FillRectangle(linearBrush, mrectf)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        ' font1 is a form-level font; the text is drawn at a fixed offset of (x1, 4) inside the
        ' label rather than using the label's own TextAlign.
        e.Graphics.DrawString(s1, font1, brush, x1, 4)
        linearBrush.Dispose()
        If sender.Tag = btmuzhuangtai.正常 Then brush.Dispose()


    End Sub

    Private Sub OnDiseaseRecordMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub OnDiseaseRecordMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' ListBox1 holds the bottom Y of each displayed record in order. The cursor's band picks
    ''' SelectedRecordIndex and moves the four disease buttons to the top of that band plus 15.
    ''' </summary>
    Private Sub OnDiseaseRecordMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ydqbqgj As Integer = 15

        If ListBox1.Items.Count > 1 Then

            For i = 1 To ListBox1.Items.Count - 1
                Dim itml As Integer = ListBox1.Items(i)
                ' With boundaries {100,220,360}, Y=150 fails this test and the next for i=1
                ' (100..220), so the buttons move to 15+100=115 and the index becomes 1. A Y below
                ' 100 selects record 0 at top 15.
                If e.Y <= ListBox1.Items(0) Then
                    For m = 0 To 3
                        DiseaseToolLabels(m).Top = ydqbqgj
                    Next
                    SelectedRecordIndex = 0

                ElseIf e.Y <= itml And e.Y >= ListBox1.Items(i - 1) Then

                    For m = 0 To 3

                        DiseaseToolLabels(m).Top = ydqbqgj + ListBox1.Items(i - 1)

                    Next
                    SelectedRecordIndex = i

                    ' Exit For stops at the first matching band. If Y lies below the last
                    ' boundary, no branch runs and the buttons and index stay where they were.
                    Exit For

                End If
            Next
        ElseIf ListBox1.Items.Count = 1 Then
            For m = 0 To 3
                DiseaseToolLabels(m).Top = ydqbqgj
            Next
            SelectedRecordIndex = 0
        ElseIf ListBox1.Items.Count = 0 Then
            For m = 0 To 3
                DiseaseToolLabels(m).Top = ydqbqgj
            Next
        End If
    End Sub

    Private Sub DiagnosisLabelMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same hover pattern as the disease-record buttons: Tag carries the state and Refresh
        ' triggers DiagnosisLabelPaint to redraw.
        sender.Tag = btmuzhuangtai.悬停
        sender.Refresh()
    End Sub
End Class
