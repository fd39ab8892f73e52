''' <summary>
''' Exercises the prescription dialog chufangmiaoba, opened from the main window's chufang tool
''' labels, and the print preview Dayin. The dialog keeps one ArrayList of slot controls per column
''' (List_yao for herbs, List_ji for doses, List_jianfa for methods), and Slots reads these by field
''' name. Stored prescriptions come back from cfsj_list as text in which "$" separates the date, the
''' herb and dose sections and the later ones, and "^" separates the slots within a section.
''' AddPrescription is shared with PrescriptionSettingsTests, and each test starts from a patient of
''' its own because the Session fixture keeps one window and catalog for the whole class.
''' </summary>
Public Class PrescriptionTests
    Implements IClassFixture(Of Session)
    Private ReadOnly s As Session

    Public Sub New(ByVal session As Session)
        s = session
    End Sub

    Friend Shared Function Slots(ByVal f As chufangmiaoba, ByVal list As String) As List(Of Control)
        Return CType(Field(f, list), ArrayList).Cast(Of Control)().ToList()
    End Function

    Private Function Prescriptions() As String()
        Return s.Main.cfsj_list.Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>
    ''' A stored prescription for a new patient: 麻黄 with its catalogue defaults, then 桂枝.
    ''' </summary>
    Friend Shared Sub AddPrescription(ByVal s As Session, ByVal caseNumber As String)
        ' The patient is named 孙 plus the case number; the dialog handler is registered before the
        ' add label is clicked, because that click opens the dialog.
        s.NewPatient(caseNumber, "孙" & caseNumber)
        WhenShown(Of chufangmiaoba)(Sub(f)
                                        Slots(f, "List_yao")(0).Text = "麻黄"
                                        Slots(f, "List_yao")(1).Text = "桂枝"
                                        f.OK_Button.PerformClick()
                                    End Sub)
        s.Tool("chufang", "添 加")
    End Sub

    <Fact>
    Public Sub HerbsTakeCatalogueDefaultsRepeatsAreFlaggedAndFormulasPopUp()
        Run(Sub()
                s.NewPatient("P1", "孙一")
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                Dim yao As List(Of Control) = Slots(f, "List_yao")
                                                yao(0).Text = "麻黄"
                                                ' Entering a herb fills its dose and method from the
                                                ' catalogue, which gives 6 and 先煎 for 麻黄.
                                                Assert.Equal("6", Slots(f, "List_ji")(0).Text)
                                                Assert.Equal("先煎", Slots(f, "List_jianfa")(0).Text)
                                                Assert.True(CType(Field(f, "dzfpanel"), Panel).Visible)
                                                ' The formula panel opens with the formulas it lists
                                                ' for 麻黄; the first formula's herbs fill dzfblist,
                                                ' and 麻黄, already prescribed, is marked orange.
                                                Assert.Equal({"麻黄汤", "三拗汤"}, CType(Field(f, "zufangcmb"), ComboBox).Items.Cast(Of String)())
                                                Dim formula As List(Of Control) = Slots(f, "dzfblist")
                                                Assert.Equal({"麻黄", "桂枝", "杏仁", "甘草"}, formula.Take(4).Select(Function(c) c.Text))
                                                Assert.Equal(Color.Orange, formula(0).BackColor)
                                                ' Repeating a herb in slot 1 shows the warning in
                                                ' Labelcf and marks the earlier slot sky blue.
                                                yao(1).Text = "麻黄"
                                                Assert.Equal("麻黄已经存在!", CType(Field(f, "Labelcf"), Label).Text)
                                                Assert.Equal(Color.SkyBlue, yao(0).BackColor)
                                                ' A herb missing from the catalogue clears the
                                                ' warning and leaves its dose empty.
                                                yao(1).Text = "不在药库"
                                                Assert.Equal("", CType(Field(f, "Labelcf"), Label).Text)
                                                Assert.Equal("", Slots(f, "List_ji")(1).Text)
                                                ' Sends Right on dose slot 29 through the private
                                                ' key handler; the test only needs this not to
                                                ' throw.
                                                CallPrivate(f, "Txt_jiKeyDown", Slots(f, "List_ji")(29), New KeyEventArgs(Keys.Right))
                                                f.Cancel_Button.PerformClick()
                                            End Sub)
                ' Cancel stores nothing, so the list stays empty.
                s.Tool("chufang", "添 加")
                Assert.Empty(Prescriptions())
            End Sub)
    End Sub

    <Fact>
    Public Sub PrescriptionsAreAddedEditedAndDeleted()
        Run(Sub()
                AddPrescription(s, "P2")
                ' The row starts with today's date in yyyy年MM月dd日 form, followed by the herb
                ' section, which opens with a "^"; both herbs took the catalogue dose 6.
                Assert.StartsWith(Now.ToString("yyyy年MM月dd日") & "$^麻黄^桂枝^", Prescriptions().Single())
                Assert.Contains("$^6^6^", Prescriptions().Single())
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                Assert.Equal("桂枝", Slots(f, "List_yao")(1).Text)
                                                Slots(f, "List_ji")(1).Text = "9"
                                                f.OK_Button.PerformClick()
                                            End Sub)
                s.Tool("chufang", "修 改")
                ' Dose slot 1, changed to 9, is saved in place as "$^6^9^".
                Assert.Contains("$^6^9^", Prescriptions().Single())
                Answer(DialogResult.OK)
                s.Tool("chufang", "删 除")
                Assert.Empty(Prescriptions())
            End Sub)
    End Sub

    <Fact>
    Public Sub EditingTheOlderOfTwoPrescriptionsShowsAndKeepsItsOwnHerbs()
        Run(Sub()
                AddPrescription(s, "P4")
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                ' ClearButton empties the copy of the last
                                                ' prescription, so the newer prescription holds only
                                                ' 甘草.
                                                f.ClearButton.PerformClick()
                                                Slots(f, "List_yao")(0).Text = "甘草"
                                                f.OK_Button.PerformClick()
                                            End Sub)
                s.Tool("chufang", "添 加")
                Dim older As String = Prescriptions()(0)
                ' A mouse move at (5,5) over the chufang panel selects the first shown
                ' prescription; the dialog contents below confirm it is the older 麻黄 and 桂枝 one.
                CallPrivate(Field(s.Main, "chufang"), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                Assert.Equal({"麻黄", "桂枝"}, Slots(f, "List_yao").Take(2).Select(Function(c) c.Text))
                                                f.OK_Button.PerformClick()
                                            End Sub)
                s.Tool("chufang", "修 改")
                ' Saving the edit keeps the older row unchanged at index 0, so the newer
                ' prescription's herbs did not overwrite it.
                Assert.Equal(older, Prescriptions()(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub ANewPrescriptionCopiesTheLastOneAndEmptiesSlotBySlot()
        Run(Sub()
                AddPrescription(s, "P3")
                WhenShown(Of chufangmiaoba)(Sub(f)
                                                Dim yao As List(Of Control) = Slots(f, "List_yao")
                                                ' A new prescription starts as a copy of the last
                                                ' stored one.
                                                Assert.Equal({"麻黄", "桂枝"}, yao.Take(2).Select(Function(c) c.Text))
                                                yao(1).Focus()
                                                ' Btndel empties the focused slot, clearing herb 1
                                                ' and its dose, while slot 0 keeps 麻黄.
                                                f.Btndel.PerformClick()
                                                Assert.Equal({"麻黄", ""}, yao.Take(2).Select(Function(c) c.Text))
                                                Assert.Equal("", Slots(f, "List_ji")(1).Text)
                                                f.ClearButton.PerformClick()
                                                Assert.All(yao, Sub(c) Assert.Equal("", c.Text))
                                                f.Cancel_Button.PerformClick()
                                            End Sub)
                s.Tool("chufang", "添 加")
                ' Cancelling after these edits leaves only the first prescription.
                Assert.Single(Prescriptions())
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintShowsThePreviewAndPrintsToTheDefaultPrinter()
        Run(Sub()
                AddPrescription(s, "P5")
                s.Tool("chufang", "打 印")
                Dim preview As Dayin = Application.OpenForms.OfType(Of Dayin)().Single()
                ' The preview shows the stored row's text unchanged.
                Assert.Equal(Prescriptions().Single(), preview.PrescriptionText)
                Using bmp As New Bitmap(preview.PrescriptionCanvas.Width, preview.PrescriptionCanvas.Height)
                    preview.PrescriptionCanvas.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                End Using
                ' Any message box raised while printing would add its caption here, so the list
                ' must stay empty.
                Dim problems As List(Of String) = Answer(DialogResult.OK)
                preview.Btnprint.PerformClick()
                Application.DoEvents()
                Assert.Empty(problems)
                ' A full prescription (30 herbs, 8 rows) lengthens the canvas of a short preview, and
                ' prints within the page from a wide one.
                Dim herbs As String = String.Join("^", Enumerable.Range(1, 30).Select(Function(i) "药" & i))
                ' Sets thirty herbs, 药1 to 药30, each with dose 6 and an empty method, in the same
                ' "$"-sectioned layout as a stored row.
                preview.PrescriptionText = "2026年12月15日$" & herbs & "$" & String.Join("^", Enumerable.Repeat("6", 30)) & "$" & String.Join("^", Enumerable.Repeat("", 30)) & "$温服$5$1日/剂"
                preview.Panel1.Height = 400
                preview.PrescriptionCanvas.Size = New Size(1800, 360)
                Using bmp As New Bitmap(1800, 600)
                    preview.PrescriptionCanvas.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                End Using
                Assert.Equal(400, preview.Panel1.Height)
                ' Drawing grows only the canvas, from 360 to 470, while Panel1 keeps its height of
                ' 400.
                Assert.Equal(470, preview.PrescriptionCanvas.Height)
                Using page As New Bitmap(1800, 600), g As Graphics = Graphics.FromImage(page)
                    g.Clear(Color.White)
                    CallPrivate(preview, "PrintPrescriptionPage", Nothing, New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 1800, 600), New Rectangle(0, 0, 1800, 600), New Printing.PageSettings()))
                    ' Range(805, 995) covers x from 805 to 1799, which is the page's last column;
                    ' on row 455 every one of these pixels stays white, so nothing is printed
                    ' there past x 804.
                    Assert.All(Enumerable.Range(805, 995), Sub(x) Assert.Equal(Color.White.ToArgb(), page.GetPixel(x, 455).ToArgb()))
                End Using
                preview.Close()
            End Sub)
    End Sub
End Class
