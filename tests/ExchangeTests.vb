Imports System.Data.SqlServerCe
Imports System.Data.SqlTypes
Imports InTheHand.WindowsMobile.PocketOutlook

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ExchangeTests
    ''' <summary>
    ''' Path of the lock file that the tests create and delete to act out a desktop sync. While it
    ''' exists the tests expect frmMain to be disabled, and once it is removed they expect
    ''' tblExchange to be imported.
    ''' </summary>
    Private Shared ReadOnly Lock As String = Path.Combine(Program.Folder, "x.lock")
    ''' <summary>
    ''' The smallest date an SQL Server date column accepts. The tests expect date columns that the
    ''' import leaves empty to hold this value rather than NULL.
    ''' </summary>
    Private Shared ReadOnly NoDate As Date = SqlDateTime.MinValue.Value

    ''' <summary>A kept database with the default folder Home and its list Groceries.</summary>
    <SetUp> Public Sub Prepare()
        ' modMain is shared by every test in the process, so this field is set back to 0 before
        ' each test.
        modMain.wkOldFontSize = 0
        ' File.Delete does not throw when the file is missing. This removes a lock left behind by
        ' a failed earlier test, which would otherwise start the app with its window disabled.
        File.Delete(Lock)
        ' Home is seeded with fldDefault 1 and owns Groceries, so rows synced into Home/Groceries
        ' meet an existing folder and list.
        Program.Seed("INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Home', 1)",
                     "INSERT INTO tblLists (fldListName, fldCat) VALUES ('Groceries', 'Home')")
    End Sub

    ''' <summary>
    ''' Polls the condition every 20 ms and fails the test after 10 seconds. The test runs on the
    ''' STA UI thread, so Application.DoEvents is what lets the form handle its messages and timers
    ''' and notice the lock file at all.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(10)
        Do Until done()
            If Now > until Then Assert.Fail("the desktop sync did not react")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' A desktop sync as the desktop runs it: x.lock is created, the rows (fldCatName, fldListName,
    ''' fldItem, fldStarts, fldEnds, fldMakeTask, fldChecked; Nothing leaves a column to its default) are written
    ''' into tblExchange through a connection of its own, and x.lock is deleted.
    ''' </summary>
    Private Shared Sub Sync(ByVal ParamArray rows()() As Object)
        ' Waiting until frmMain is disabled before writing makes sure the app has seen the lock
        ' before any row exists, as in a real desktop sync.
        File.Create(Lock).Dispose()
        WaitFor(Function() Not modMain.frmMain.Enabled)
        ' A second connection, separate from modMain.intConDatabase; the first test expects that
        ' one to be closed while the lock exists.
        Dim con As New SqlCeConnection With {.ConnectionString = "Data Source = " & Path.Combine(Program.Folder, "dbCheckIt.sdf")}
        con.Open()
        ' A row's position picks its column, so a short row fills only the leading columns:
        ' {"Office", "Projects", "Call"} writes just fldCatName, fldListName and fldItem.
        Dim columns() As String = {"fldCatName", "fldListName", "fldItem", "fldStarts", "fldEnds", "fldMakeTask", "fldChecked"}
        For Each row() As Object In rows
            Dim names As New List(Of String), values As New List(Of String), cmd As New SqlCeCommand("", con)
            For i As Integer = 0 To row.Length - 1
                ' Only Nothing drops the column. DBNull.Value is not Nothing, so it is written as
                ' an explicit NULL, which the failing-row test uses.
                If row(i) Is Nothing Then Continue For
                names.Add(columns(i))
                ' Parameter names follow the column index, not the count of values kept, so gaps
                ' can occur: the Tea row {..., Nothing, Nothing, Nothing, True} uses @p0, @p1, @p2
                ' and @p6.
                values.Add("@p" & i)
                cmd.Parameters.AddWithValue("@p" & i, row(i))
            Next
            ' Only the fixed column names are pasted into the text; every value travels as a
            ' parameter.
            cmd.CommandText = "INSERT INTO tblExchange (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", values) & ")"
            cmd.ExecuteNonQuery()
        Next
        con.Close()
        File.Delete(Lock)
        ' The callers assert the import results right after Sync returns, so they rely on the
        ' window being enabled again only once the import has finished.
        WaitFor(Function() modMain.frmMain.Enabled)
    End Sub

    <Test> Public Sub ALockFileLocksTheWindowAndItsRemovalImportsTheDesktopRows()
        ' Filled inside the step but asserted after Program.Run returns.
        Dim locked As Boolean, notice As String = Nothing, state As ConnectionState
        Program.Run(
            Sub(main)
                ' A lock with no rows, used only to read the notice panel, its text and the
                ' connection state while locked.
                File.Create(Lock).Dispose()
                WaitFor(Function() Not modMain.frmMain.Enabled)
                locked = modMain.frmMain.pnlDBLocked.Visible
                notice = modMain.frmMain.lblDBLocked.Text
                state = modMain.intConDatabase.State
                File.Delete(Lock)
                WaitFor(Function() modMain.frmMain.Enabled)
                ' A new folder Office with a new list Projects; only the third row sets
                ' fldMakeTask, and the second has no dates at all.
                Sync({"Office", "Projects", "Report", #12/16/2026#, #12/18/2026#},
                     {"Office", "Projects", "Call"},
                     {"Office", "Projects", "Mail", #12/17/2026#, #12/19/2026#, True})
                Assert.That(modMain.frmMain.pnlDBLocked.Visible, [Is].False)
                Assert.That(modMain.frmMain.pnlMainControl.Visible, "the lists show")
                ' The import empties tblExchange after copying its rows.
                Assert.That(Program.Count("tblExchange"), [Is].EqualTo(0))
                Assert.That(Program.Count("tblCategory WHERE fldCatName = 'Office'"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblLists WHERE fldCat = 'Office' AND fldListName = 'Projects'"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblListContent WHERE fldCat = 'Office' AND fldListName = 'Projects'"), [Is].EqualTo(3))
                ' The row with fldMakeTask True gets fldOID set to a Pocket Outlook task whose
                ' subject is the item followed by its list in parentheses.
                Dim oid As Integer = CInt(Program.Scalar("SELECT fldOID FROM tblListContent WHERE fldItem = 'Mail'"))
                Assert.That(CType(PimItem.FromItemId(New ItemId(oid)), Task).Subject, [Is].EqualTo("Mail (Projects)"))
                ' The two rows without fldMakeTask keep fldOID 0.
                Assert.That(Program.Count("tblListContent WHERE fldItem <> 'Mail' AND fldOID = 0"), [Is].EqualTo(2))
            End Sub)
        Assert.That(locked, "notice shown")
        Assert.That(notice, [Is].EqualTo(Program.Text("msgInf_DBLocked").Replace("XXXX", "myTime")))
        Assert.That(state, [Is].EqualTo(ConnectionState.Closed))
    End Sub

    <Test> Public Sub TheImportAddsAFolderOrListOnlyWhenItIsMissing()
        Program.Run(
            Sub(main)
                ' In the first sync Home/Groceries already exists, while Office and Projects are
                ' new.
                Sync({"Home", "Groceries", "Milk"}, {"Office", "Projects", "Report"}, {"Office", "Projects", "Call"})
                ' Office/Projects now exists, but Office/Groceries is a new list, since a list is
                ' matched by name and folder together. That gives 2 folders, 1 list in Home, 2 in
                ' Office and 3 + 2 = 5 items.
                Sync({"Office", "Projects", "Mail"}, {"Office", "Groceries", "Paper"})
                Assert.That(Program.Count("tblCategory"), [Is].EqualTo(2))
                Assert.That(Program.Count("tblLists WHERE fldCat = 'Home'"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblLists WHERE fldCat = 'Office'"), [Is].EqualTo(2))
                Assert.That(Program.Count("tblListContent"), [Is].EqualTo(5))
            End Sub)
    End Sub

    <Test> Public Sub TheImportKeepsTheDatesDoneItemsGetTheirFinishAndATaskWithoutDueDateFallsDueAtItsStart()
        Dim task As Task = Nothing
        Program.Run(
            Sub(main)
                ' Milk has start and end, Bread has no dates, Eggs has a start and fldMakeTask,
                ' and Tea only fldChecked.
                Sync({"Home", "Groceries", "Milk", #12/16/2026#, #12/18/2026#},
                     {"Home", "Groceries", "Bread"},
                     {"Home", "Groceries", "Eggs", #12/17/2026#, Nothing, True},
                     {"Home", "Groceries", "Tea", Nothing, Nothing, Nothing, True})
                ' A checked row arrives as billed, with fldFinish set to the time of import.
                Assert.That(Program.Scalar("SELECT fldBilled FROM tblListContent WHERE fldItem = 'Tea'"), [Is].True)
                Assert.That(Program.Scalar("SELECT fldFinish FROM tblListContent WHERE fldItem = 'Tea'"), [Is].EqualTo(Now).Within(TimeSpan.FromMinutes(1)))
                ' fldStarts is expected in fldInsert, and fldEnds in fldEnds.
                Assert.That(Program.Scalar("SELECT fldInsert FROM tblListContent WHERE fldItem = 'Milk'"), [Is].EqualTo(#12/16/2026#))
                Assert.That(Program.Scalar("SELECT fldEnds FROM tblListContent WHERE fldItem = 'Milk'"), [Is].EqualTo(#12/18/2026#))
                ' With no dates given, fldInsert, fldEnds and fldFinish all hold NoDate.
                Assert.That(Program.Scalar("SELECT fldInsert FROM tblListContent WHERE fldItem = 'Bread'"), [Is].EqualTo(NoDate))
                Assert.That(Program.Scalar("SELECT fldEnds FROM tblListContent WHERE fldItem = 'Bread'"), [Is].EqualTo(NoDate))
                Assert.That(Program.Scalar("SELECT fldFinish FROM tblListContent WHERE fldItem = 'Bread'"), [Is].EqualTo(NoDate))
                Assert.That(Program.Scalar("SELECT fldEnds FROM tblListContent WHERE fldItem = 'Eggs'"), [Is].EqualTo(NoDate))
                ' The task is read here and checked after Program.Run: with no end date its due
                ' date is expected to equal its start.
                task = CType(PimItem.FromItemId(New ItemId(CInt(Program.Scalar("SELECT fldOID FROM tblListContent WHERE fldItem = 'Eggs'")))), Task)
            End Sub)
        Assert.That(task.StartDate, [Is].EqualTo(#12/17/2026#))
        Assert.That(task.DueDate, [Is].EqualTo(#12/17/2026#))
    End Sub

    <Test> Public Sub ARowThatFailsImportsNothingShowsTheErrorAndKeepsTheRowsForTheNextSync()
        Dim shown As String = Nothing
        Program.Run(
            Sub(main)
                ' The error box opens inside this step, where the steps' own timer does not tick.
                Dim answer As New Timer With {.Interval = 100}
                AddHandler answer.Tick, Sub()
                                            ' Polls the topmost form until it carries a message
                                            ' text, then answers OK so that WaitFor in Sync can go
                                            ' on.
                                            shown = Program.MessageText(Program.TopForm())
                                            If shown IsNot Nothing Then answer.Dispose() : Program.Answer(Program.TopForm(), "OK")
                                        End Sub
                answer.Start()
                ' The Eggs row sends fldStarts as an explicit NULL; the assertions expect this row
                ' to make the whole import fail, so Milk is not imported either.
                Sync({"Home", "Groceries", "Milk", Nothing, Nothing, True}, {"Home", "Groceries", "Eggs", DBNull.Value})
                ' Stops the timer in case no box ever appeared.
                answer.Dispose()
                Assert.That(shown, [Is].Not.Null, "the error is shown")
                Assert.That(Program.Count("tblListContent"), [Is].EqualTo(0))
                ' Both rows stay in tblExchange for the next sync.
                Assert.That(Program.Count("tblExchange"), [Is].EqualTo(2))
                ' Gives Eggs a start date so the next import can succeed.
                Program.Execute("UPDATE tblExchange SET fldStarts = @p0 WHERE fldItem = 'Eggs'", #12/17/2026#)
                ' Sync with no rows only creates and removes the lock, which imports the two kept
                ' rows.
                Sync()
                Assert.That(Program.Count("tblListContent WHERE fldItem = 'Milk'"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblListContent WHERE fldItem = 'Eggs'"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblExchange"), [Is].EqualTo(0))
                ' Splitting on "<task>" yields one piece more than there are matches; one task is
                ' expected, since only Milk had fldMakeTask True.
                Assert.That(File.ReadAllText(Path.Combine(Program.Folder, "tasks.xml")).Split({"<task>"}, StringSplitOptions.None).Length - 1, [Is].EqualTo(1), "one task")
            End Sub)
    End Sub

    <Test> Public Sub ASyncOnTheListsScreenShowsWhatItImported()
        Program.Run(
            Sub(main)
                Sync({"Home", "Groceries", "Milk"}, {"Home", "Hardware", "Nails"})
                ' The lists screen is expected to show both lists right after the sync, Hardware
                ' being new.
                Assert.That(Program.Names(modMain.frmMain.ladvList), [Is].EqualTo("Groceries,Hardware"))
                ' Column 6 of the Groceries row is expected to read one open item.
                Assert.That(modMain.frmMain.ladvList.DataRows(0)(6), [Is].EqualTo("1 " & Program.Text("lbl_Open")))
            End Sub)
    End Sub

    <Test> Public Sub WhileLockedTheMenuDoesNotReachTheDatabase()
        Program.Run(
            Sub(main)
                File.Create(Lock).Dispose()
                WaitFor(Function() Not modMain.frmMain.Enabled)
                ' Chooses entry 2 of sysMenuData while the window is disabled. The lock is removed
                ' only after this step returns, and the next step checks that advL_MenuSys did not
                ' open.
                Program.Choose(modMain.frmMain.sysMenuData, 2)
                Program.Later(main, Sub() File.Delete(Lock))
            End Sub,
            Sub(main) Assert.That(modMain.frmMain.advL_MenuSys.Visible, [Is].False))
    End Sub

    <Test> Public Sub ADialogDoesNotShowTheLockNotice()
        Program.Run(
            Sub(main) Program.Later(main, Sub() Program.Press(modMain.frmMain.tbarMain, 2)),
            Sub(help)
                ' While the help form is open the lock panel is expected to stay hidden; its
                ' button 2 then closes the step.
                Assert.That(modMain.frmMain.pnlDBLocked.Visible, [Is].False)
                Program.Press(CType(help, frm_Help).tbarMain, 2)
            End Sub)
    End Sub
End Class
