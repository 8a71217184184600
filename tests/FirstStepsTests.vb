''' <summary>
''' Tests the first-start assistant frm_FirstSteps, which each test reaches after Program.Reset.
''' Every test hands Program.Run a chain of steps, each of which gets the form showing at that
''' moment. A press that opens a modal box is queued with Program.Later so the following step, often
''' a Program.Reply, can answer it. The tests check that folder, list and item are stored with their
''' priorities and dates and that an empty name is refused. They also check that cancelling asks
''' first and then either deletes dbCheckIt.sdf or fills in the demo list and item, and that the
''' panels follow three window sizes.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class FirstStepsTests
    <SetUp> Public Sub Fresh()
        Program.Reset()
    End Sub

    Private Shared ReadOnly Property Database As String
        Get
            ' The tests check only whether this file exists, to see whether cancelling deleted it.
            Return Path.Combine(Program.Folder, "dbCheckIt.sdf")
        End Get
    End Property

    <Test> Public Sub AssistantSavesFolderListAndTaskWithPriorityAndDatesAndRefusesAnEmptyName()
        Program.Run(
            Sub(f)
                Dim a = CType(f, frm_FirstSteps)
                ListTests.AssertTexts(a)
                ' Button 1 moves on; the first page edits a folder whose name is prefilled with
                ' the db_DemoCat text.
                Program.Press(a.tbarMain, 1)
                Assert.That(a.lblHeader_Edit.Text, [Is].EqualTo(Program.Text("lbl_Header_EditCat")))
                Assert.That(a.detViewInsEdit.Items(0).Value, [Is].EqualTo(Program.Text("db_DemoCat")))
                ' An empty name, saved through a queued press so the following Program.Reply can
                ' answer msgErr_NoName. The next step then expects the folder page to be still
                ' open.
                a.detViewInsEdit.Items(0).Value = ""
                Program.Later(a, Sub() Program.Press(a.tbarMain, 1))
            End Sub,
            Program.Reply("msgErr_NoName", "OK"),
            Sub(f)
                Dim a = CType(f, frm_FirstSteps)
                Assert.That(a.lblHeader_Edit.Text, [Is].EqualTo(Program.Text("lbl_Header_EditCat")))
                a.detViewInsEdit.Items(0).Value = "Work"
                ' High priority for the folder is expected to store fldPriority 2. The list with
                ' low priority stores 0, and the item, left untouched, stores 1.
                a.cmdPriorHigh.PerformClick()
                Program.Press(a.tbarMain, 1)
                ' After the folder is saved, detail 2 of the list page shows the folder it will
                ' belong to.
                Assert.That(a.detViewInsEditDetails.Items(2).Value, [Is].EqualTo("Work"))
                a.detViewInsEdit.Items(0).Value = "Groceries"
                a.detViewInsEditDetails.Items(0).Value = New Date(2026, 12, 20)
                ' The later assertions expect the list's fldInsert and fldEnds both to equal this
                ' Items(1) value, not the value set in Items(0).
                a.detViewInsEditDetails.Items(1).Value = New Date(2026, 12, 18)
                a.cmdPriorLow.PerformClick()
                ListTests.AssertTexts(a)
                Program.Press(a.tbarMain, 1)
                Assert.That(a.lblHeader_Edit.Text, [Is].EqualTo(Program.Text("lbl_Header_EditItem")))
                a.detViewInsEdit.Items(0).Value = "Milk"
                a.detViewInsEditDetails.Items(1).Value = New Date(2026, 12, 22)
                ' done, then open again: the finish date goes, the dates stay
                CType(a.detViewInsEditDetails.Items(2), Resco.Controls.ItemComboBox).SelectedIndex = 1
                CType(a.detViewInsEditDetails.Items(2), Resco.Controls.ItemComboBox).SelectedIndex = 0
                ListTests.AssertTexts(a)
                ' Finishing the item page ends the assistant; the next step expects frm_Settings.
                Program.Press(a.tbarMain, 1)
            End Sub,
            Sub(settings)
                Assert.That(settings, [Is].InstanceOf(Of frm_Settings))
                ' Button 0 of the settings form leads on to the main window.
                Program.Press(CType(settings, frm_Settings).tbarMain, 0)
            End Sub,
            Sub(main)
                Assert.That(modMain.frmMain.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_Cat") & "Work"))
                ' The folder from the assistant is stored as the default.
                Assert.That(Program.Count("tblCategory WHERE fldCatName = 'Work' AND fldDefault = 1 AND fldPriority = 2"), [Is].EqualTo(1))
                Assert.That(Program.Scalar("SELECT fldPriority FROM tblLists WHERE fldListName = 'Groceries' AND fldCat = 'Work'"), [Is].EqualTo(0))
                Assert.That(Program.Scalar("SELECT fldInsert FROM tblLists"), [Is].EqualTo(New Date(2026, 12, 18)))
                Assert.That(Program.Scalar("SELECT fldEnds FROM tblLists"), [Is].EqualTo(New Date(2026, 12, 18)))
                Assert.That(Program.Scalar("SELECT fldPriority FROM tblListContent WHERE fldItem = 'Milk' AND fldListName = 'Groceries' AND fldCat = 'Work'"), [Is].EqualTo(1))
                Assert.That(Program.Scalar("SELECT fldInsert FROM tblListContent"), [Is].EqualTo(New Date(2026, 12, 22)))
            End Sub)
    End Sub

    <Test> Public Sub CancelAsksAndYesDeletesTheDatabaseAndQuits()
        Program.Run(
            Sub(f) Program.Later(f, Sub() Program.Press(CType(f, frm_FirstSteps).tbarMain, 0)),
            Program.Reply("msgQ_AbortAssist", "Cancel"),
            Sub(f)
                Assert.That(File.Exists(Database))
                Program.Later(f, Sub() Program.Press(CType(f, frm_FirstSteps).tbarMain, 0))
            End Sub,
            Program.Reply("msgQ_AbortAssist", "Yes"))
        ' Checked after Program.Run returns, because answering Yes ends the app.
        Assert.That(File.Exists(Database), [Is].False)
    End Sub

    <Test> Public Sub CancelWithNoAfterTheFolderFillsInTheDemoListAndTaskThere()
        Program.Run(
            Sub(f)
                Dim a = CType(f, frm_FirstSteps)
                Program.Press(a.tbarMain, 1)
                a.detViewInsEdit.Items(0).Value = "Work"
                ' The folder Work is saved before cancelling, so the demo list and demo item are
                ' expected to be filled into Work instead of into a new folder.
                Program.Press(a.tbarMain, 1)
                Program.Later(a, Sub() Program.Press(a.tbarMain, 0))
            End Sub,
            Program.Reply("msgQ_AbortAssist", "No"),
            Sub(settings) Program.Press(CType(settings, frm_Settings).tbarMain, 0),
            Sub(main)
                ' Only the folder from the assistant exists; no demo folder is added.
                Assert.That(Program.Count("tblCategory"), [Is].EqualTo(1))
                Assert.That(Program.Scalar("SELECT fldCat FROM tblLists WHERE fldListName = @p0", Program.Text("db_DemoList")), [Is].EqualTo("Work"))
                Assert.That(Program.Scalar("SELECT fldListName FROM tblListContent WHERE fldItem = @p0 AND fldCat = 'Work'", Program.Text("db_DemoItem")), [Is].EqualTo(Program.Text("db_DemoList")))
            End Sub)
    End Sub

    <Test> Public Sub AssistantPicksPortraitSquareOrLandscapeLayout()
        Program.Run(
            Sub(f)
                Dim a = CType(f, frm_FirstSteps)
                ' The toolbar must sit below pnlControl.
                Assert.That(a.tbarMain.Top, [Is].GreaterThanOrEqualTo(a.pnlControl.Bottom), "toolbar below the panels")
                Dim layouts As New List(Of String)
                ' Portrait, a shorter window of the same width, and landscape. Each entry records
                ' the width and height of pnlControl, the top of pnlDescr and the width of
                ' pnlInsEditOut.
                For Each s As Size In {New Size(240, 320), New Size(240, 210), New Size(320, 240)}
                    a.Size = s
                    layouts.Add(String.Format("{0}x{1} {2} {3}", a.pnlControl.Width, a.pnlControl.Height, a.pnlDescr.Top, a.pnlInsEditOut.Width))
                Next
                Assert.That(layouts, [Is].EqualTo({"240x208 88 240", "227x208 88 240", "320x188 72 320"}))
                ' Cancels the assistant and confirms with Yes in the following step.
                Program.Later(a, Sub() Program.Press(a.tbarMain, 0))
            End Sub,
            Sub(box) Program.Answer(box, "Yes"))
    End Sub
End Class
