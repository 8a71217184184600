Imports Resco.Controls

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class InfoTests
    ''' <summary>A kept database: folder Home with a list holding the given number of items.</summary>
    Private Shared Sub Prepare(ByVal items As Integer)
        Program.Reset()
        modMain.wkOldFontSize = 0
        Dim db As New int_pW_DatabaseHandling()
        modMain.intConDatabase = db.conDatabase
        Program.Execute("INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Home', 1)")
        Program.Execute("INSERT INTO tblLists (fldListName, fldCat) VALUES ('Groceries', 'Home')")
        For i As Integer = 1 To items
            Program.Execute("INSERT INTO tblListContent (fldListName, fldCat, fldItem) VALUES ('Groceries', 'Home', @p0)", "Item " & i)
        Next
        db.conDatabase.Close()
        modMain.swFirstRun = False
    End Sub

    Private Shared Function Reply(ByVal text As String) As Action(Of Form)
        Return Sub(box)
                   Assert.That(Program.MessageText(box), [Is].EqualTo(Program.Text(text)))
                   Program.Answer(box, "OK")
               End Sub
    End Function

    Private Shared Function Key(ByVal info As Form) As Item
        Return CType(info, frm_Info).dtvLicenseKey.Items("dtvtxtLicenseKey")
    End Function

    <Test> Public Sub InfoShowsTheUnregisteredStateAndRefusesAnyKeyUntilCancel()
        Prepare(1)
        Program.Run(
            Sub(main) SettingsTests.Choose(modMain.frmMain.sysMenuExtras, 1),
            Sub(info)
                Dim f = CType(info, frm_Info)
                Assert.That(f.lblLicenseInfo.Text, [Is].EqualTo(Program.Text("lbl_FillLicense")))
                Assert.That(f.lblOwnerName.Text, [Is].EqualTo(Program.Text("msg_NoOwnerName")))
                Assert.That(f.lblVersNr.Text, Does.Contain(modMain.GetVersion()))
                Key(info).Text = "ABCD-1234-EFGH"
                SettingsTests.Later(Sub() Program.Press(f.tbarMain, 1))
            End Sub,
            Reply("msgErr_WrongLicense"),
            Sub(info)
                Key(info).Text = ""
                SettingsTests.Later(Sub() Program.Press(CType(info, frm_Info).tbarMain, 1))
            End Sub,
            Reply("msgErr_NoLicenseKey"),
            Sub(info) Program.Press(CType(info, frm_Info).tbarMain, 0),
            Sub(main) Assert.That(main, [Is].SameAs(modMain.frmMain)))
        Assert.That(modMain.License.REGISTERED, [Is].False)
    End Sub

    <Test> Public Sub AStartWithMoreThanSixItemsAsksToRegisterAndCancelQuits()
        Prepare(7)
        Dim reason As CloseReason = CloseReason.None
        Program.Run(
            Reply("msgInf_RegisteredDatabase"),
            Sub(info)
                AddHandler modMain.frmMain.FormClosing, Sub(s, e) If reason = CloseReason.None Then reason = e.CloseReason
                Program.Press(CType(info, frm_Info).tbarMain, 0)
            End Sub)
        Assert.That(reason, [Is].EqualTo(CloseReason.ApplicationExitCall))
    End Sub

    <Test> Public Sub TheListsHelpButtonShowsItsRowsWithTheirIconsAndAnyButtonClosesIt()
        Prepare(1)
        Dim first() As String = New int_pW_LanguageText("CIHelp").getMessage("Help_MainList").Split("|"c)
        Program.Run(
            Sub(main) SettingsTests.Later(Sub() Program.Press(modMain.frmMain.tbarMain, 2)),
            Sub(help)
                Dim rows As RowCollection = CType(help, frm_Help).ladvHelp.DataRows
                Assert.That(rows.Count, [Is].EqualTo(11))
                Assert.That(rows(0)(0), [Is].EqualTo(first(0)))
                Assert.That(rows(0)(1), [Is].EqualTo(first(1)))
                Program.Press(CType(help, frm_Help).tbarMain, 2)
            End Sub,
            Sub(main) Assert.That(main, [Is].SameAs(modMain.frmMain)))
    End Sub

    ''' <summary>Each screen's help finds all its rows in CIHelp.EN.xml, each with an icon of the toolbar images.</summary>
    <Test> Public Sub EveryScreensHelpFindsItsRowsAndIcons()
        Prepare(0)
        Program.Run(
            Sub(main)
                For Each type As frm_Help.HelpType In [Enum].GetValues(GetType(frm_Help.HelpType))
                    Using help As New frm_Help(type)
                        help.Show()
                        Assert.That(help.ladvHelp.DataRows.Count, [Is].GreaterThan(2), type.ToString)
                        For Each row As Row In help.ladvHelp.DataRows
                            If CStr(row(1)) = "" Then Continue For
                            Assert.That(CInt(row(0)), [Is].InRange(0, modMain.frmMain.lstimg16.Images.Count - 1), type.ToString)
                            Assert.That(CStr(row(1)), Does.Not.Contain("***"), type.ToString)
                        Next
                    End Using
                Next
            End Sub)
    End Sub
End Class
