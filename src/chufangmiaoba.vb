' A Windows Forms dialog for writing a herbal prescription. It lays out 30 slots, and each slot
' has a herb box, a dose box, a unit label and a decoction note, kept in four parallel ArrayLists
' by slot index. On load it reads the prescription settings from the 设置 table, builds the grid,
' and fills it from ImportedPrescription or from a prescription picked in the copy combo, whose
' entries come from Frmzhumianban.cfsj_list. Typing a herb name looks it up in myDataview_yk,
' flags duplicates, fills in the default dose and decoction, and, when the herb has compositions,
' opens a popup panel whose herbs can be entered with a click. The flags zdtz, zdfuzsccf and
' zfmbyd decide where focus moves, whether the last prescription is copied in, and where the popup
' opens. When basic info exists and at least one herb is filled, OK saves the grid to the 处方
' table, either inserting a row numbered one above the largest existing number or updating the
' imported record.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Public Class chufangmiaoba
    ''' <summary>
    ''' The dialog closes with OK even when cfsave writes nothing, which happens when
    ''' Frmzhumianban.BasicInfoData is empty or every herb box is empty.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        cfsave()
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Loads the settings string from the 设置 row whose 设置类型 is 处方设置, then parses it with shezhicf.
    ''' With several matching rows the last one read wins; with none, PrescriptionSettings keeps the
    ''' value it already had; a NULL becomes an empty string.
    ''' </summary>
    Private Sub daorucfsz()
        Dim thiscnn As New SqlConnection(ConnectionString)
        Dim thiscmd As New SqlCommand
        thiscmd.Connection = thiscnn
        thiscmd.CommandText = "select 设置信息 from 设置 where 设置类型=@shezhilx"
        thiscmd.Parameters.AddWithValue("@shezhilx", "处方设置")
        thiscnn.Open()
        Dim thisReader As SqlDataReader = thiscmd.ExecuteReader
        While thisReader.Read()
            Try
                If thisReader.IsDBNull(0) Then
                    PrescriptionSettings = ""
                Else
                    PrescriptionSettings = thisReader.GetString(0)
                End If
            Catch ex As Exception
                MsgBox(Err.Description)
            End Try
        End While
        thiscnn.Close()
        thiscnn.Dispose()
        shezhicf()
    End Sub
    ''' <summary>
    ''' Focus rule after a herb is recognised. 0 moves to the next herb box, and Enter in a dose box
    ''' then goes to the next filled slot's dose. 1 moves to the herb's own dose box, and Enter then
    ''' goes to the next herb box. With 0 the composition popup also hides after entry or a click on
    ''' the form.
    ''' </summary>
    Dim zdtz As Integer = 0
    ''' <summary>
    ''' When 0 and nothing was imported, fuzhichufang preselects the last stored prescription, so a
    ''' new prescription starts as a copy of it.
    ''' </summary>
    Dim zdfuzsccf As Integer = 0
    ''' <summary>
    ''' When 1, diaozfsj places the composition popup next to the focused herb box; otherwise the
    ''' popup opens at a fixed spot right of the grid.
    ''' </summary>
    Dim zfmbyd As Integer = 0
    ''' <summary>
    ''' PrescriptionSettings is comma-separated: field 0 zdtz, field 1 zdfuzsccf, field 2 zfmbyd. Val
    ''' turns a non-numeric field into 0. Example: "1,0,1" gives 1, 0, 1. A missing field, or an
    ''' empty string, leaves the earlier value, which is 0 on first load.
    ''' </summary>
    Public Sub shezhicf()
        If PrescriptionSettings <> "" Then
            Dim sy() As String
            sy = PrescriptionSettings.Split(",")
            zdtz = Val(sy(0))
            If sy.Count > 1 Then
                zdfuzsccf = Val(sy(1))
            End If
            If sy.Count > 2 Then
                zfmbyd = Val(sy(2))
            End If
        End If
    End Sub
    Dim backPanel As New Panel
    Dim neirPanel As New Panel
    Dim Labxmblh As New Label
    Dim DTPzy As New DateTimePicker
    Dim Cmbfangxu As New ComboBox
    Dim Cmbyongfa As New ComboBox
    Dim Txtfu As New TextBox
    Dim Labji As New Label
    Dim Labelcf As New Label
    ''' <summary>
    ''' The four lists are parallel: index n in each belongs to grid slot n. Only addyaoji appends
    ''' to them, and it adds to all four together, so they hold the same count, 30 after
    ''' chufang_buju.
    ''' </summary>
    Private List_yao As New ArrayList '输入的药名
    Private List_ji As New ArrayList '输入的药量
    Private List_danwei As New ArrayList '输入药后显示单位
    Private List_jianfa As New ArrayList '输入的煎法
    Private fontsize As Single = 15 '控件的字体大小
    Private fontname1 As String = "仿宋" '汉字-仿宋
    Private fontname3 As String = "楷体_GB2312" '汉字-楷体
    Private fontname2 As String = "Arial" '英文语言
    ''' <summary>
    ''' Computed from LayoutScale when the form is created.
    ''' </summary>
    Private ttop As Single = 180 * LayoutScale '处方部分上间距
    Private tleft As Single = 60 * LayoutScale '处方部分左间距
    Private twidth As Single = 120 '输入药箱的宽度
    Private tinterspac As Single = 3 '宽
    Private theight As Single = 30 '高
    Private hangju As Single = 65 '行距
    Private lieju As Single = 240 '列距
    ''' <summary>
    ''' Slots built so far. addyaoji uses it for the row (n \ 4) and column (n Mod 4) of the next
    ''' slot, and fangxuyongfa places the bottom controls from its final value of 30.
    ''' </summary>
    Private yao_num As Integer = 0 '药的个数
    ''' <summary>
    ''' Set by both Txt_yaogetfocus and Txt_jigetfocus, so it holds the slot of whichever herb or
    ''' dose box had focus last. Enter navigation, popup entry and Btndel_Click all act on this
    ''' slot.
    ''' </summary>
    Private dqjd2 As Integer = 0 '记录当前焦点所在的文本框的知识点2标识
    Private dqX As Integer = 0 '当前文本框的横坐标
    Private dqY As Integer = 0 '当前文本框的纵坐标
    ''' <summary>
    ''' List_yaoTC runs its duplicate check and lookup only while this is 0.
    ''' </summary>
    Private fuzhi As Integer = 0
    ''' <summary>
    ''' Written by chongfu and read right after by diaozufang, which keeps focus in place when the
    ''' herb is a duplicate.
    ''' </summary>
    Private cfzt As Integer = 0 '当前处方重复状态
    ''' <summary>
    ''' Only grows: maxbianhao raises it to the largest numeric 处方编号 seen and never lowers it.
    ''' </summary>
    Private maxbh As Integer = 0 '当前数据库中最大编号
    ''' <summary>
    ''' A '$'-separated record with fields 0 date, 1 herbs, 2 doses, 3 decoction notes, 4 方序, 5 付
    ''' count, 6 服法, 7 处方编号. When it is non-empty, cfsave updates that record instead of inserting.
    ''' </summary>
    Public ImportedPrescription As String = "" '导入处方数据
    Private dqcfbh As String = "" '导入处方编号
    ''' <summary>
    ''' Row index returned by myDataview_yk.Find, or negative when the name is not found.
    ''' </summary>
    Private yaots As Integer = 0 '当前药在数据库中的位置
    Private jiliangs As String = "" '中药的剂量串
    Private zufangs As String = "" '数据库中的组方串
    Private yongfas As String = "" '数据库中的煎法
    Private jiliang As String = "" '具体值
    Private jiaozhu As String = "" '具体煎法值
    ''' <summary>
    ''' Set to 1 only around code that writes a herb from the popup, so the List_yaoTC that follows
    ''' does not rebuild the popup for that herb. Txt_yaoKeyDown resets it on any key.
    ''' </summary>
    Private ercidiaoyong As Integer = 0
    ''' <summary>
    ''' dzfpd sets this to 1 when the looked-up herb has composition text, and diaozufang clears it
    ''' once handled.
    ''' </summary>
    Private diaof As Integer = 0
    Private cmbcffz As New ComboBox
    ''' <summary>
    ''' Order matters. Settings load first so the flags are known, then the controls are built, then
    ''' imported data fills them. The copy combo comes next and may overwrite the grid, and the
    ''' popup panel is built last.
    ''' </summary>
    Private Sub chufangmiaoba_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Bounds = New Rectangle(0, 0, widb, FormHeightBase)

        daorucfsz()

        chufang_buju()
        daoruchuf()
        ' Runs after daoruchuf. When zdfuzsccf is 0 and nothing was imported (a new prescription),
        ' it selects the last stored prescription, which raises cmbcffzSIC and fills the grid from it.
        fuzhichufang()
        diaozufangban()
    End Sub
    ''' <summary>
    ''' Builds the header, the 30 slots and the bottom controls, then focuses slot 0. fangxuyongfa
    ''' runs after the loop because it positions from the final yao_num.
    ''' </summary>
    Private Sub chufang_buju()
        With backPanel
            .Bounds = New Rectangle(20, 36, Me.Width - 40, Me.Height - 38)
            .AutoScroll = True
        End With
        With neirPanel
            .Bounds = New Rectangle(0, 0, backPanel.Width, backPanel.Height)

        End With
        AddHandler neirPanel.MouseClick, AddressOf neirPanelMC
        biaotou() '处方头上的信息
        Dim a As Integer
        For a = 0 To 29
            addyaoji() '添加药和剂的框
        Next
        fangxuyongfa()

        Me.List_yao(0).Focus()
    End Sub
    Private Sub neirPanelMC()
        backPanel.Focus()
    End Sub
    Private Sub neirPanelP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim imageRectangle As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim myblend As New ColorBlend(3)
        With myblend
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        ' Same gradient as chufangmiaoba_Paint, sized to the sender panel.
        Dim myfillBrush As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        myfillBrush.InterpolationColors = myblend
        e.Graphics.FillRectangle(myfillBrush, imageRectangle)
        myfillBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Clicking empty form area closes the composition popup only when zdtz is 0; with 1 the popup
    ''' stays open.
    ''' </summary>
    Private Sub chufangmiaoba_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If zdtz = 0 Then
            dzfpanel.Hide()
        End If

    End Sub
    Private Sub chufangmiaoba_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim imageRectangle As New RectangleF(0, 0, sender.Width, sender.Height)
        Dim myblend As New ColorBlend(3)
        With myblend
            .Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
            .Positions = New Single() {0.0F, 0.5F, 1.0F}
        End With
        ' Setting InterpolationColors replaces the two colours given to the constructor. The brush
        ' therefore runs light blue at the top, white at the middle and a deeper blue at the
        ' bottom, and Brown and the gold colour never show.
        Dim myfillBrush As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        myfillBrush.InterpolationColors = myblend
        e.Graphics.FillRectangle(myfillBrush, imageRectangle)
        myfillBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Adds the header row at ttop minus 70 scaled units: the patient label, the date caption and
    ''' the date picker. It also creates Labelcf, the two combos, the count box and the 剂 label.
    ''' Those last four get placeholder bounds here, and fangxuyongfa moves them later.
    ''' </summary>
    Private Sub biaotou()
        Dim biaotoufont As New Font("宋体", 16, FontStyle.Bold)
        ' 添加姓名、病历号文本
        Me.Controls.Add(Labxmblh)
        With Labxmblh
            .Bounds = New Rectangle(tleft, ttop - (70 * LayoutScale), 300, 26)
            ' The patient name and case number are read once here, so the header does not follow
            ' later changes to them.
            .Text = "姓名：" & CurrentPatientName & "   病历号：" & CurrentCaseNumber
            .AutoSize = True
            .TextAlign = ContentAlignment.BottomCenter
            .Font = biaotoufont
            .BackColor = Color.Transparent
        End With
        Dim xuarxmblh As New Label
        ' 添加处方日期文本
        Me.Controls.Add(xuarxmblh)
        With xuarxmblh
            .Text = "处方日期："
            .Font = biaotoufont
            .Bounds = New Rectangle(tleft + 360 * LayoutScale, ttop - (70 * LayoutScale), 100, 26)
            .AutoSize = True
            .TextAlign = ContentAlignment.BottomLeft
            .BackColor = Color.Transparent
        End With
        ' 添加处方日期DATEPICKER
        Me.Controls.Add(DTPzy)
        With DTPzy
            .Bounds = New Rectangle(tleft + 470 * LayoutScale, ttop - (76 * LayoutScale), 260, 31)
            .Font = biaotoufont
            .BringToFront()
            .Format = DateTimePickerFormat.Custom
            ' cfsave stores DTPzy.Text, so saved dates take this yyyy年MM月dd日 form.
            .CustomFormat = "yyyy年MM月dd日"
        End With
        '-------------
        ' 添加第一、第二处方
        Me.Controls.Add(Labelcf)
        ' Labelcf gets no bounds here; chongfu sets its text to the duplicate warning and moves it
        ' just above the offending box.
        Labelcf.BackColor = Color.Transparent
        Me.Controls.Add(Cmbfangxu)
        With Cmbfangxu
            .Bounds = New Rectangle(10, 10, 180, 29)
            .Font = New Font(fontname1, 16, FontStyle.Bold)
            .Items.Add("第一处方")
            .Items.Add("第二处方")
        End With
        ' 添加1日/剂，分8日服的combo
        Me.Controls.Add(Cmbyongfa)
        With Cmbyongfa
            .Bounds = New Rectangle(10, 10, 127, 29)
            .Font = New Font(fontname1, 16, FontStyle.Bold)
            .Items.Add("1日/剂")
            .Items.Add("分8日服")
        End With
        ' 添加 7 这个数字
        Me.Controls.Add(Txtfu)
        With Txtfu
            .Bounds = New Rectangle(10, 10, 47, 27)
            .Font = New Font(fontname2, 15, FontStyle.Bold)
            .TextAlign = HorizontalAlignment.Center
            .Text = "7"
        End With
        ' 添加剂 字符
        Me.Controls.Add(Labji)
        With Labji
            .Text = "剂"
            .Font = New Font(fontname1, 16, FontStyle.Bold)
            .BackColor = Color.Transparent
        End With
    End Sub
    ''' <summary>
    ''' Creates one slot and places it by yao_num. Rows are hangju (65) apart and columns lieju
    ''' (240) apart. For n = 5 the herb box sits at ttop + 65 and tleft + 240. The dose box is 123
    ''' further right (herb width 120 plus gap 3) and 60 wide. The unit label is 60 further again
    ''' and 30 wide. The decoction label is 26 above the row and 80 right of the herb box's left
    ''' edge.
    ''' </summary>
    Private Sub addyaoji()
        Dim txtyao As New TextBox '药
        Dim txtji As New TextBox '剂
        Dim labdanwei As New Label '单位
        Dim labdingwei As New Label '定位一点文本
        labdingwei.AutoSize = True

        ' 1、建
        Me.Controls.Add(txtyao)
        Me.Controls.Add(txtji)
        Me.Controls.Add(labdanwei)
        Me.Controls.Add(labdingwei)
        labdanwei.BackColor = Color.Transparent
        labdingwei.BackColor = Color.Transparent
        ' 2、放入数组
        List_yao.Add(txtyao)
        List_ji.Add(txtji)
        List_danwei.Add(labdanwei)
        List_jianfa.Add(labdingwei)
        ' 3、添加事件
        AddHandler txtyao.TextChanged, AddressOf List_yaoTC
        AddHandler txtyao.KeyDown, AddressOf Txt_yaoKeyDown
        AddHandler txtyao.KeyPress, AddressOf Txt_yaokeypress
        AddHandler txtyao.GotFocus, AddressOf Txt_yaogetfocus
        AddHandler txtji.KeyDown, AddressOf Txt_jiKeyDown
        AddHandler txtji.GotFocus, AddressOf Txt_jigetfocus
        AddHandler txtji.MouseClick, AddressOf Txt_jiMC
        AddHandler txtji.KeyPress, AddressOf Txt_jikeypress
        ' 4、设置属性
        Dim tyao As Integer = List_yao.IndexOf(txtyao)
        Dim tji As Integer = List_ji.IndexOf(txtji)
        With txtyao
            .Top = ttop + ((yao_num \ 4) * hangju)
            ' Adding 4 before Mod changes nothing for a non-negative count; this is simply n Mod
            ' 4.
            .Left = tleft + (((yao_num + 4) Mod 4) * lieju)
            .Height = theight
            .Width = twidth
            .TextAlign = HorizontalAlignment.Center
            .ForeColor = Color.Black
            .Font = New Font(fontname1, fontsize, FontStyle.Bold)
            .TabIndex = tyao
        End With
        With txtji
            .Top = ttop + ((yao_num \ 4) * hangju)
            .Left = tleft + (((yao_num + 4) Mod 4) * lieju) + twidth + tinterspac
            .Height = theight
            .Width = twidth / 2
            .TextAlign = HorizontalAlignment.Center
            .ForeColor = Color.Black
            .Font = New Font(fontname2, fontsize, FontStyle.Bold)
            ' Herb box n gets TabIndex n and its dose box n + 1, so the dose box of slot n shares
            ' its TabIndex with the herb box of slot n + 1.
            .TabIndex = tyao + 1
        End With
        With labdanwei
            ' Every slot starts in grams; List_yaoTC switches the unit to 条 for 蜈蚣 and back to g.
            .Text = "g"
            .Font = New Font(fontname2, fontsize, FontStyle.Bold)
            .ForeColor = Color.Black
            .Top = ttop + ((yao_num \ 4) * hangju)
            .Left = tleft + (((yao_num + 4) Mod 4) * lieju) + twidth + tinterspac + twidth / 2
            .Width = twidth / 4
        End With
        '煎法标注
        With labdingwei
            ' Starts as one space. A recognised herb with no decoction note keeps it, so cfsave
            ' can store a space for that slot.
            .Text = " "
            .Top = ttop + ((yao_num \ 4) * hangju) - 26
            .Left = tleft + (((yao_num + 4) Mod 4) * lieju) + twidth - 40
            .Font = New Font(fontname1, fontsize, FontStyle.Bold)
            .ForeColor = Color.DarkRed
            .BringToFront()
        End With
        yao_num = yao_num + 1 '药的个数每次随之增加1
    End Sub

    Private Sub Txt_jigetfocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Records the slot and selects the dose so that typing replaces it.
        dqjd2 = List_ji.IndexOf(sender)
        sender.SelectAll()

    End Sub
    ''' <summary>
    ''' Arrow keys move around the 4-column grid of 30 slots and wrap at the edges. Up from the top
    ''' row jumps to the same column in the last row, or the row above when that column is missing:
    ''' 0 goes to 28, 2 goes to 26. Down past the end wraps to the top: 25 goes to 29, 26 goes to 2,
    ''' 28 goes to 0.
    ''' </summary>
    Private Sub Txt_jiKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim ji As Integer
        ji = List_ji.IndexOf(sender)
        Select Case e.KeyCode
            Case Keys.Up
                If ji > 3 Then
                    List_ji(ji - 4).Focus()
                Else
                    Dim nji As Integer = ji + (4 * (List_ji.Count \ 4))
                    If nji < List_ji.Count Then
                        List_ji(nji).Focus()
                    Else
                        List_ji(nji - 4).Focus()
                    End If
                End If
            Case Keys.Down
                If ji < List_ji.Count - 4 Then
                    List_ji(ji + 4).Focus()
                Else
                    Dim nji As Integer = ji Mod 4
                    List_ji(nji).Focus()
                End If
            Case Keys.Left
                ' Left returns to the herb box of the same slot.
                List_yao(ji).Focus()
            Case Keys.Right
                ' Right goes to the next herb box in the same row. From column 3, or from the last
                ' slot of a shorter row, it wraps to column 0 of that row, so 7 goes to 4 and 29 to 28.
                If (ji Mod 4) < 3 AndAlso ji + 1 < List_yao.Count Then
                    List_yao(ji + 1).Focus()
                Else
                    Dim nyao As Integer = ji - (ji Mod 4)
                    List_yao(nyao).Focus()
                End If
            ' Enter uses dqjd2, the slot recorded when this box got focus, rather than the
            ' sender's index.
            Case Keys.Enter
                Select Case zdtz
                    ' With zdtz 0, focus moves to the next slot's dose box only if that slot
                    ' already has a herb. Otherwise focus stays, and on slot 29 nothing happens.
                    Case 0
                        If dqjd2 + 1 < List_yao.Count Then
                            If List_yao(dqjd2 + 1).Text <> "" Then
                                List_ji(dqjd2 + 1).Focus()
                                List_ji(dqjd2 + 1).SelectAll()
                            End If
                        End If
                    ' With zdtz 1, focus moves to the next herb box, so entry runs herb, dose,
                    ' herb.
                    Case 1
                        If dqjd2 + 1 < List_yao.Count Then
                            List_yao(dqjd2 + 1).Focus()
                            List_yao(dqjd2 + 1).SelectAll()

                        End If
                End Select

        End Select
    End Sub
    Private Sub Txt_jiMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A mouse click would otherwise place the caret and undo the SelectAll done on focus.
        sender.SelectAll()
    End Sub
    Private Sub fangxuyongfa()
        ' Puts the order combo, count box, 剂 label and usage combo on the last grid row, 25 units
        ' lower. With 30 slots that row is 30 \ 4 = 7, so ttop + 480. The order combo is in column
        ' 2 at tleft + 480, and the count box, 剂 and usage combo sit at tleft + 720, +762 and
        ' +810. Slots 28 and 29 fill columns 0 and 1 of that row.
        Cmbfangxu.Top = ttop + ((yao_num \ 4) * hangju) + 25
        Cmbfangxu.Left = tleft + lieju * 2
        Cmbfangxu.Text = "第一处方"
        Cmbyongfa.Top = ttop + ((yao_num \ 4) * hangju) + 25
        Cmbyongfa.Left = tleft + (lieju * 3) + 90
        Cmbyongfa.Text = "1日/剂"
        Txtfu.Top = ttop + ((yao_num \ 4) * hangju) + 25
        Txtfu.Left = tleft + (lieju * 3)
        Labji.Top = ttop + ((yao_num \ 4) * hangju) + 28
        Labji.Left = tleft + (lieju * 3) + 42
        Labji.Width = 29

    End Sub
    Private Sub Txt_yaoKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Any key clears ercidiaoyong, so typing by hand always lets the composition popup open.
        ' Up and Down follow the same wrap rules as the dose boxes.
        ercidiaoyong = 0
        Dim tyao As Integer = List_yao.IndexOf(sender)
        Select Case e.KeyCode
            Case Keys.Up
                If tyao > 3 Then
                    List_yao(tyao - 4).Focus()
                Else
                    Dim nji As Integer = tyao + (4 * (List_yao.Count \ 4))
                    If nji < List_yao.Count Then
                        List_yao(nji).Focus()
                    Else
                        List_yao(nji - 4).Focus()
                    End If
                End If

            Case Keys.Down
                If tyao < List_yao.Count - 4 Then
                    List_yao(tyao + 4).Focus()
                Else
                    Dim nji As Integer = tyao Mod 4
                    List_yao(nji).Focus()
                End If
            Case Keys.Right
                ' Right goes to the dose box of the same slot.
                List_ji(tyao).Focus()
            Case Keys.Left
                ' Left goes to the previous slot's dose box. From column 0 it wraps to the dose
                ' box in column 3 of the same row, or to the last dose box when that row is short:
                ' 4 goes to 7, 28 goes to 29.
                If (tyao Mod 4) > 0 Then
                    List_ji(tyao - 1).Focus()
                Else
                    Dim nyao As Integer = tyao + 3

                    If nyao < List_yao.Count Then
                        List_ji(nyao).Focus()
                    Else
                        List_ji(List_yao.Count - 1).Focus()
                    End If
                End If
        End Select
    End Sub
    Private Sub Txt_yaokeypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Marking Enter handled stops the character from reaching the box; the KeyDown handlers do
        ' the move.
        If e.KeyChar = vbCr Then
            e.Handled = True
        End If
    End Sub
    Private Sub Txt_jikeypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = vbCr Then
            e.Handled = True
        End If
    End Sub
    Private Sub Txt_yaogetfocus(ByVal sender As Object, ByVal e As System.EventArgs)
        dqjd2 = List_yao.IndexOf(sender)
        sender.SelectAll()
        ' The box position is kept for diaozfsj, which may open the composition popup beside this
        ' box.
        dqX = sender.Left
        dqY = sender.Top
    End Sub
    Private Sub List_yaoTC(ByVal sender As Object, ByVal e As System.EventArgs) 'listtyao输入内容后检查是否重复
        ' Runs on every change to a herb box, both keystrokes and code that sets Text, so loading,
        ' copying, clearing and popup entry all pass through here. The steps are a duplicate
        ' check, the unit switch for 蜈蚣, and a lookup. A found herb gets its defaults and may move
        ' focus, so focus leaves the box as soon as its text equals a listed name.
        If fuzhi = 0 Then
            Dim dangq As Integer = List_yao.IndexOf(sender)
            Dim dqs As String = sender.Text '判断当前数组的这列药和前面的那列药是否重复
            chongfu(dangq, dqs)

            If dqs = "蜈蚣" Then
                List_danwei(dangq).text = "条"
            End If


            ' Reverts 条 to g once the name is no longer 蜈蚣; other unit texts are left alone.
            If List_danwei(dangq).text = "条" And Not dqs = "蜈蚣" Then
                List_danwei(dangq).text = "g"
            End If

            findyao(dqs)
            If yaots >= 0 Then
                diaozufang(dangq, dqs)
            Else
                ' An unknown or partial name clears the slot's dose and note, so defaults from an
                ' earlier name do not remain.
                List_ji(dangq).Text = ""
                List_jianfa(dangq).Text = ""
            End If

        End If
    End Sub
    Private Sub chongfu(ByVal dangq As Integer, ByVal dqs As String) '查找并提示药重复
        ' Compares the new text with every other trimmed, non-empty herb box. Each match turns
        ' SkyBlue and each non-match is reset to white, and the current box turns AliceBlue when
        ' any match exists. Example: if slot 0 holds 甘草 and 甘草 is typed into slot 5, slot 0 turns
        ' SkyBlue, slot 5 turns AliceBlue, and Labelcf shows 甘草已经存在! just above slot 5.
        cfzt = 0 '定义一个初始数，0为不重复
        Dim blqk As String = ""
        Dim labbj As Boolean = False
        Dim a As Integer
        ' yao_num equals List_yao.Count once the grid is built.
        For a = 0 To yao_num - 1
            blqk = List_yao(a).Text.Trim
            If blqk <> "" And blqk <> " " And a <> dangq Then
                If dqs = blqk Then
                    List_yao(a).BackColor = Color.SkyBlue
                    Labelcf.Text = dqs & "已经存在!"
                    Labelcf.Location = New Point(List_yao(dangq).Location.X, List_yao(dangq).Location.Y - Labelcf.Height - 2)
                    labbj = True
                    List_yao(dangq).SelectAll()
                    cfzt = 1 '代表有重复
                Else
                    List_yao(a).BackColor = Color.White
                End If
            End If
        Next
        If labbj = False Then
            Labelcf.Text = ""
        End If
        If cfzt = 1 Then '如果cfzt==1则说明药重复，将当前文本框的背景色变为AliceBlue
            List_yao(dangq).BackColor = Color.AliceBlue
        Else '否则将其背景色重置为白色
            List_yao(dangq).BackColor = Color.White
        End If
    End Sub
    Private Sub cfsave() '处方保存
        ' Builds three strings in which each of the 30 slots adds '^' plus its text. Each string
        ' therefore starts with '^' and splits back into 30 parts once that first character is
        ' removed, as daoruchuf and cmbcffzSIC do. Example: herbs A and B in slots 0 and 1 give
        ' ^A^B followed by 28 more ^. A slot with no herb stores an empty dose and note even if
        ' its dose box has text.
        If Frmzhumianban.BasicInfoData <> "" Then '如果有基本信息数据才能保存
            Dim accf As Integer = 0 '是否有处方存在
            ' Runs before any insert so that maxbh + 1 is above every numeric id in the table; it
            ' also runs when updating.
            maxbianhao() '确定最大编号
            Dim cszy(2) As String '存储处方中的药物信息
            Dim b As Integer
            For b = 0 To List_yao.Count - 1
                If List_yao(b).Text <> "" Then
                    accf = 1
                    cszy(0) = cszy(0) & "^" & List_yao(b).Text
                    cszy(1) = cszy(1) & "^" & List_ji(b).Text
                    cszy(2) = cszy(2) & "^" & List_jianfa(b).Text
                Else
                    cszy(0) = cszy(0) & "^"
                    cszy(1) = cszy(1) & "^"
                    cszy(2) = cszy(2) & "^"
                End If
            Next
            '首先生成处方表里所需要的内容
            If accf = 1 Then
                ' With no imported record a new row is inserted, and its id is maxbh + 1 as text:
                ' a largest existing id of 12 gives 13.
                If ImportedPrescription = "" Then
                    Dim bingliid As String = Frmzhumianban.CurrentIndex.ToString
                    Dim myCnn0 As New SqlConnection(ConnectionString)
                    Dim myCmd As New SqlCommand("insert into 处方 values(@chufangbianhao,@binglibianhao,@chufangriqi,@yao,@jiliang,@jianfa,@fangxu,@fu,@fufa)", myCnn0)
                    ' The source-column arguments matter only to data adapters; the values are
                    ' assigned directly below.
                    myCmd.Parameters.Add("@chufangbianhao", SqlDbType.VarChar, 50, "处方编号")
                    myCmd.Parameters.Add("@binglibianhao", SqlDbType.VarChar, 50, "病历编号")
                    myCmd.Parameters.Add("@chufangriqi", SqlDbType.VarChar, 50, "处方日期")
                    myCmd.Parameters.Add("@yao", SqlDbType.VarChar, 500, "药")
                    myCmd.Parameters.Add("@jiliang", SqlDbType.VarChar, 500, "剂量")
                    myCmd.Parameters.Add("@jianfa", SqlDbType.VarChar, 500, "煎法")
                    myCmd.Parameters.Add("@fangxu", SqlDbType.VarChar, 500, "方序")
                    myCmd.Parameters.Add("@fu", SqlDbType.VarChar, 500, "付")
                    myCmd.Parameters.Add("@fufa", SqlDbType.VarChar, 500, "服法")
                    myCmd.Parameters("@chufangbianhao").Value = (maxbh + 1).ToString
                    myCmd.Parameters("@binglibianhao").Value = bingliid
                    myCmd.Parameters("@chufangriqi").Value = DTPzy.Text
                    myCmd.Parameters("@yao").Value = cszy(0)
                    myCmd.Parameters("@jiliang").Value = cszy(1)
                    myCmd.Parameters("@jianfa").Value = cszy(2)
                    myCmd.Parameters("@fangxu").Value = Cmbfangxu.Text
                    myCmd.Parameters("@fu").Value = Txtfu.Text
                    myCmd.Parameters("@fufa").Value = Cmbyongfa.Text
                    myCnn0.Open()
                    myCmd.ExecuteNonQuery()
                    myCnn0.Close()
                    myCnn0.Dispose()
                Else
                    '更新当前处方
                    Dim sqlCnn As New SqlConnection(ConnectionString)
                    ' Updates the record named by dqcfbh, field 7 of ImportedPrescription; the
                    ' stored 病历编号 is not changed.
                    Dim thiscommand As New SqlCommand("update 处方 set 处方日期=@jiluriqi,药=@yao,剂量=@jiliang,煎法=@jianfa,方序=@fangxu,付=@fu,服法=@fufa where 处方编号=@chufangbianhao", sqlCnn)
                    thiscommand.Parameters.AddWithValue("@jiluriqi", DTPzy.Text)
                    thiscommand.Parameters.AddWithValue("@yao", cszy(0))
                    thiscommand.Parameters.AddWithValue("@jiliang", cszy(1))
                    thiscommand.Parameters.AddWithValue("@jianfa", cszy(2))
                    thiscommand.Parameters.AddWithValue("@fangxu", Cmbfangxu.Text)
                    thiscommand.Parameters.AddWithValue("@fu", Txtfu.Text)
                    thiscommand.Parameters.AddWithValue("@fufa", Cmbyongfa.Text)
                    thiscommand.Parameters.AddWithValue("@chufangbianhao", dqcfbh)
                    sqlCnn.Open()
                    thiscommand.ExecuteNonQuery()
                    sqlCnn.Close()
                    sqlCnn.Dispose()

                End If
            End If
        End If
    End Sub
    Private Sub maxbianhao() '确定处方表中最大的编号是多少
        ' Scans every 处方编号 and keeps the largest numeric value in maxbh. Val turns each id into a
        ' number, so 12 beats 9 whatever their text order, and a NULL or non-numeric id counts as
        ' 0. Example: ids 3, 12 and abc give 12.
        Dim thisCnn As New SqlConnection(ConnectionString)
        Dim thisReader As SqlDataReader
        Dim thiscmd As New SqlCommand
        thiscmd.Connection = thisCnn
        thiscmd.CommandText = "select 处方编号 from 处方"
        thisCnn.Open()
        thisReader = thiscmd.ExecuteReader()
        Dim dqbh As String = ""
        While thisReader.Read()
            Try
                If thisReader.IsDBNull(0) Then
                    dqbh = ""
                Else
                    dqbh = thisReader.GetString(0)
                End If
                Dim dq As Integer = Val(dqbh)
                If dq > maxbh Then
                    maxbh = dq

                End If
            Catch ex As Exception
                MsgBox(Err.Description)
            End Try
        End While
        thisCnn.Close()
        thisCnn.Dispose()
    End Sub
    Private Sub daoruchuf()
        ' Splits ImportedPrescription on '$' into the fields listed at its declaration. Fields 1
        ' to 3 each lose their leading '^' and split on '^', then fill the slots in order. The
        ' herb list must not have more parts than there are slots, and the dose and note lists
        ' need at least as many parts as the herb list.
        If ImportedPrescription <> "" Then
            Dim dr() As String
            dr = ImportedPrescription.Split("$")
            dqcfbh = dr(7)
            DTPzy.Text = dr(0)
            dr(1) = dr(1).Remove(0, 1)
            Dim myyao() As String
            myyao = dr(1).Split("^")
            dr(2) = dr(2).Remove(0, 1)
            Dim myji() As String
            myji = dr(2).Split("^")
            dr(3) = dr(3).Remove(0, 1)
            Dim myjfa() As String
            myjfa = dr(3).Split("^")
            If myyao.Count > 0 Then
                Dim a As Integer
                For a = 0 To myyao.Count - 1
                    ' Herb text goes in first because setting it raises List_yaoTC, which writes
                    ' database defaults; the next two lines then replace those defaults with the
                    ' stored dose and note.
                    List_yao(a).Text = myyao(a)
                    List_ji(a).Text = myji(a)
                    List_jianfa(a).Text = myjfa(a)
                Next
            End If
            Cmbfangxu.Text = dr(4)
            Txtfu.Text = dr(5)
            Cmbyongfa.Text = dr(6)

        End If
    End Sub
    '***************************************以下为自定义按键
    Private Sub Btnzdy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomButton.Click
        ' After the settings dialog returns OK, this re-parses PrescriptionSettings without
        ' reading the database again, so new flag values apply only if that string already holds
        ' them.
        If chufzidingyi.ShowDialog = Windows.Forms.DialogResult.OK Then
            shezhicf()
        End If
    End Sub
    Private Sub findyao(ByVal findstr As String)
        ' Clears the five lookup results first so that a miss leaves nothing from the previous
        ' herb. Sorting on 处方用名 lets Find search that column; Find returns the row index or -1.
        ' Columns 4, 7 and 10 supply the dose list, the composition text and the decoction list.
        jiliangs = ""
        zufangs = ""
        yongfas = ""
        jiliang = ""
        jiaozhu = ""
        myDataview_yk.Sort = "处方用名"
        yaots = myDataview_yk.Find(findstr)

        If yaots >= 0 Then
            jiliangs = myDataview_yk(yaots).Item(4).ToString
            zufangs = myDataview_yk(yaots).Item(7).Trim.ToString '组方取值
            yongfas = myDataview_yk(yaots).Item(10).ToString
        End If
    End Sub
    Private Sub diaozufang(ByVal dq As Integer, ByVal na As String) '自动调用组方，可实现调用组方（一次、多次调用），多次调用时，key的方向可以由上下调整为左右
        ' Applies the lookup. dzfpd picks the first dose and note. The popup opens at the focused
        ' box when the herb has compositions and the change did not come from the popup. Non-empty
        ' defaults then overwrite the slot.
        dzfpd()
        If diaof = 1 Then
            If ercidiaoyong = 0 Then
                diaozfsj(dqX, dqY)
            End If
            diaof = 0
        End If
        If jiliang <> "" Then
            List_ji(dq).Text = jiliang
        End If
        If jiaozhu <> "" Then
            List_jianfa(dq).text = jiaozhu
        End If

        ' Focus moves only when the herb is not a duplicate and the slot is not the last one, slot
        ' 29.
        If cfzt = 0 AndAlso dq < List_yao.Count - 1 Then '如果该药没有和前面的重复，则按设置将光标移到下一味药或当前药的剂量
            Select Case zdtz
                Case 0
                    List_yao(dq + 1).Focus()
                Case 1
                    List_ji(dq).Focus()

            End Select

        End If
    End Sub
    Private Sub dzfpd()
        ' Takes the first comma field of each list as the default, so a dose list 3,6,9 gives 3.
        ' When a list is empty, jiliang or jiaozhu stays empty from findyao, and diaozufang keeps
        ' the slot's current value.
        diaof = 0
        If zufangs <> "" Then '如果数据库中对组方的描述不为空，则diaof赋值为1，调用组方窗口
            diaof = 1
        End If


        If Len(jiliangs) > 0 Then '开始对数据库中的该中药的剂量值赋值到详情变量中，剂：3g、2g......
            Dim sy() As String
            sy = jiliangs.Split(",")
            If sy.Count > 0 Then
                jiliang = sy(0) '开始对详情变量赋值，只取出了第一个值，剂:3
            End If
        End If

        If Len(yongfas) > 0 Then '开始对数据库中的该中药的煎法赋值到详情变量中
            Dim sy() As String
            sy = yongfas.Split(",")
            If sy.Count > 0 Then
                jiaozhu = sy(0) '开始对详情变量赋值，只取出了第一个值
            End If
        End If


    End Sub

    Private Sub fuzhichufang() '复制自方
        ' Fills the copy combo with one entry per Frmzhumianban.cfsj_list item, showing fields 0
        ' and 4 of its '$'-separated text. Combo index i maps to list item i, which cmbcffzSIC
        ' relies on. The handler is attached before items are added, so the preselection below
        ' triggers the copy.
        Me.Controls.Add(cmbcffz)
        AddHandler cmbcffz.SelectedIndexChanged, AddressOf cmbcffzSIC
        Dim cmbcffzbj As New Label
        Me.Controls.Add(cmbcffzbj)
        With cmbcffzbj
            .SetBounds(tleft + (lieju * 3) + twidth + tinterspac + 50, 75, 270, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .Text = "复制已有处方到当前处方："
            .BackColor = Color.Transparent
        End With
        With cmbcffz
            .SetBounds(tleft + (lieju * 3) + twidth + tinterspac + 50, 100, 270, 24)
            .Font = New Font("宋体", 15, FontStyle.Bold)

        End With
        If Frmzhumianban.cfsj_list.Items.Count > 0 Then
            Dim a As Integer
            For a = 0 To Frmzhumianban.cfsj_list.Items.Count - 1
                Dim sy() As String = Frmzhumianban.cfsj_list.Items(a).Split("$")
                cmbcffz.Items.Add(sy(0) & " " & sy(4))
            Next
            If zdfuzsccf = 0 AndAlso ImportedPrescription = "" Then
                cmbcffz.SelectedIndex = cmbcffz.Items.Count - 1
            End If
        End If
    End Sub
    Private Sub cmbcffzSIC(ByVal sender As Object, ByVal e As System.EventArgs) '复制自方选中
        ' Parses the chosen cfsj_list item the same way daoruchuf parses an import. Field 7 is not
        ' read, so dqcfbh and ImportedPrescription stay unchanged, and a later save follows the
        ' branch chosen when the form opened.
        Dim dq As Integer = cmbcffz.SelectedIndex
        If dq >= 0 Then
            Dim a As Integer = dq
            Dim sy As String = Frmzhumianban.cfsj_list.Items(a)

            If sy <> "" Then
                Dim dr() As String
                dr = sy.Split("$")
                DTPzy.Text = dr(0)
                dr(1) = dr(1).Remove(0, 1)
                Dim myyao() As String
                myyao = dr(1).Split("^")
                dr(2) = dr(2).Remove(0, 1)
                Dim myji() As String
                myji = dr(2).Split("^")
                dr(3) = dr(3).Remove(0, 1)
                Dim myjfa() As String
                myjfa = dr(3).Split("^")
                If myyao.Count > 0 Then
                    Dim b As Integer
                    For b = 0 To myyao.Count - 1
                        ' The herb goes in first, as in daoruchuf, so the stored dose and note
                        ' replace the defaults that List_yaoTC writes.
                        List_yao(b).Text = myyao(b)
                        List_ji(b).Text = myji(b)
                        List_jianfa(b).Text = myjfa(b)
                    Next
                End If
                Cmbfangxu.Text = dr(4)
                Txtfu.Text = dr(5)
                Cmbyongfa.Text = dr(6)

            End If
        End If
    End Sub
    Private Sub qingkong()
        Dim a As Integer
        ' Each herb box cleared here runs List_yaoTC with empty text, which resets the duplicate
        ' colours and the warning label.
        For a = 0 To List_yao.Count - 1
            List_yao(a).Text = ""
            List_ji(a).Text = ""
            List_jianfa(a).Text = ""

        Next
    End Sub
    Private Sub Btnqk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        qingkong()
    End Sub
    '下拉组方
    Private zfzancun As New ListBox '暂存未分割的组方串的数组
    Private dzfpanel As New Panel '下拉组方框
    Private zufangcmb As New ComboBox
    ''' <summary>
    ''' Holds the 12 labels built by diaozufangban in grid order: even indices in the left column,
    ''' odd in the right.
    ''' </summary>
    Private dzfblist As New ArrayList '下拉组方调用数组
    Private Sub diaozfsj(ByVal x As Integer, ByVal y As Integer) '调用组方数据，有框显示，没有隐藏
        ' Parses zufangs as name:herbs entries separated by ';', first turning full-width ；, ： and
        ' 、 into ;, : and ,. Example: 方A：甘草、大枣；方B：生姜 gives combo items 方A and 方B and stored lists
        ' 甘草,大枣 and 生姜. An entry that does not split into exactly two parts is skipped. Selecting
        ' index 0 fires zufangcmbSIC, which fills the labels.
        If dzfpanel.Visible = False Then
            dzfpanel.Show()
        End If
        zufangcmb.Items.Clear()
        zfzancun.Items.Clear()
        Dim a As Integer
        For a = 0 To dzfblist.Count - 1
            dzfblist(a).Text = ""
        Next
        If zufangs.Trim <> "" Then
            If zufangs.IndexOf("；") >= 0 Then
                ' zufangs itself is rewritten, so the normalised form stays until the next
                ' findyao.
                zufangs = zufangs.Replace("；", ";")
            End If
            Dim yyy() As String
            yyy = zufangs.Split(";")
            If yyy.Count > 0 Then
                Dim b As Integer
                For b = 0 To yyy.Count - 1
                    If yyy(b).IndexOf("：") >= 0 Then
                        yyy(b) = yyy(b).Replace("：", ":")
                    End If
                    Dim zzz() As String
                    zzz = yyy(b).Split(":")
                    If zzz.Count = 2 Then
                        zufangcmb.Items.Add(zzz(0))
                        '将"、"的格式转换为逗号
                        If zzz(1).IndexOf("、") >= 0 Then
                            zzz(1) = zzz(1).Replace("、", ",")
                        End If
                        zfzancun.Items.Add(zzz(1))
                    End If
                Next
            End If

            If zufangcmb.Items.Count > 0 Then
                zufangcmb.SelectedIndex = 0
            Else
                zufangcmb.Text = ""
            End If

            Dim jdbf As Integer = 0 '是否进行绝对定位，根据自定义设置确定
            ' With zfmbyd 1 the panel opens 29 units below the focused box. It opens above
            ' instead, at y minus the panel height of 254, when its lower edge would pass
            ' FormHeightBase. Example: a box at y = 500 opens below only if 500 + 29 + 254 = 783
            ' fits within FormHeightBase.
            If zfmbyd = 1 Then
                If y + 29 + dzfpanel.Height > FormHeightBase Then
                    jdbf = y - dzfpanel.Height
                Else
                    jdbf = y + 29
                End If
                dzfpanel.Location = New Point(x, jdbf)
            Else
                ' Otherwise the panel goes to the fixed spot also used in diaozufangban.
                dzfpanel.Location = New Point(tleft + (lieju * 3) + twidth + tinterspac + 100, 200)
            End If
        End If
    End Sub
    Private Sub diaozufangban()
        ' Builds the 252 by 254 popup: a composition combo, an 输入 button and 12 herb labels in two
        ' columns of six. Label a sits at x = 1 + 126 * (a Mod 2), y = 38 + 36 * (a \ 2), so a = 5
        ' lands at (127, 110).
        Me.Controls.Add(dzfpanel)
        With dzfpanel
            .SetBounds(tleft + (lieju * 3) + twidth + tinterspac + 100, 200, 252, 254)
            .BackColor = Color.White
            .BringToFront()
        End With
        AddHandler dzfpanel.Paint, AddressOf dzfpanelP
        dzfpanel.Controls.Add(zufangcmb)
        With zufangcmb
            .SetBounds(5, 5, 172, 20)
            .Font = New Font("宋体", 15, FontStyle.Bold)

        End With
        AddHandler zufangcmb.SelectedIndexChanged, AddressOf zufangcmbSIC
        Dim qbsrban As New Button
        dzfpanel.Controls.Add(qbsrban)
        With qbsrban
            .SetBounds(184, 4, 60, 30)
            .Font = New Font("宋体", 15, FontStyle.Bold)
            .Text = "输入"
        End With
        AddHandler qbsrban.Click, AddressOf qbsrbtnC
        Dim a As Integer
        For a = 0 To 11
            Dim labdyao As New Label
            dzfpanel.Controls.Add(labdyao)
            dzfblist.Add(labdyao)
            With labdyao
                .SetBounds(1 + (126 * (a Mod 2)), 38 + (36 * (a \ 2)), 124, 35)
                .Font = New Font("宋体", 15, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
            End With
            AddHandler labdyao.MouseEnter, AddressOf labdyaoME
            AddHandler labdyao.MouseLeave, AddressOf labdyaoML
            AddHandler labdyao.MouseClick, AddressOf labdyaoMC
        Next
    End Sub
    Private Sub qbsrbtnC(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Enters each label that has text and is not orange into slot dqjd2, in label order. With
        ' ercidiaoyong set, List_yaoTC does not rebuild the popup. When zdtz is 0 and the herb is
        ' recognised and not a duplicate, focus moves on and Txt_yaogetfocus advances dqjd2, so
        ' the labels fill consecutive slots. Entered labels turn orange, so a second press skips
        ' them.
        Dim a As Integer
        For a = 0 To dzfblist.Count - 1
            If dzfblist(a).Text.Trim <> "" Then
                If dzfblist(a).BackColor <> Color.Orange Then
                    ercidiaoyong = 1
                    List_yao(dqjd2).Text = dzfblist(a).Text
                    dzfblist(a).BackColor = Color.Orange
                    ercidiaoyong = 0
                End If
            End If
        Next
        If zdtz = 0 Then
            dzfpanel.Hide()
        End If
    End Sub
    Private Sub zufangcmbSIC(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Resets all 12 labels, then shows up to 12 herbs of the chosen composition; a list of 15
        ' shows its first 12. Herbs already in the grid are marked orange. The check searches a
        ' comma-joined string of the entered names, so it matches substrings: a listed name
        ' contained in any entered name also counts.
        Dim dq As Integer = zufangcmb.SelectedIndex '得到当前选择的序号
        Dim a As Integer
        For a = 0 To dzfblist.Count - 1
            dzfblist(a).Text = ""
            dzfblist(a).BackColor = Color.White
        Next
        If dq >= 0 Then
            Dim dqs As String = zfzancun.Items(dq)
            If dqs.Trim <> "" Then
                Dim sz() As String
                sz = dqs.Split(",")
                If sz.Count > 0 Then
                    Dim tsl As Integer = 0
                    If sz.Count <= dzfblist.Count Then
                        tsl = sz.Count - 1
                    Else
                        tsl = dzfblist.Count - 1
                    End If
                    Dim szy As String = ""
                    Dim b As Integer
                    For b = 0 To List_yao.Count - 1
                        If List_yao(b).Text.Trim <> "" Then
                            szy = szy & "," & List_yao(b).Text
                        End If
                    Next
                    Dim myzt As Integer = -1
                    Dim c As Integer
                    For c = 0 To tsl
                        dzfblist(c).Text = sz(c)
                        If sz(c).Trim <> "" Then
                            myzt = szy.IndexOf(sz(c))
                            If myzt > -1 Then
                                dzfblist(c).BackColor = Color.Orange
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub
    Private Sub labdyaoME(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Label colours carry state: white means available, SkyBlue means under the mouse, orange
        ' means already entered. Hover highlights only labels that have text and are not orange.
        If sender.Text.Trim <> "" Then
            If sender.BackColor <> Color.Orange Then
                sender.BackColor = Color.SkyBlue
            End If
        End If

    End Sub
    Private Sub labdyaoML(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.BackColor <> Color.Orange Then
            sender.BackColor = Color.White
        End If
    End Sub
    Private Sub labdyaoMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A click enters the herb only when the label is SkyBlue, that is hovered, non-empty and
        ' not yet entered. The herb goes into slot dqjd2 with ercidiaoyong set, as with the 输入
        ' button.
        If sender.BackColor = Color.SkyBlue Then
            ercidiaoyong = 1
            List_yao(dqjd2).Text = sender.Text
            sender.BackColor = Color.Orange
            ercidiaoyong = 0
        End If
    End Sub
    Private Sub dzfpanelP(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Draws a 2-pixel border and a vertical line at x = 126 between the label columns. Seven
        ' horizontal lines at y = 37 + 36 * a, from 37 to 253, edge the six label rows built in
        ' diaozufangban.
        Dim rects() As RectangleF = Nothing
        Dim mypen As New Drawing.Pen(Color.FromArgb(255, 245, 217, 132), 2)
        ReDim rects(0)
        rects(0) = New RectangleF(0, 0, sender.Width, sender.Height)
        e.Graphics.DrawRectangles(mypen, rects)

        Dim mypen1 As New Drawing.Pen(Color.FromArgb(255, 245, 217, 132), 1)
        e.Graphics.DrawLine(mypen1, 126, 37, 126, sender.Height)
        Dim a As Integer
        For a = 0 To 6
            e.Graphics.DrawLine(mypen1, 0, 37 + (36 * a), 252, 37 + (36 * a))
        Next
        mypen.Dispose() : mypen1.Dispose()
    End Sub
    Private Sub Btndel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btndel.Click
        ' Clears herb, dose and note of slot dqjd2, the herb or dose box that last had focus.
        List_yao(dqjd2).Text = ""
        List_ji(dqjd2).Text = ""
        List_jianfa(dqjd2).Text = ""
    End Sub
End Class
