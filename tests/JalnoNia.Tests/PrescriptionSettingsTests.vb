''' <summary>
''' The prescription settings change how every later prescription dialog behaves, so their test
''' runs in a process of its own.
''' </summary>
Public Class PrescriptionSettingsTests
    Implements IClassFixture(Of Session)
    Private ReadOnly s As Session

    Public Sub New(ByVal session As Session)
        s = session
    End Sub

    <Fact>
    Public Sub TheChosenSettingsAreSavedAndApplied()
        Run(Sub()
                ' Gives a new patient a stored prescription, so the next dialog has a last
                ' prescription to start from.
                PrescriptionTests.AddPrescription(s, "P4")
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                WhenShown(Of chufzidingyi)(Sub(z)
                                                                               z.JumpToDosageRadio.Checked = True
                                                                               z.OK_Button.PerformClick()
                                                                           End Sub)
                                                ' The custom settings dialog is answered by the
                                                ' handler registered just above; once it closes, the
                                                ' dialog's zdtz field is 1.
                                                f.CustomButton.PerformClick()
                                                Assert.Equal(1, Field(f, "zdtz"))
                                                f.Cancel_Button.PerformClick()
                                            End Sub)
                s.Tool("chufang", "添 加")
                ' The choice is stored as the comma-separated text 1,1,0 in the 设置 row of type
                ' 处方设置.
                Assert.Equal("1,1,0", Scalar("select 设置信息 from 设置 where 设置类型='处方设置'"))
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                Assert.Equal(1, Field(f, "zdfuzsccf"))
                                                ' Later dialogs read the saved settings: zdfuzsccf
                                                ' is 1, and the first herb slot is empty instead of
                                                ' holding the last prescription's 麻黄.
                                                Assert.Equal("", PrescriptionTests.Slots(f, "List_yao")(0).Text)
                                                f.Cancel_Button.PerformClick()
                                            End Sub)
                s.Tool("chufang", "添 加")
            End Sub)
    End Sub
End Class
