Imports System.IO

''' <summary>
''' What the tests of one class share: a fresh data folder and the main window that logging in as
''' the seeded user opens.
''' </summary>
Public Class Session
    Public Main As Frmzhumianban

    Public Sub New()
        Environment.SetEnvironmentVariable("JALNONIA_DATA", Path.Combine(Path.GetTempPath(), "jalnonia-tests", Guid.NewGuid().ToString("N")))
        Run(Sub() Main = LogIn("123456"))
    End Sub

    ''' <summary>
    ''' Opens the login window, types the password under the default user name and clicks 确定.
    ''' </summary>
    Public Shared Function LogIn(ByVal password As String) As Frmzhumianban
        Dim denglu As New Frmlogin
        denglu.Show()
        CType(Field(denglu, "txtmima"), TextBox).Text = password
        Click(Field(denglu, "pbqd"))
        Return Application.OpenForms.OfType(Of Frmzhumianban)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' Creates a patient through the 新建 button and BasicInfoForm; it becomes the current one.
    ''' </summary>
    Public Sub NewPatient(ByVal caseNumber As String, ByVal name As String)
        WhenShown(Of BasicInfoForm)(Sub(f)
                                        Dim boxes As ArrayList = Field(f, "jbxxtxtb_list")
                                        boxes(0).Text = caseNumber
                                        boxes(1).Text = name
                                        f.OK_Button.PerformClick()
                                    End Sub)
        Click(Main.BasicInfoBox.Controls(0))
    End Sub

    ''' <summary>
    ''' Clicks the tool label with this caption on one of the main window's panels.
    ''' </summary>
    Public Sub Tool(ByVal panel As String, ByVal caption As String)
        Dim box As Control = Field(Main, panel)
        Click(box.Controls.Cast(Of Control)().First(Function(c) c.Text = caption))
    End Sub
End Class
