Imports System.IO

Public Class LicenceTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so each test gets its own empty data folder,
        ' and the first SqlConnection it opens creates a fresh catalog file there from
        ' jalnonia.sql.
        Environment.SetEnvironmentVariable("JALNONIA_DATA", Path.Combine(Path.GetTempPath(), "jalnonia-tests", Guid.NewGuid().ToString("N")))
    End Sub

    ''' <summary>
    ''' Only a key equal to the one the check expects is accepted; no such key is made here.
    ''' </summary>
    <Fact>
    Public Sub WithElevenPatientsTheMainWindowAsksForAKeyAndRefusesWrongOnes()
        Run(Sub()
                Dim first As New Frmlogin
                first.Show()
                first.Hide()
                ' Eleven rows go straight into 基本信息: the counter is the system number, "L" plus
                ' the counter is the case number, and "患者" plus the counter is the name; the
                ' fourteen values follow the table's column order.
                For i As Integer = 1 To 11
                    Scalar("insert into 基本信息 values(@p0,'',@p1,@p2,'女','30','','','','','','','','')", i.ToString(), "L" & i, "患者" & i)
                Next
                Dim refused As New List(Of String)
                Dim bought As Boolean = False
                ' This handler is registered before LogIn because the main window shows the
                ' registration form while logging in, and the handler does its work when the form
                ' appears.
                WhenShown(Of RegistrationForm)(Sub(f)
                                                   Assert.True(f.CodeTextBox.ReadOnly)
                                                   Assert.Contains(FrequencyText, f.CodeTextBox.Text)
                                                   ' The empty key and the wrong key must each raise
                                                   ' one message captioned 提示信息 and leave the
                                                   ' registration form open.
                                                   For Each key As String In {"", "0000-1111"}
                                                       f.KeyTextBox.Text = key
                                                       Dim captions As List(Of String) = Answer(DialogResult.OK)
                                                       f.OK_Button.PerformClick()
                                                       refused.AddRange(captions)
                                                       Assert.True(f.Visible)
                                                   Next
                                                   WhenShown(Of goumai)(Sub(g)
                                                                            bought = True
                                                                            g.Cancel_Button.PerformClick()
                                                                        End Sub)
                                                   f.BuyButton.PerformClick()
                                                   f.Cancel_Button.PerformClick()
                                               End Sub)
                ' The registration form was cancelled, yet the main window must still come up
                ' visible.
                Dim main As Frmzhumianban = Session.LogIn("123456")
                Assert.Equal({"提示信息", "提示信息"}, refused)
                Assert.True(bought)
                Assert.True(main.Visible)
                ' A refused key must leave no zs.sys file in the startup folder.
                Assert.False(File.Exists(Path.Combine(Application.StartupPath, "zs.sys")))
            End Sub)
    End Sub
End Class
