Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button look kept in a button's Tag, the same 0/1/2 values every paint handler reads.
    ''' </summary>
    Private Enum btmuzhuangtai
        正常 = 0
        悬停 = 1
        按下 = 2
    End Enum

    '字体设置
    Private Sub zitishezhi()
        ' One bold font object is shared by the search box and both drop-down lists.
        Dim ssziti As New Font("宋体", 14, FontStyle.Bold)
        sousuo.Font = ssziti
        ' Listb_ssMM and OnItemListMouseMove find the row as e.Y \ 20.
        Listb_ss.Font = ssziti
        Listb_ss.ItemHeight = 20
        ItemListBox.Font = ssziti
        ItemListBox.ItemHeight = 20
    End Sub

    ''' <summary>
    ''' Lays the window out for its maximized size. The size is taken from the screen, because the
    ''' designer size still holds while the form loads.
    ''' </summary>
    Private Sub miaob_buju()
        Dim gongzuoqu As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' widb and FormHeightBase are kept as fields, and every size and position below is derived
        ' from them.
        widb = gongzuoqu.Width
        FormHeightBase = gongzuoqu.Height
        '页头：搜索框、提示列表、功能按钮
        Me.Controls.Add(back_mb1)
        ' The header strip spans the full width and is 80 pixels tall, and the search box is
        ' placed inside it.
        back_mb1.SetBounds(0, 0, widb, 80)
        back_mb1.BackgroundImage = miaobaback
        back_mb1.BackgroundImageLayout = ImageLayout.Stretch
        back_mb1.Controls.Add(sousuo)
        sousuo.SetBounds(40, 25, 300, 30)
        AddHandler sousuo.TextChanged, AddressOf sousuoTC
        AddHandler sousuo.KeyDown, AddressOf sousuoKD
        AddHandler sousuo.KeyUp, AddressOf sousuoKU
        ' The list is added to the form, not the header, so it can reach below the 80-pixel strip.
        ' Y = 56 sits just under the search box, whose bottom is 25 + 30 = 55.
        Me.Controls.Add(Listb_ss)
        Listb_ss.SetBounds(40, 56, 300, 200)
        Listb_ss.BringToFront()
        Listb_ss.Hide()
        AddHandler Listb_ss.SelectedIndexChanged, AddressOf Listb_ssSIC
        AddHandler Listb_ss.MouseMove, AddressOf Listb_ssMM
        AddHandler Listb_ss.MouseHover, AddressOf Listb_ssMH
        Me.Controls.Add(ItemListBox)
        ' ItemListBox shares the same spot but is 500 wide. Both lists start hidden.
        ItemListBox.SetBounds(40, 56, 500, 200)
        ItemListBox.BringToFront()
        ItemListBox.Hide()
        AddHandler ItemListBox.SelectedIndexChanged, AddressOf OnItemListSelectionChanged
        AddHandler ItemListBox.MouseMove, AddressOf OnItemListMouseMove
        For i As Integer = 0 To 1
            Dim anniu As New PictureBox
            back_mb1.Controls.Add(anniu)
            ' The buttons are right-aligned. For widb = 1920, X is 1680 and 1790, with a 10-pixel
            ' gap between them, and the second ends at 1890, 30 pixels from the edge.
            anniu.SetBounds(widb - 240 + i * 110, 20, 100, 40)
            anniu.SizeMode = PictureBoxSizeMode.StretchImage
            anniu.Image = headanniu01(i)
            ' Tag 0 or 1 selects the image from headanniu01 and headanniu02, and selects the
            ' action in headanniuC.
            anniu.Tag = i
            AddHandler anniu.MouseEnter, AddressOf headanniuME
            AddHandler anniu.MouseLeave, AddressOf headanniuML
            AddHandler anniu.Click, AddressOf headanniuC
        Next
        '内容：七个面板和垂直滚动条
        Me.Controls.Add(back_mb)
        back_mb.SetBounds(0, 80, widb, FormHeightBase - 80)
        back_mb.Controls.Add(_verticalScrollBar)
        ' The bar sits at the right edge, 20 pixels wide, and stops 35 pixels short of the content
        ' area's bottom.
        _verticalScrollBar.SetBounds(widb - 20, 0, 20, back_mb.Height - 35)
        _verticalScrollBar.Maximum = 200
        AddHandler _verticalScrollBar.Scroll, AddressOf gundongtiaoS
        back_mb.Controls.Add(neir_mb)
        ' neir_mb is the panel that scrolls; gundongtiaoS moves its Top.
        neir_mb.SetBounds(0, 0, widb - 20, back_mb.Height)
        neir_mb.BackColor = Color.White
        ' Panels sit at X 20, so subtracting 40 leaves a 20-pixel margin on each side, with a
        ' floor of 900 pixels.
        Dim mbkuan As Integer = Math.Max(neir_mb.Width - 40, 900)
        ' BasicInfoBox passes Nothing for mouse move, and addmianban then skips that handler.
        addmianban(BasicInfoBox, mbkuan, AddressOf PaintBasicInfoBox, Nothing, AddressOf BasicInfoBoxClick)
        addmianban(ConditionRecordBox, mbkuan, AddressOf PaintRecordPanel, AddressOf OnDiseaseRecordMouseMove, AddressOf ConditionRecordBoxClick)
        addmianban(zhenduan, mbkuan, AddressOf zhenduanP, AddressOf zhenduanMM, AddressOf zhenduanC)
        addmianban(bingyin, mbkuan, AddressOf bingyinP, AddressOf bingyinMM, AddressOf bingyinC)
        addmianban(OrderBox, mbkuan, AddressOf OrderPaint, AddressOf YizhuMouseMove, AddressOf OrderBoxClick)
        addmianban(chufang, mbkuan, AddressOf chufangP, AddressOf chufangMM, AddressOf chufangC)
        addmianban(EffectBox, mbkuan, AddressOf EffectPaint, AddressOf OnEffectRecordMouseMove, AddressOf EffectBoxClick)
        ' addmianban places every panel at Y 0 with height 200; only BasicInfoBox is moved here
        ' before PbsizeChange(1) runs.
        BasicInfoBox.Top = 20
        PbsizeChange(1)
        '基本信息的新建、修改、删除按钮
        addjbanniu(0, AddressOf NewBasicInfoClick, AddressOf NewBasicInfoMouseDown, AddressOf NewBasicInfoMouseUp, AddressOf NewBasicInfoMouseEnter, AddressOf NewBasicInfoMouseLeave, AddressOf NewBasicInfoPaint)
        addjbanniu(1, AddressOf ModifyBasicInfoClick, AddressOf ModifyBasicInfoMouseDown, AddressOf ModifyBasicInfoMouseUp, AddressOf ModifyBasicInfoMouseEnter, AddressOf ModifyBasicInfoMouseLeave, AddressOf ModifyBasicInfoPaint)
        addjbanniu(2, AddressOf ansc_jbMC, AddressOf ansc_jbMD, AddressOf ansc_jbMU, AddressOf ansc_jbME, AddressOf ansc_jbML, AddressOf ansc_jbP)
    End Sub
    ''' <summary>
    ''' It adds the panel to neir_mb at X 20 with height 200 and hooks paint, click and, when given,
    ''' mouse move.
    ''' </summary>
    Private Sub addmianban(ByVal mb As PictureBox, ByVal kuan As Integer, ByVal p As PaintEventHandler, ByVal mm As MouseEventHandler, ByVal c As EventHandler)
        neir_mb.Controls.Add(mb)
        mb.SetBounds(20, 0, kuan, 200)
        AddHandler mb.Paint, p
        If mm IsNot Nothing Then AddHandler mb.MouseMove, mm
        AddHandler mb.Click, c
    End Sub
    Private Sub addjbanniu(ByVal i As Integer, ByVal mc As MouseEventHandler, ByVal md As MouseEventHandler, ByVal mu As MouseEventHandler, ByVal ment As EventHandler, ByVal ml As EventHandler, ByVal p As PaintEventHandler)
        Dim anniu As New PictureBox
        BasicInfoBox.Controls.Add(anniu)
        anniu.SetBounds(300 + i * 100, 15, 90, 30)
        ' The Tag starts as 正常, so the first paint draws the normal look.
        anniu.Tag = btmuzhuangtai.正常
        AddHandler anniu.MouseClick, mc
        AddHandler anniu.MouseDown, md
        AddHandler anniu.MouseUp, mu
        AddHandler anniu.MouseEnter, ment
        AddHandler anniu.MouseLeave, ml
        AddHandler anniu.Paint, p
    End Sub
    ''' <summary>
    ''' The bar counts on PbsizeChange's 200-unit scale; each unit moves the content spannr pixels.
    ''' </summary>
    Private Sub gundongtiaoS(ByVal sender As Object, ByVal e As ScrollEventArgs)
        ' The Top is negative, so the content slides up. For example, NewValue 10 with spannr 30
        ' puts Top at -300.
        neir_mb.Top = -e.NewValue * spannr
    End Sub
    Private Sub headanniuME(ByVal sender As Object, ByVal e As EventArgs)
        sender.Image = headanniu02(sender.Tag)
    End Sub
    Private Sub headanniuML(ByVal sender As Object, ByVal e As EventArgs)
        sender.Image = headanniu01(sender.Tag)
    End Sub
    Private Sub headanniuC(ByVal sender As Object, ByVal e As EventArgs)
        Select Case sender.Tag
            Case 0
                ' Frmadvancesearch is shown without New, unlike Frmbingli, which is created fresh
                ' on each click.
                Frmadvancesearch.Show()
            Case 1
                ' A new form each time: its Load appends the count to its label.
                Dim tongji As New Frmbingli
                tongji.Show()
        End Select
    End Sub
End Class
