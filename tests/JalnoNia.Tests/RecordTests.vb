Imports System.IO

Public Class RecordTests
    Implements IClassFixture(Of Session)
    Private ReadOnly s As Session

    Public Sub New(ByVal session As Session)
        s = session
    End Sub

    ''' <summary>
    ''' Reads the main window's private bqjlsj_list through reflection; each item is one record as a
    ''' caret-joined row with the patient id first, as the last assert shows.
    ''' </summary>
    Private Function Records() As String()
        Return CType(Field(s.Main, "bqjlsj_list"), ListBox).Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub ConditionRecordsAreAddedEditedAndDeleted()
        Run(Sub()
                s.NewPatient("R1", "钱一")
                WhenShown(Of MedicalRecordForm)(Sub(f)
                                                    f.Txt1.Text = "发热两天"
                                                    f.Txt5.Text = "舌红"
                                                    f.OK_Button.PerformClick()
                                                End Sub)
                ' The dialog handler is armed before the click, because the dialog opens modally
                ' and blocks until the timer handler presses OK.
                s.Tool("ConditionRecordBox", "添 加")
                ' Contains rather than Equal because the row also carries the id and date; Txt1
                ' fills the third field and Txt5 the seventh.
                Assert.Contains("^发热两天^^^^舌红^", Records().Single())
                WhenShown(Of MedicalRecordForm)(Sub(f)
                                                    Assert.Equal("发热两天", f.Txt1.Text)
                                                    f.Txt1.Text = "发热三天"
                                                    f.OK_Button.PerformClick()
                                                End Sub)
                s.Tool("ConditionRecordBox", "修 改")
                Assert.Contains("^发热三天^^^^舌红^", Records().Single())
                ' Arms an OK reply for the message box the delete shows, since that box is modal
                ' and would block the click.
                Answer(DialogResult.OK)
                s.Tool("ConditionRecordBox", "删 除")
                Assert.Empty(Records())
                ' A row that fails to read partway (a number where text is read) leaves nothing in the
                ' next row's item.
                Dim id As String = s.Main.CurrentIndex.ToString()
                Scalar("drop table 病情记录")
                ' Same column order as the listed row, but 既往病史 is declared integer so the first
                ' row below stores a number there.
                Scalar("create table 病情记录 (病历编号, 记录日期, 主诉, 本次病情, 现病史, 既往病史 integer, 症状体征, 辅助检查, 图片, 病情编号)")
                Scalar("insert into 病情记录 values(@p0,'d1','a','b','c',5,'e','f','','98')", id)
                Scalar("insert into 病情记录 values(@p0,'d2','g','','','','','','','99')", id)
                ' Collects the caption of the one box the failed row raises; the timer answers
                ' only a single box.
                Dim reported As List(Of String) = Answer(DialogResult.OK)
                ' chabqjl is invoked directly with the patient id, so the list is rebuilt from
                ' just the two rows inserted above.
                CallPrivate(s.Main, "chabqjl", id)
                Assert.Single(reported)
                Assert.Equal({id & "^d2^g^^^^^^"}, Records())
            End Sub)
    End Sub

    <Fact>
    Public Sub APictureAddedToARecordIsDrawnBackByTheRecordPanel()
        Run(Sub()
                s.NewPatient("R2", "钱二")
                WhenShown(Of MedicalRecordForm)(Sub(f) f.OK_Button.PerformClick())
                s.Tool("ConditionRecordBox", "添 加")
                Dim picture As String = Path.Combine(Environment.GetEnvironmentVariable("JALNONIA_DATA"), "tongue.png")
                Using bmp As New Bitmap(40, 30)
                    bmp.Save(picture, Imaging.ImageFormat.Png)
                End Using
                WhenShown(Of Tupian)(Sub(f)
                                         ' The String array is wrapped in an Object array so
                                         ' ParamArray passes it whole as tianjia's single
                                         ' argument.
                                         CallPrivate(f, "tianjia", New Object() {New String() {picture}})
                                         f.OK_Button.PerformClick()
                                     End Sub)
                s.Tool("ConditionRecordBox", "图 片")
                ' The ninth caret field holds the record's picture list as ",id"; trimming the
                ' comma leaves the id used below.
                Dim id As String = Records().Single().Split("^"c)(8).TrimStart(","c)
                Assert.Equal("打印", Scalar("select 图片类型 from 图片 where 图片编号=@p0", id))
                ' Cleared first so the size check proves qutupianbq loaded the stored 40 by 30
                ' image.
                s.Main.CurrentImage = Nothing
                s.Main.qutupianbq(id)
                Assert.Equal(New Size(40, 30), s.Main.CurrentImage.Size)
                s.Main.Refresh()
                Assert.Equal({"," & id}, CType(Field(s.Main, "ImageListBox"), ListBox).Items.Cast(Of String)())
                WhenShown(Of Tupian)(Sub(f)
                                         Assert.NotNull(f.PicturePanel.Controls.OfType(Of PictureBox)().Single().Image)
                                         f.Cancel_Button.PerformClick()
                                     End Sub)
                s.Tool("ConditionRecordBox", "图 片")
                ' Cancel leaves the picture field as it was saved.
                Assert.EndsWith("^," & id, Records().Single())
            End Sub)
    End Sub
End Class
