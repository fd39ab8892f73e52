Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' Runs each test body on one UI thread, as the program runs: its default forms and timers belong
''' to that thread. Modal dialogs are answered by timers that tick inside their message loops.
''' </summary>
Public Module Ui
    Private ReadOnly Steps As New BlockingCollection(Of Action)
    Private Failure As Exception

    Sub New()
        Dim uiThread As New Thread(Sub()
                                       Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                                       AddHandler Application.ThreadException, Sub(s, e) Failure = If(Failure, e.Exception)
                                       For Each [step] As Action In Steps.GetConsumingEnumerable()
                                           [step]()
                                       Next
                                   End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
    End Sub

    Public Sub Run(ByVal body As Action)
        Dim done As New ManualResetEventSlim
        Steps.Add(Sub()
                      Try
                          body()
                      Catch ex As Exception
                          Failure = If(Failure, ex)
                      Finally
                          done.Set()
                      End Try
                  End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("the UI step did not finish")
        Dim ex2 As Exception = Failure
        Failure = Nothing
        If ex2 IsNot Nothing Then Throw New Exception(ex2.ToString(), ex2)
    End Sub

    ''' <summary>
    ''' Processes messages until the condition holds or the time is up; returns the condition.
    ''' </summary>
    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Once a visible form matching the test is open, runs act on it. A failure inside closes the
    ''' form, so the modal loop that shows it ends and the failure is reported.
    ''' </summary>
    Public Sub WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso match(x))
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   Try
                                       act(f)
                                   Catch ex As Exception
                                       Failure = If(Failure, ex)
                                       f.Close()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Public Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Answers the next message box with result and returns the list its caption is added to.
    ''' </summary>
    Public Function Answer(ByVal result As DialogResult) As List(Of String)
        Dim captions As New List(Of String)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f)
                                                                      captions.Add(f.Text)
                                                                      f.DialogResult = result
                                                                  End Sub)
        Return captions
    End Function

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Clicks a control as the mouse would: its Click and MouseClick events.
    ''' </summary>
    Public Sub Click(ByVal target As Control)
        CallPrivate(target, "OnClick", EventArgs.Empty)
        CallPrivate(target, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>
    ''' The first value of a query (values bound as @p0, @p1...) on the program's database, read
    ''' straight from its SQLite file.
    ''' </summary>
    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cnn As New SqliteConnection("Data Source=" & Path.Combine(Environment.GetEnvironmentVariable("JALNONIA_DATA"), "jalnonia.db"))
            cnn.Open()
            Using cmd As New SqliteCommand(sql, cnn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
