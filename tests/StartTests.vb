Imports System.Data.SqlServerCe

''' <summary>
''' Checks a program start on an empty folder, since Fresh removes the database and the task store
''' before each test. One test builds the database as a first start does, writes settings and
''' folders by SQL, and then starts the program as a later start. The other runs a whole first
''' start, from the assistant through a message box and the settings dialog, to the main window with
''' its demo data.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class StartTests
    <SetUp> Public Sub Fresh()
        Program.Reset()
    End Sub

    <Test> Public Sub FirstStartCreatesTheDatabaseAndALaterStartReadsTheSettingsBack()
        ' On a missing file the constructor creates the database and sets swFirstRun, which the
        ' next asserts check.
        Dim db As New int_pW_DatabaseHandling()
        Assert.That(File.Exists(Path.Combine(Program.Folder, "dbCheckIt.sdf")))
        Assert.That(modMain.swFirstRun)
        modMain.intConDatabase = db.conDatabase
        For Each table As String In {"tblListContent", "tblLists", "tblCategory", "tblExchange"}
            Assert.That(Program.Count(table), [Is].EqualTo(0))
        Next
        Assert.That(Program.Scalar("SELECT fldAdd1 FROM tblConfigs WHERE fldID = 0"), [Is].EqualTo("1"))
        Program.Execute("INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Work', 1)")
        Program.Execute("INSERT INTO tblCategory (fldCatName) VALUES ('Home')")
        ' fldAdd2 '-1' comes back as wkFontSize -1, '10' in fldAdd3 as export excluded, and
        ' fldLastCatID Home is shown instead of the default folder Work.
        Program.Execute("UPDATE tblConfigs SET fldAutoTask = 1, fldDelItemByTask = 0, fldAdd1 = '0', fldAdd2 = '-1', fldAdd3 = '10', fldLastCatID = 'Home'")
        ' Closed, and swFirstRun cleared as Seed does, so that Run makes a later start.
        db.conDatabase.Close()
        modMain.swFirstRun = False

        Dim header As String = Nothing
        Program.Run(Sub(main) header = modMain.frmMain.lblHeader.Text)
        Assert.That(modMain.setAutoTask And Not modMain.setDelItemByTask And Not modMain.swShowDetails)
        Assert.That(modMain.wkFontSize, [Is].EqualTo(-1))
        Assert.That(modMain.excludeCompleteTaskExport And Not modMain.excludeCompleteTaskOV)
        Assert.That(header, Does.EndWith("Home"))
    End Sub

    <Test> Public Sub FirstStartRunsTheAssistantThenTheSettingsThenShowsTheListsOfItsFolder()
        Program.Run(
            Sub(f)
                Assert.That(f, [Is].InstanceOf(Of frm_FirstSteps))
                ' The counts are not compared; a missing table makes the query throw, and that
                ' fails the step.
                For Each table As String In {"tblListContent", "tblLists", "tblCategory", "tblExchange", "tblConfigs"}
                    Program.Count(table)
                Next
                ' Later, because the toolbar button opens a message box, which needs the next step
                ' to run on it.
                Program.Later(f, Sub() Program.Press(CType(f, frm_FirstSteps).tbarMain, 0))
            End Sub,
            Sub(box) Program.Answer(box, "No"),
            Sub(settings)
                Assert.That(settings, [Is].InstanceOf(Of frm_Settings))
                Program.Press(CType(settings, frm_Settings).tbarMain, 1)
            End Sub,
            Sub(main)
                Assert.That(modMain.frmMain.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_Cat") & Program.Text("db_DemoCat")))
                Assert.That(modMain.frmMain.ladvList.DataRows(0)(1), [Is].EqualTo(Program.Text("db_DemoList")))
                Assert.That(Program.Scalar("SELECT fldItem FROM tblListContent"), [Is].EqualTo(Program.Text("db_DemoItem")))
            End Sub)
    End Sub
End Class
