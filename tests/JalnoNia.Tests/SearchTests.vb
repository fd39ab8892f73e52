''' <summary>
''' Tests the advanced search and statistics windows against patients made through the shared
''' Session's main window, each body run on the UI thread by Run. The first test adds a bare row
''' straight to 基本信息 and three patients, searches by name and then with cleared criteria, and checks
''' that selecting a result makes that patient current. The second adds a prescription and checks
''' the chart window's patient count and its gaodu array.
''' </summary>
Public Class SearchTests
    Implements IClassFixture(Of Session)
    Private ReadOnly s As Session

    Public Sub New(ByVal session As Session)
        s = session
    End Sub

    <Fact>
    Public Sub AdvancedSearchListsTheMatchesAndLoadsThePickedPatient()
        Run(Sub()
                ' Inserted without a name, so the name search skips it and only the cleared search
                ' lists it.
                Scalar("insert into 基本信息 (系统编号, 病历号) values ('90', 'S0')")
                s.NewPatient("S1", "周一")
                s.NewPatient("S2", "周二")
                Dim picked As Integer = s.Main.CurrentIndex
                s.NewPatient("S3", "吴三")
                Dim search As New Frmadvancesearch
                search.Show()
                search.Txtxingming.Text = "周二"
                Assert.True(search.C3.Checked)
                search.Btnchaxun.PerformClick()
                Assert.Equal({"周二 S2 女 0"}, search.ListBox1.Items.Cast(Of String)())
                search.ListBox1.SelectedIndex = 0
                Assert.Equal(picked, s.Main.CurrentIndex)
                Assert.Contains("^S2^周二^", s.Main.BasicInfoData)
                search.Btnclean.PerformClick()
                Assert.False(search.C1.Checked)
                search.Btnchaxun.PerformClick()
                ' With the criteria cleared, every row of 基本信息 is listed, the bare row included.
                Assert.Equal(CInt(Scalar("select count(*) from 基本信息")), search.ListBox1.Items.Count)
                search.ListBox1.SelectedIndex = search.ListBox1.Items.IndexOf("周二 S2 女 0")
                Assert.Equal(picked, s.Main.CurrentIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsCountTodaysPrescriptionsAndTheExpectedReturnVisits()
        Run(Sub()
                PrescriptionTests.AddPrescription(s, "S9")
                Dim chart As New Frmbingli
                chart.Show()
                ' Counted at assert time because other tests of this class add patients to the
                ' same database.
                Assert.Equal("病历数：当前共有 " & Scalar("select count(*) from 基本信息").ToString() & " 个病历", chart.Label1.Text)
                Dim bars() As Integer = Field(chart, "gaodu")
                Assert.Equal(1, bars(7))
                Assert.Equal(0, bars(8))
                Assert.Equal(1, bars(15))
            End Sub)
    End Sub
End Class
