Imports System.IO

Public Class LoginTests
    Public Sub New()
        ' Each test gets a fresh data folder, so each one starts with a newly created catalog.
        Environment.SetEnvironmentVariable("JALNONIA_DATA", Path.Combine(Path.GetTempPath(), "jalnonia-tests", Guid.NewGuid().ToString("N")))
    End Sub

    <Fact>
    Public Sub SplashFadesOutIntoLogin()
        Run(Sub()
                ' Login windows already open before the splash are excluded, so only a login
                ' window that the splash itself opens can satisfy the wait.
                Dim before As List(Of Frmlogin) = Application.OpenForms.OfType(Of Frmlogin)().ToList()
                Dim splash As New Frmhuanyin
                splash.Show()
                Assert.True(PumpUntil(Function() Application.OpenForms.OfType(Of Frmlogin)().Any(Function(f) f.Visible AndAlso Not before.Contains(f))))
                Assert.False(splash.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheRightPasswordOpensTheMainWindow()
        Run(Sub()
                ' Each Answer list is taken before its LogIn call and then holds that attempt's
                ' message captions: one for the empty password, and another for the wrong one.
                Dim empty As List(Of String) = Answer(DialogResult.OK)
                Assert.Null(Session.LogIn(""))
                Assert.Equal({"错误提示信息"}, empty)
                Dim wrong As List(Of String) = Answer(DialogResult.OK)
                Assert.Null(Session.LogIn("654321"))
                Assert.Equal({"提示信息"}, wrong)
                Dim main As Frmzhumianban = Session.LogIn("123456")
                Assert.True(main.Visible)
                Assert.Equal("admin", username)
            End Sub)
    End Sub
End Class
