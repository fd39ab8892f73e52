''' <summary>
''' Diagnoses, causes and triggers, medical orders and treatment results: each panel's tool labels
''' add, edit and delete through their dialogs.
''' </summary>
Public Class PanelEditorTests
    Implements IClassFixture(Of Session)
    Private ReadOnly s As Session

    ''' <summary>
    ''' xUnit passes in the one Session that every test of the class shares, so patients from
    ''' earlier tests stay in the window.
    ''' </summary>
    Public Sub New(ByVal session As Session)
        s = session
    End Sub

    ''' <summary>
    ''' Returns the items of the named main-window ListBox, which holds each stored row of a panel
    ''' as text.
    ''' </summary>
    Private Function Rows(ByVal list As String) As String()
        Return CType(Field(s.Main, list), ListBox).Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub DiagnosesAreAddedEditedAndDeleted()
        Run(Sub()
                s.NewPatient("D1", "赵一")
                ' Pressing OK on an untouched dialog must store nothing; in this dialog the OK
                ' button sits at Top 10.
                WhenShown(Of DiagnosisEditorForm)(Sub(f)
                                                      Assert.Equal(10, f.OK_Button.Top)
                                                      f.OK_Button.PerformClick()
                                                  End Sub)
                s.Tool("zhenduan", "添 加")
                Assert.Empty(Rows("zdsj_list"))
                WhenShown(Of DiagnosisEditorForm)(Sub(f)
                                                      Dim boxes() As TextBox = Field(f, "tiaomutxt")
                                                      boxes(0).Text = "感冒"
                                                      ' Boxes 0 and 2 are filled and box 1 is left empty,
                                                      ' so the empty box is dropped from the stored row
                                                      ' and 咳嗽 follows 感冒 directly.
                                                      boxes(2).Text = "咳嗽"
                                                      f.OK_Button.PerformClick()
                                                  End Sub)
                s.Tool("zhenduan", "添 加")
                Assert.Single(Rows("zdsj_list"))
                ' A row ends with its entries after a "$"; what comes before the "$" is not
                ' checked.
                Assert.EndsWith("$感冒^咳嗽", Rows("zdsj_list")(0))
                WhenShown(Of DiagnosisEditorForm)(Sub(f)
                                                      Dim boxes() As TextBox = Field(f, "tiaomutxt")
                                                      ' When the row is reopened for editing, its
                                                      ' compacted entries fill the boxes in order, so 咳嗽
                                                      ' now sits in box 1.
                                                      Assert.Equal("咳嗽", boxes(1).Text)
                                                      boxes(1).Text = "发热"
                                                      f.OK_Button.PerformClick()
                                                  End Sub)
                s.Tool("zhenduan", "修 改")
                Assert.EndsWith("$感冒^发热", Rows("zdsj_list").Single())
                ' Answers the delete confirmation with OK.
                Answer(DialogResult.OK)
                s.Tool("zhenduan", "删 除")
                Assert.Empty(Rows("zdsj_list"))
            End Sub)
    End Sub

    <Fact>
    Public Sub CausesAndTriggersAreAddedEditedAndDeleted()
        Run(Sub()
                s.NewPatient("D2", "赵二")
                WhenShown(Of CauseTriggerForm)(Sub(f)
                                                   ' Only box 0 is filled, and the stored row holds
                                                   ' that entry between "^" marks.
                                                   CType(Field(f, "bytxt_list"), ArrayList)(0).Text = "受凉"
                                                   f.OK_Button.PerformClick()
                                               End Sub)
                s.Tool("bingyin", "添 加")
                Assert.Contains("^受凉^", Rows("bysj_list").Single())
                WhenShown(Of CauseTriggerForm)(Sub(f)
                                                   Dim boxes As ArrayList = Field(f, "bytxt_list")
                                                   Assert.Equal("受凉", boxes(0).Text)
                                                   boxes(4).Text = "劳累"
                                                   f.OK_Button.PerformClick()
                                               End Sub)
                s.Tool("bingyin", "修 改")
                ' Unlike diagnoses, causes keep their positions: boxes 1 to 3 stay empty, which
                ' gives three empty fields between 受凉 and 劳累 from box 4.
                Assert.Contains("^受凉^^^^劳累^", Rows("bysj_list").Single())
                Answer(DialogResult.OK)
                s.Tool("bingyin", "删 除")
                Assert.Empty(Rows("bysj_list"))
            End Sub)
    End Sub

    <Fact>
    Public Sub MedicalOrdersAreAddedEditedAndDeleted()
        Run(Sub()
                s.NewPatient("D3", "赵三")
                WhenShown(Of OrderEditorDialog)(Sub(f)
                                                    Dim boxes() As TextBox = Field(f, "tiaomutxt")
                                                    boxes(0).Text = "忌生冷"
                                                    boxes(1).Text = "多饮水"
                                                    f.OK_Button.PerformClick()
                                                End Sub)
                s.Tool("OrderBox", "添 加")
                Assert.EndsWith("$忌生冷^多饮水", Rows("yzsj_list").Single())
                WhenShown(Of OrderEditorDialog)(Sub(f)
                                                    Dim boxes() As TextBox = Field(f, "tiaomutxt")
                                                    Assert.Equal("多饮水", boxes(1).Text)
                                                    ' Clearing box 0 drops that entry, and 多饮水 moves up
                                                    ' to be the only entry after the "$".
                                                    boxes(0).Text = ""
                                                    f.OK_Button.PerformClick()
                                                End Sub)
                s.Tool("OrderBox", "修 改")
                Assert.EndsWith("$多饮水", Rows("yzsj_list").Single())
                Answer(DialogResult.OK)
                s.Tool("OrderBox", "删 除")
                Assert.Empty(Rows("yzsj_list"))
            End Sub)
    End Sub

    ''' <summary>
    ''' With one result left, hovering it must select it, or edit and delete act on a stale row.
    ''' </summary>
    <Fact>
    Public Sub TreatmentResultsAreAddedEditedAndDeletedDownToTheLastOne()
        Run(Sub()
                s.NewPatient("D4", "赵四")
                ' Two results are added, each with the option at index 1 of pjlist checked.
                For Each text As String In {"好转", "痊愈"}
                    WhenShown(Of TreatmentEvaluationForm)(Sub(f)
                                                              CType(Field(f, "lxtxt"), TextBox).Text = text
                                                              CType(Field(f, "pjlist"), ArrayList)(1).Checked = True
                                                              f.OK_Button.PerformClick()
                                                          End Sub)
                    s.Tool("EffectBox", "添 加")
                Next
                Assert.Equal(2, Rows("lxsj_list").Length)
                ' Items of EffectListBox are read as the y positions of the shown result rows, so
                ' adding 5 puts the pointer just inside the first row.
                Dim bounds As ListBox = Field(s.Main, "EffectListBox")
                ' Calls the private mouse-move handler at x=100; hovering this way picks the
                ' result that the edit and delete labels act on.
                Dim hover = Sub(y As Integer) CallPrivate(s.Main, "OnEffectRecordMouseMove", s.Main, New MouseEventArgs(MouseButtons.None, 0, 100, y, 0))
                hover(CInt(bounds.Items(0)) + 5)
                Answer(DialogResult.OK)
                s.Tool("EffectBox", "删 除")
                ' The first field is compared with itself, so only the second field, 好转, is
                ' checked; this means 痊愈, the newer result, was the one hovered in the first row
                ' and deleted.
                Assert.StartsWith(Rows("lxsj_list").Single().Split("^"c)(0) & "^好转^", Rows("lxsj_list").Single())
                ' With one result left, a hover at y=20 must land on the lone row.
                hover(20)
                WhenShown(Of TreatmentEvaluationForm)(Sub(f)
                                                          Assert.Equal("好转", CType(Field(f, "lxtxt"), TextBox).Text)
                                                          CType(Field(f, "lxtxt2"), TextBox).Text = "咳止"
                                                          f.OK_Button.PerformClick()
                                                      End Sub)
                s.Tool("EffectBox", "修 改")
                ' The rating at index 1 is saved as 良好, and the text of lxtxt2 becomes the last
                ' field.
                Assert.EndsWith("^好转^良好^咳止", Rows("lxsj_list").Single())
                ' A result without a rating is saved and edited with an empty one.
                WhenShown(Of TreatmentEvaluationForm)(Sub(f)
                                                          CType(Field(f, "lxtxt"), TextBox).Text = "未评"
                                                          f.OK_Button.PerformClick()
                                                      End Sub)
                s.Tool("EffectBox", "添 加")
                ' The new result is second in the stored list, with an empty rating field between
                ' two "^" marks.
                Assert.EndsWith("^未评^^", Rows("lxsj_list")(1))
                ' The first shown row holds the newest result, so hovering it picks the unrated
                ' one at list position 1.
                hover(CInt(bounds.Items(0)) + 5)
                WhenShown(Of TreatmentEvaluationForm)(Sub(f)
                                                          CType(Field(f, "lxtxt2"), TextBox).Text = "再看"
                                                          f.OK_Button.PerformClick()
                                                      End Sub)
                s.Tool("EffectBox", "修 改")
                Assert.EndsWith("^未评^^再看", Rows("lxsj_list")(1))
            End Sub)
    End Sub
End Class
