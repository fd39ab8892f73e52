''' <summary>
''' Drives the main window held by the shared Session fixture through name and case-number search,
''' creating, editing and deleting a patient with its records, the scroll bar and the header
''' buttons. Every test in the class works on the same window and catalog, so each test adds
''' patients under case numbers of its own. Search puts text in the box and calls the private sousuo
''' key handler with Return, the same path a user's Enter takes. Results are read both from
''' BasicInfoData, whose fields sit between "^" marks, and from the tables through Scalar.
''' </summary>
Public Class MainWindowTests
    Implements IClassFixture(Of Session)
    Private ReadOnly s As Session

    Public Sub New(ByVal session As Session)
        s = session
    End Sub

    Private Sub Search(ByVal text As String)
        s.Main.sousuo.Text = text
        CallPrivate(s.Main, "sousuoKD", s.Main.sousuo, New KeyEventArgs(Keys.Return))
    End Sub

    <Fact>
    Public Sub FindsAPatientByNameOrCaseNumberAndChoosesAmongNamesakes()
        Run(Sub()
                s.NewPatient("A100", "张三")
                s.NewPatient("A101", "张三")
                s.NewPatient("B200", "李四")
                s.Main.sousuo.Text = "张"
                Dim suggestions As ListBox = Field(s.Main, "Listb_ss")
                Assert.True(suggestions.Visible)
                Dim header As Control = Field(s.Main, "back_mb1")
                ' In WinForms a lower child index is nearer the front, so the suggestion list is
                ' drawn over the header picture instead of behind it.
                Assert.True(s.Main.Controls.GetChildIndex(suggestions) < s.Main.Controls.GetChildIndex(header))
                ' Two patients share the name, yet it is suggested once, so the suggestions hold
                ' distinct values.
                Assert.Equal({"张三"}, suggestions.Items.Cast(Of String)())
                Search("B200")
                Assert.Contains("^B200^李四^", s.Main.BasicInfoData)
                Search("张三")
                Dim choices As ListBox = Field(s.Main, "ItemListBox")
                Assert.True(choices.Visible)
                Assert.True(s.Main.Controls.GetChildIndex(choices) < s.Main.Controls.GetChildIndex(header))
                Assert.Equal(2, choices.Items.Count)
                ' Each choice starts with its case number followed by a space; the second namesake
                ' is taken so that the check cannot pass just by loading the first match.
                Dim caseNumber As String = choices.Items(1).ToString().Split(" "c)(0)
                choices.SelectedIndex = 1
                Assert.Contains("^" & caseNumber & "^张三^", s.Main.BasicInfoData)
                ' CurrentIndex holds the system number, and the row with that number must carry
                ' the chosen case number.
                Assert.Equal(caseNumber, Scalar("select 病历号 from 基本信息 where 系统编号=@p0", s.Main.CurrentIndex.ToString()))
                Assert.False(choices.Visible)
                ' A patient whose optional columns are NULL, and twelve more than the list shows.
                Scalar("insert into 基本信息 (系统编号, 病历号, 姓名) values ('900', 'N900', '郑九')")
                ' These rows get system numbers 911 to 922 and case numbers Q01 to Q12 (format
                ' "00"), and all are named 冯.
                For i As Integer = 1 To 12
                    Scalar("insert into 基本信息 values(@p0,'',@p1,'冯','女','30','','','','','','','','')", (910 + i).ToString(), "Q" & i.ToString("00"))
                Next
                s.NewPatient("A102", "王二")
                Search("N900")
                ' A row whose optional columns are NULL still loads, and its system number 900
                ' becomes CurrentIndex.
                Assert.Equal(900, s.Main.CurrentIndex)
                Assert.Contains("^N900^郑九^", s.Main.BasicInfoData)
                s.Main.sousuo.Text = "Q"
                ' Every one of these names is the same, so twelve items for "Q" means the twelve
                ' case numbers are offered.
                Assert.Equal(12, suggestions.Items.Count)
                suggestions.TopIndex = 2
                ' TopIndex is read back because the list may adjust the value it was given; the
                ' test only needs it to be past zero.
                Dim top As Integer = suggestions.TopIndex
                Assert.True(top > 0)
                ' A mouse move at y=5 lands in the first visible row, so the hovered item is the
                ' one at TopIndex; it becomes the selection and fills the search box.
                CallPrivate(s.Main, "Listb_ssMM", suggestions, New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
                Assert.Equal(top, suggestions.SelectedIndex)
                Assert.Equal(suggestions.Items(top), s.Main.sousuo.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CreatesModifiesAndDeletesAPatientWithItsRecords()
        Run(Sub()
                s.NewPatient("C300", "王五")
                Dim id As String = s.Main.CurrentIndex.ToString()
                Assert.Equal("王五", Scalar("select 姓名 from 基本信息 where 系统编号=@p0", id))
                ' This handler runs when clicking the second button of BasicInfoBox opens the
                ' form; box 1 holds the name.
                WhenShown(Of BasicInfoForm)(Sub(f)
                                                Dim boxes As ArrayList = Field(f, "jbxxtxtb_list")
                                                Assert.Equal("王五", boxes(1).Text)
                                                boxes(1).Text = "王六"
                                                f.OK_Button.PerformClick()
                                            End Sub)
                Click(s.Main.BasicInfoBox.Controls(1))
                Assert.Equal("王六", Scalar("select 姓名 from 基本信息 where 系统编号=@p0", id))
                Assert.Contains("^王六^", s.Main.BasicInfoData)
                WhenShown(Of MedicalRecordForm)(Sub(f)
                                                    f.Txt1.Text = "头痛"
                                                    f.OK_Button.PerformClick()
                                                End Sub)
                s.Tool("ConditionRecordBox", "添 加")
                ' Condition records point at their patient through 病历编号, which holds the system
                ' number.
                Assert.Equal(1L, Scalar("select count(*) from 病情记录 where 病历编号=@p0", id))
                ' The list is taken before the delete click, so the confirmation captioned 提醒 is
                ' answered OK.
                Dim asked As List(Of String) = Answer(DialogResult.OK)
                Click(s.Main.BasicInfoBox.Controls(2))
                Assert.Equal({"提醒"}, asked)
                Assert.Equal(0L, Scalar("select count(*) from 基本信息 where 系统编号=@p0", id))
                Assert.Equal(0L, Scalar("select count(*) from 病情记录 where 病历编号=@p0", id))
                Assert.Equal("", s.Main.BasicInfoData)
                ' 修改 with no patient found saves a new one, which shows none of the last one's records.
                s.NewPatient("C301", "王七")
                ' C301 gets a record first, so if the next patient inherited the list it would not
                ' be empty.
                WhenShown(Of MedicalRecordForm)(Sub(f) f.OK_Button.PerformClick())
                s.Tool("ConditionRecordBox", "添 加")
                Search("无此人")
                WhenShown(Of BasicInfoForm)(Sub(f)
                                                Dim boxes As ArrayList = Field(f, "jbxxtxtb_list")
                                                boxes(0).Text = "C302"
                                                boxes(1).Text = "王八"
                                                f.OK_Button.PerformClick()
                                            End Sub)
                Click(s.Main.BasicInfoBox.Controls(1))
                Assert.Contains("^C302^王八^", s.Main.BasicInfoData)
                Assert.Empty(CType(Field(s.Main, "bqjlsj_list"), ListBox).Items)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheScrollBarMovesTheContent()
        Run(Sub()
                Dim bar As VScrollBar = Field(s.Main, "_verticalScrollBar")
                Dim content As Panel = Field(s.Main, "neir_mb")
                Assert.Equal(200, bar.Maximum)
                ' OnScroll is called directly with a thumb position of 40; the panel moves up by
                ' spannr pixels per unit, which is -40 × spannr in all.
                CallPrivate(bar, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 40))
                Assert.True(content.Top < 0)
                Assert.Equal(-40 * CInt(Field(s.Main, "spannr")), content.Top)
            End Sub)
    End Sub

    <Fact>
    Public Sub HeaderButtonsOpenTheAdvancedSearchAndANewStatisticsWindow()
        Run(Sub()
                Dim header As PictureBox = Field(s.Main, "back_mb1")
                Dim buttons As List(Of PictureBox) = header.Controls.OfType(Of PictureBox)().ToList()
                Click(buttons(0))
                Assert.True(Application.OpenForms.OfType(Of Frmadvancesearch)().Single().Visible)
                ' Each click on the second button opens a new statistics window, so two clicks
                ' give two of them, while exactly one advanced search window is open.
                Click(buttons(1))
                Click(buttons(1))
                Assert.Equal(2, Application.OpenForms.OfType(Of Frmbingli)().Count(Function(f) f.Visible))
            End Sub)
    End Sub
End Class
