' Sets up and drives the main screen: on load it builds the language text and license objects,
' applies captions, colours and list templates, then either runs the first-run wizard or shows the
' Lists section and brings task-linked rows of tblListContent up to date. SyncTasks walks every
' row whose fldOID is non-zero, copies priority, dates, completion and body from the Pocket
' Outlook task with that id, and deletes or unlinks rows whose task is gone, as the shared flag
' setDelItemByTask decides. The pop-up menu advL_MenuSys is a list that setMenuList fills
' according to the shared wkMenuIndex; the menu handlers toggle that value, and CellClick maps the
' clicked row to an action and resets it to None. ShowPanels switches panels, form menu and
' toolbar for wkCurrSection, so that field must be set before each call.
Imports System.Data.SqlServerCe
Imports System.Data.SqlTypes
Imports InTheHand.WindowsMobile.PocketOutlook

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the wait cursor and pumps pending messages so the cursor is drawn before the long
    ''' set-up in InitScreen blocks the UI thread.
    ''' </summary>
    Private Sub frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        InitScreen()
    End Sub

    Private Sub InitScreen()

        '### Data-Init
        Cursor.Current = Cursors.WaitCursor
        ' Created first because SetCaptions, the message boxes and the menu captions all read
        ' their texts from this object.
        int_pW_LanguageText = New int_pW_LanguageText("CheckIt")

        '### License-Init
        Cursor.Current = Cursors.WaitCursor
        ' Must exist before any REGISTERED check or UnRegister call further down in this method.
        License = New cylaRia.dev.License("cylaRia", "CheckIt", arr)

        ' Captions, colours, templates and the chosen section are only applied when
        ' InitializeComponent returns True; otherwise only the cursor reset at the end of the
        ' method runs.
        Cursor.Current = Cursors.WaitCursor
        '### init the screen and the database
        If InitializeComponent() Then
            '### Init captions
            SetCaptions()
            '### Init colors
            SetColors()
            '### Init font and height in list (including style)
            SetTemplates()


            'FirstRun
            If swFirstRun Then
                ' Shared flag read by SyncTasks: while True, a row whose task no longer exists is
                ' kept and unlinked by setting fldOID to 0 instead of being deleted.
                setDelItemByTask = True
                Dim int_Form As New frm_FirstSteps
                Dim result As DialogResult
                ' ShowDialog blocks until the wizard closes, and its result alone chooses between
                ' exiting and the normal screen set-up.
                result = int_Form.ShowDialog

                ' Abort from the wizard exits the application, so none of the screen set-up below
                ' runs. The section is Lists already, so frm_Main_Closing lets the exit through, and
                ' the menu is dropped, since Mono cannot attach it to a window closed during Load.
                If result = Windows.Forms.DialogResult.Abort Then
                    wkCurrSection = Sections.Lists
                    Me.Menu = Nothing
                    Application.Exit()
                Else
                    ' Hides the soft input panel before the panels are laid out.
                    If SIP.Enabled Then SIP.Enabled = False

                    ' Set before ShowPanels, which switches on this field and also loads the
                    ' choice data.
                    wkCurrSection = Sections.Lists
                    ShowPanels()
                    Cursor.Current = Cursors.Default
                    pbxLogo.Visible = False
                    Label1.Visible = False

                    ' Cleared once the wizard has completed, so the first-run branch is skipped by
                    ' any later check of this flag.
                    swFirstRun = False
                    If License.REGISTERED Then
                    Else
                        ' Only the unregistered case calls UnRegister; a registered license is
                        ' left as it is.
                        License.UnRegister()
                    End If

                    Dim frmSettings As New frm_Settings
                    ' The settings dialog follows the wizard directly; its result is not read, so
                    ' SetTemplates is not run again here as it is after the menu's settings entry.
                    frmSettings.ShowDialog()
                End If

            Else
                '### Show the main panel
                wkCurrSection = Sections.Lists
                ShowPanels()
                Cursor.Current = Cursors.Default
                pbxLogo.Visible = False
                Label1.Visible = False
                'Needed on registration to load license
                If License.REGISTERED Then
                Else
                    License.UnRegister()
                End If
                '### Load DATA
                Dim i As Integer
                ' Counts only rows linked to a task; the count becomes the progress bar maximum in
                ' SyncTasks, so 3 linked rows give a bar from 0 to 3.
                Dim strSQL As String = "SELECT COUNT(*) AS SumOIDs FROM tblListContent WHERE NOT fldOID = 0"
                Dim sqlCmnd As New SqlCeCommand(strSQL, intConDatabase)
                i = sqlCmnd.ExecuteScalar

                ' With no linked rows, neither the sync nor the second data load runs.
                If i > 0 Then
                    SyncTasks(i)
                    ' ShowPanels has already loaded the choice data once, before the sync; this
                    ' reload shows the values SyncTasks has just written.
                    LoadChoiceData()
                End If

                '### Check database version
                If Not License.REGISTERED Then
                    strSQL = "SELECT COUNT(*) AS SumItems FROM tblListContent"
                    sqlCmnd = New SqlCeCommand(strSQL, intConDatabase)
                    i = sqlCmnd.ExecuteScalar
                    ' Counts all rows, linked or not. An unregistered database with 7 or more rows
                    ' shows the notice, and cancelling frm_Info exits the application. The menu is
                    ' dropped first, since Mono cannot attach it to a window closed during Load.
                    If i > 6 Then
                        With int_pW_LanguageText
                            ' The notice is shown first, then frm_Info is opened on top of the
                            ' already shown main screen.
                            MessageBox.Show(.getMessage("msgInf_RegisteredDatabase"), .getMessage("msgCapt_Info"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        End With
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New frm_Info
                        ' Only a Cancel result exits; any other result leaves the application
                        ' running unregistered.
                        If int_Form.ShowDialog = DialogResult.Cancel Then
                            Me.Menu = Nothing
                            Application.Exit()
                        End If
                    End If
                End If

            End If
        End If


        ' Resets the cursor on every path through the method, including the ones that call
        ' Application.Exit.
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Called only with a count above zero, both from InitScreen and from the Data menu; the count
    ''' sizes the progress bar and each row read advances it by one.
    ''' </summary>
    Private Sub SyncTasks(ByVal TaskCount As Integer)
        Dim sqlCmndItem As SqlCeCommand
        Dim sqlCmnd As SqlCeCommand
        Dim sqlData As SqlCeDataReader
        Dim strSQL As String
        Dim itmTask As InTheHand.WindowsMobile.PocketOutlook.Task

        ' Disabling the main panel keeps the user from acting on the list while rows are
        ' rewritten; it is enabled again once the reader is closed.
        pnlMainControl.Enabled = False
        ' Centres the panel horizontally at a fixed top of 70: a form 240 wide and a panel 200
        ' wide give x = (240 - 200) / 2 = 20.
        pnlSyncOut.Location = New System.Drawing.Point((Me.Width - pnlSyncOut.Width) / 2, 70)
        pnlSyncOut.BringToFront()
        pgrBarTaskSync.Minimum = 0
        pgrBarTaskSync.Maximum = TaskCount
        ' Starting at 1 shows progress at once; with TaskCount 3 the bar goes 1, 2, 3 and stays at
        ' 3 for the last row because of the cap below.
        pgrBarTaskSync.Value = 1
        pnlSyncOut.Visible = True

        ' Lets the progress panel paint before the reader starts and the loop takes over the
        ' thread.
        Application.DoEvents()

        strSQL = "SELECT * FROM tblListContent WHERE NOT fldOID = 0"
        sqlCmnd = New SqlCeCommand(strSQL, intConDatabase)
        sqlData = sqlCmnd.ExecuteReader
        While sqlData.Read
            Application.DoEvents()
            Try
                ' fldOID holds the task's item id. The lookup throws when no task has that id,
                ' which sends the row to the Catch branch with itmTask still Nothing.
                itmTask = Nothing
                itmTask = PimItem.FromItemId(New ItemId(CInt(sqlData.Item("fldOID"))))
                ' Builds one UPDATE per row, copying the task's Importance into fldPriority and
                ' then each date field in turn.
                strSQL = "UPDATE tblListContent SET fldPriority = "
                strSQL &= itmTask.Importance & ", "
                ' A task without a start date reports Date.MinValue, which lies below the range of
                ' the SQL datetime type, so the smallest SqlDateTime value is stored instead; the
                ' "s" format writes the sortable yyyy-MM-ddTHH:mm:ss pattern.
                If itmTask.StartDate = Date.MinValue Then
                    strSQL &= "fldInsert = '" & Format(SqlDateTime.MinValue.Value, "s") & "', "
                Else
                    strSQL &= "fldInsert = '" & Format(itmTask.StartDate, "s") & "', "
                End If
                ' Same substitution for a missing due date, stored in fldEnds.
                If itmTask.DueDate = Date.MinValue Then
                    strSQL &= "fldEnds = '" & Format(SqlDateTime.MinValue.Value, "s") & "', "
                Else
                    strSQL &= "fldEnds = '" & Format(itmTask.DueDate, "s") & "', "
                End If
                ' Completion maps to fldBilled 1 with the completion date in fldFinish; an open
                ' task gets fldBilled 0 and the smallest SqlDateTime value.
                If itmTask.Complete Then
                    strSQL &= "fldBilled = 1, fldFinish = '" & Format(itmTask.DateCompleted, "s") & "'"
                Else
                    strSQL &= "fldBilled = 0, fldFinish = '" & Format(SqlDateTime.MinValue.Value, "s") & "'"
                End If
                ' Doubling each single quote keeps the body inside the string literal: a body of
                ' it's is written as 'it''s'.
                strSQL &= ", fldNote = '" & itmTask.Body.Replace("'", "''") & "'"

                ' The WHERE uses the task's own item id, which is the same number that was read
                ' from fldOID for this row.
                strSQL = strSQL & " WHERE fldOID = " & itmTask.ItemId.Value

                sqlCmndItem = New SqlCeCommand(strSQL, intConDatabase)
                sqlCmndItem.ExecuteNonQuery()
                sqlCmndItem.Dispose()
            Catch ex As Exception
                ' Only a task that is gone deletes or unlinks its row; any other error leaves the
                ' row as it is.
                If itmTask Is Nothing Then
                    ' With the flag False the row is removed; with it True the row stays but drops
                    ' out of the next linked-row count because its fldOID becomes 0.
                    If Not setDelItemByTask Then
                        strSQL = "DELETE FROM tblListContent WHERE fldOID = " & sqlData.Item("fldOID")
                    Else
                        strSQL = "UPDATE tblListContent SET fldOID = 0 WHERE fldOID = " & sqlData.Item("fldOID")
                    End If
                    sqlCmndItem = New SqlCeCommand(strSQL, intConDatabase)
                    sqlCmndItem.ExecuteNonQuery()
                    sqlCmndItem.Dispose()
                End If
            End Try
            Application.DoEvents()
            ' Caps the bar at Maximum, since setting Value above Maximum would throw.
            If pgrBarTaskSync.Value < pgrBarTaskSync.Maximum Then pgrBarTaskSync.Value += 1
        End While
        ' The reader is closed before its command is disposed, and the main panel is only
        ' re-enabled after both.
        sqlData.Close()
        sqlData.Dispose()
        sqlCmnd.Dispose()

        pnlMainControl.Enabled = True
        pnlSyncOut.Visible = False
    End Sub

    ''' <summary>
    ''' Toolbar buttons are handled by index, 0 for back, 1 for new and 2 for help; an open pop-up
    ''' menu is hidden and its state reset first so it does not stay over the next screen.
    ''' </summary>
    Private Sub tbarMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick
        If advL_MenuSys.Visible Then
            advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        End If

        Select Case wkCurrSection
            Case Sections.Categories
                Select Case tbarMain.Buttons.IndexOf(e.Button)
                    '## Back
                    Case 0
                        ' PerformClick reuses the choice panel's own button handlers, so the
                        ' toolbar and the panel buttons behave alike.
                        cmdChoiceBack.PerformClick()
                        '## New
                    Case 1
                        cmdChoiceNew.PerformClick()
                        '## Help
                    Case 2
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New frm_Help(frm_Help.HelpType.Main_Category)
                        ' The pop-up sound plays before the modal help form blocks.
                        PlayMenuSound(Soundtype.MenuPopUp)
                        int_Form.ShowDialog()
                End Select
            Case Sections.ToDos
                Select Case tbarMain.Buttons.IndexOf(e.Button)
                    '## Back
                    Case 0
                        cmdChoiceBack.PerformClick()
                        '## New
                    Case 1
                        cmdChoiceNew.PerformClick()
                        '## Help
                    Case 2
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New frm_Help(frm_Help.HelpType.Main_ToDo)
                        PlayMenuSound(Soundtype.MenuPopUp)
                        int_Form.ShowDialog()
                End Select
            Case Sections.Lists
                ' Only index 2 is handled here, since ShowPanels hides buttons 0 and 1 for the
                ' Lists section.
                Select Case tbarMain.Buttons.IndexOf(e.Button)
                    '## Help
                    Case 2
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New frm_Help(frm_Help.HelpType.Main_List)
                        PlayMenuSound(Soundtype.MenuPopUp)
                        int_Form.ShowDialog()
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Fills menu and button texts from the language object; the header text is built from
    ''' wkCurrCat as it stands when this runs.
    ''' </summary>
    Private Sub SetCaptions()
        '## System-Menu
        sysMenuData.Text = int_pW_LanguageText.getMessage("mnu_File")
        sysMenuExtras.Text = int_pW_LanguageText.getMessage("mnu_Extras")

        '## MainPanel
        cmdCategory.Text = int_pW_LanguageText.getMessage("cmd_Category")
        cmdCategory.Image = lstimg24.Images(15)
        cmdCategory.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft
        ' The header is the translated label with the current category name appended directly,
        ' with no separator added.
        lblHeader.Text = int_pW_LanguageText.getMessage("lbl_Header_Cat") & wkCurrCat

        cmdAddList.Image = lstimg16.Images(6)
        cmdChoiceBack.Text = int_pW_LanguageText.getMessage("cmd_Back")
        cmdChoiceBack.Image = lstimg16.Images(4)
        cmdChoiceBack.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft
        cmdChoiceNew.Text = int_pW_LanguageText.getMessage("cmd_New")
        cmdChoiceNew.Image = lstimg16.Images(6)
        cmdChoiceNew.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft

        lblTaskSync.Text = int_pW_LanguageText.getMessage("lbl_TaskSync")
    End Sub

    ''' <summary>
    ''' Rescales list fonts by the difference between wkFontSize and the last applied size: a base
    ''' of 8 with old 0 and new 2 becomes 10, and a later change to 1 gives 10 - 2 + 1 = 9.
    ''' </summary>
    Private Sub SetTemplates()
        Dim fntBase As Drawing.Font

        If wkOldFontSize = wkFontSize Then
            'Nothing
        Else
            ' Cell 1 of each template is the base; cell 8 of template 2 also receives the size
            ' derived from cell 1, not from its own font.
            fntBase = CType(ladvList.Templates(2).CellTemplates(1), Resco.Controls.TextCell).TextFont
            CType(ladvList.Templates(2).CellTemplates(1), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            CType(ladvList.Templates(2).CellTemplates(8), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)

            ' Template 1 applies the font of its cell 1 to cells 1, 6 and 7 alike.
            fntBase = CType(ladvList.Templates(1).CellTemplates(1), Resco.Controls.TextCell).TextFont
            CType(ladvList.Templates(1).CellTemplates(1), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            CType(ladvList.Templates(1).CellTemplates(6), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            CType(ladvList.Templates(1).CellTemplates(7), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)

            fntBase = CType(ladvList.Templates(0).CellTemplates(1), Resco.Controls.TextCell).TextFont
            CType(ladvList.Templates(0).CellTemplates(1), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)

            fntBase = CType(ladvList.Templates(3).CellTemplates(1), Resco.Controls.TextCell).TextFont
            CType(ladvList.Templates(3).CellTemplates(1), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)

            fntBase = CType(ladvList.Templates(4).CellTemplates(1), Resco.Controls.TextCell).TextFont
            CType(ladvList.Templates(4).CellTemplates(1), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            ' The base is read again from cell 3, so cells 3, 4, 5 and 8 of template 4 follow that
            ' cell's font rather than cell 1.
            fntBase = CType(ladvList.Templates(4).CellTemplates(3), Resco.Controls.TextCell).TextFont
            CType(ladvList.Templates(4).CellTemplates(3), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            CType(ladvList.Templates(4).CellTemplates(4), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            CType(ladvList.Templates(4).CellTemplates(5), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)
            CType(ladvList.Templates(4).CellTemplates(8), Resco.Controls.TextCell).TextFont = New Drawing.Font(fntBase.Name, fntBase.Size - wkOldFontSize + wkFontSize, fntBase.Style)

            ' Remembering the applied size makes a repeated call with an unchanged wkFontSize skip
            ' the font block entirely.
            wkOldFontSize = wkFontSize
        End If

        ' With details on, template 2 rows grow from 16 to 32 pixels and cell 8 fills the lower
        ' 16-pixel band, starting 32 pixels from the left.
        If swShowDetails Then
            ladvList.Templates(2).Height = 32
            '###################
            ladvList.Templates(2).CellTemplates(8).AutoHeight = True
            CType(ladvList.Templates(2).CellTemplates(8), Resco.Controls.TextCell).Bounds = New Rectangle(32, 16, -1, 16)
        Else
            ' With details off, the row is 16 pixels high and cell 8 gets empty bounds, so it
            ' takes no space.
            ladvList.Templates(2).Height = 16
            '###################
            ladvList.Templates(2).CellTemplates(8).AutoHeight = False
            CType(ladvList.Templates(2).CellTemplates(8), Resco.Controls.TextCell).Bounds = New Rectangle(0, 0, 0, 0)
        End If

    End Sub


    ''' <summary>
    ''' Applies the shared colour fields to the form, both panels, the lists, the pop-up menu and
    ''' the sync panel; it runs on start-up and again after the colour selector closes.
    ''' </summary>
    Private Sub SetColors()
        '### Background 
        Me.BackColor = wkBackColor

        '##################################################
        '### Main panel and his components
        '##################################################
        pnlMenu.BackColor = wkMenuBackColor
        '############################
        cmdCategory.BackColor = wkButtonColor
        '############################
        pnlMainControl.BackColor = wkBackColor
        '############################
        lblHeader.BackColor = wkMenuBackColor
        '############################
        cmdAddList.BackColor = wkMenuBackColor
        '############################
        ladvList.BackColor = wkTabBackColor
        ' Each list template gets its colour from the shared fields, with templates 2 and 4 using
        ' the selection colour.
        ladvList.GridColor = wkTabHeadColor
        ladvList.Templates(0).BackColor = wkTabBackColor
        ladvList.Templates(1).BackColor = wkTabHeadColor
        ladvList.Templates(2).BackColor = wkTabSelColor
        ladvList.Templates(3).BackColor = wkTabBackColor
        ladvList.Templates(4).BackColor = wkTabSelColor
        'Linie für Deadline
        ladvList.Templates(4).CellTemplates(9).ForeColor = wkTabBackColor
        'Completed Item
        ladvList.Templates(4).CellTemplates(10).ForeColor = wkTabBackColor

        '##################################################
        '### Choiceselection and his components
        '##################################################
        pnlChoice.BackColor = wkBackColor
        '############################
        pnlChoiceMenu.BackColor = wkMenuBackColor
        '############################
        cmdChoiceBack.BackColor = wkButtonColor
        ' Both choice buttons use the same button colour as cmdCategory.
        cmdChoiceNew.BackColor = wkButtonColor
        '############################
        lblChoiceHeader.BackColor = wkMenuBackColor
        '############################
        ladvChoice.BackColor = wkTabBackColor
        ladvChoice.GridColor = wkTabHeadColor
        ladvChoice.Templates(0).BackColor = wkTabBackColor
        '### Bug in Resco
        ladvList.Border = False

        '### Menu
        advL_MenuSys.BackColor = wkMenuBackColor
        ' The pop-up menu's grid uses the form background colour, so its row lines take that
        ' colour.
        advL_MenuSys.Templates(0).BackColor = wkMenuBackColor
        advL_MenuSys.GridColor = wkBackColor

        '### Panel Tasksync out
        pnlSyncOut.BackColor = wkMenuBackColor
        ' The outer sync panel uses the menu colour and the inner panel the form background.
        pnlSyncInt.BackColor = wkBackColor
    End Sub

    ''' <summary>
    ''' Same toggle as the Data and Extras handlers: a second click on the menu that is already open
    ''' hides it, otherwise the menu is filled and shown.
    ''' </summary>
    Private Sub sysMenuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If wkMenuIndex = MenuType.mnuNew Then
            advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        Else
            advL_MenuSys.Focus()
            wkMenuIndex = MenuType.mnuNew
            setMenuList()
        End If
    End Sub

    ''' <summary>
    ''' Hides the soft input panel before toggling, like setMenuList does when it opens the menu.
    ''' </summary>
    Private Sub sysMenuData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sysMenuData.Click
        If SIP.Enabled Then SIP.Enabled = False

        If wkMenuIndex = MenuType.mnuData Then
            advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        Else
            advL_MenuSys.Focus()
            wkMenuIndex = MenuType.mnuData
            setMenuList()
        End If
    End Sub

    Private Sub sysMenuExtras_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sysMenuExtras.Click
        ' Clicking Extras while the Data menu is open switches straight to the Extras rows,
        ' because only a matching wkMenuIndex closes the menu.
        If wkMenuIndex = MenuType.mnuExtra Then
            advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        Else
            advL_MenuSys.Focus()
            wkMenuIndex = MenuType.mnuExtra
            setMenuList()
        End If
    End Sub

    ''' <summary>
    ''' Refills advL_MenuSys for the current wkMenuIndex; each row holds a number in column 0 and a
    ''' translated caption in column 1, and the insert order fixes the row indices that
    ''' advL_MenuSys_CellClick switches on.
    ''' </summary>
    Private Sub setMenuList()

        If SIP.Enabled Then SIP.Enabled = False
        PlayMenuSound(Soundtype.MenuPopUp)

        Select Case wkMenuIndex
            Case MenuType.mnuExtra
                ' The top is the client height minus the menu height, so the menu's bottom edge sits
                ' at the client area's bottom. It takes 62 pixels for two rows and 124 for four.
                Dim SysPos As Point = New Point(70, Me.ClientSize.Height - 62)
                ' Clearing first keeps rows from the other menu from surviving the switch.
                advL_MenuSys.DataRows.Clear()
                '
                Dim RowItem As Resco.Controls.Row = New Resco.Controls.Row(0, 0, 2)
                RowItem.Item(0) = 3
                RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuExtras_Color")
                advL_MenuSys.DataRows.Insert(0, RowItem)
                '### Register
                RowItem = New Resco.Controls.Row(0, 0, 2)
                ' Row 1 shows the register caption or the info caption depending on the license,
                ' but both open frm_Info in advL_MenuSys_CellClick.
                RowItem.Item(0) = 1
                If Not License.REGISTERED Then
                    RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuExtras_Register")
                Else
                    RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuExtras_Info")
                End If
                advL_MenuSys.DataRows.Insert(1, RowItem)
                '### Menu-Position
                advL_MenuSys.Location = SysPos
                advL_MenuSys.Height = 62
                advL_MenuSys.Width = 132
                advL_MenuSys.BringToFront()
                advL_MenuSys.Focus()
                advL_MenuSys.Visible = True

            Case MenuType.mnuData
                ' The Data menu opens at the left edge; with a client height of 268 its top is 268
                ' - 124 = 144.
                Dim SysPos As Point = New Point(0, Me.ClientSize.Height - 124)
                advL_MenuSys.DataRows.Clear()
                '
                Dim RowItem As Resco.Controls.Row = New Resco.Controls.Row(0, 0, 2)
                RowItem.Item(0) = 19
                RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuFile_Settings")
                advL_MenuSys.DataRows.Insert(0, RowItem)
                '
                RowItem = New Resco.Controls.Row(0, 0, 2)
                RowItem.Item(0) = 21
                RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuFile_TaskImport")
                advL_MenuSys.DataRows.Insert(1, RowItem)
                '
                RowItem = New Resco.Controls.Row(0, 0, 2)
                RowItem.Item(0) = 20
                RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuFile_SyncTask")
                advL_MenuSys.DataRows.Insert(2, RowItem)
                '
                RowItem = New Resco.Controls.Row(0, 0, 2)
                RowItem.Item(0) = 0
                RowItem.Item(1) = int_pW_LanguageText.getMessage("mnuFile_Exit")
                advL_MenuSys.DataRows.Insert(3, RowItem)
                '
                advL_MenuSys.Location = SysPos
                advL_MenuSys.Height = 124
                advL_MenuSys.Width = 140
                advL_MenuSys.BringToFront()
                advL_MenuSys.Focus()
                advL_MenuSys.Visible = True

        End Select
    End Sub

    ''' <summary>
    ''' Toggling visibility hides the menu, since it must be showing to be clicked; the row index is
    ''' then read in the order setMenuList inserted the rows, and wkMenuIndex is reset to None after
    ''' any choice.
    ''' </summary>
    Private Sub advL_MenuSys_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.CellEventArgs) Handles advL_MenuSys.CellClick
        PlayMenuSound(Soundtype.MenuSelect)
        Select Case wkMenuIndex
            Case MenuType.mnuExtra
                advL_MenuSys.Visible = Not advL_MenuSys.Visible
                Select Case e.RowIndex
                    Case 0
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New cylaRia.int.ColorSelector.frm_pWColorSelector(AppPath() & "\int_colorcfg.xml", BackColor)
                        If int_Form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' Colours are reloaded only on OK, but SetColors runs either way, so a
                            ' cancel reapplies the colours already in use.
                            LoadColors()
                        End If
                        SetColors()
                    Case 1
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New frm_Info

                        ' The info form's result is not acted on.
                        If int_Form.ShowDialog = DialogResult.OK Then
                        End If

                End Select
            Case MenuType.mnuData
                advL_MenuSys.Visible = Not advL_MenuSys.Visible
                Select Case e.RowIndex
                    Case 0
                        Cursor.Current = Cursors.WaitCursor
                        Dim int_Form As New frm_Settings
                        If int_Form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' Fonts and detail rows are reapplied only when the settings dialog
                            ' returns OK.
                            SetTemplates()
                        End If
                    Case 1
                        If Not License.REGISTERED Then
                            ' An unregistered copy calls UnRegister and shows an error, so the
                            ' import form is never opened.
                            License.UnRegister()
                            MessageBox.Show(int_pW_LanguageText.getMessage("msgInf_NoTasksImpInShareware"), int_pW_LanguageText.getMessage("msgCapt_Info"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Else
                            Cursor.Current = Cursors.WaitCursor
                            Dim int_Form As New frm_TaskImport
                            If int_Form.ShowDialog = DialogResult.OK Then
                                LoadChoiceData()
                            End If
                        End If
                    Case 2
                        Dim i As Integer
                        ' Same count-then-sync sequence as in InitScreen; nothing happens when no
                        ' row is linked to a task.
                        Dim strSQL As String = "SELECT COUNT(*) AS SumOIDs FROM tblListContent WHERE NOT fldOID = 0"
                        Dim sqlCmnd As New SqlCeCommand(strSQL, intConDatabase)
                        i = sqlCmnd.ExecuteScalar
                        If i > 0 Then
                            SyncTasks(i)
                            LoadChoiceData()
                        End If
                    Case 3
                        Application.Exit()
                End Select
        End Select
        ' Reset after every choice, so the next menu click opens a menu instead of closing one.
        wkMenuIndex = MenuType.None
    End Sub

    ''' <summary>
    ''' Resetting the index on focus loss means the next click on the same menu button opens it
    ''' again instead of closing an already hidden menu.
    ''' </summary>
    Private Sub advL_MenuSys_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles advL_MenuSys.LostFocus
        Me.advL_MenuSys.Visible = False
        wkMenuIndex = MenuType.None
    End Sub

    ''' <summary>
    ''' Switches the screen for wkCurrSection; it always reloads the choice data first, then sets
    ''' panel visibility, the form's minimize box, its menu and the toolbar.
    ''' </summary>
    Private Sub ShowPanels()
        If SIP.Enabled Then SIP.Enabled = False

        If advL_MenuSys.Visible Then
            advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        End If

        LoadChoiceData()

        ' The new button is made visible for every section before the section-specific changes.
        cmdChoiceNew.Visible = True
        Select Case wkCurrSection
            Case Sections.Categories
                'Form
                Me.MinimizeBox = False
                'Main
                pnlMenu.Visible = False
                pnlMainControl.Visible = False
                'Choice
                lblChoiceHeader.Text = int_pW_LanguageText.getMessage("lbl_ChoiceHeader_Cat")
                cmdAddList.Visible = False
                ' In the Categories section the choice panel and its menu strip sit at the origin
                ' while the main panels are hidden.
                pnlChoice.Location = New Point(0, 0)
                pnlChoice.Visible = True
                pnlChoiceMenu.Location = New Point(0, 0)
                pnlChoiceMenu.Visible = True
                pnlChoiceMenu.BringToFront()
                Me.Menu = Nothing

                MakeToolbar(tbarMain, tbarType.choice)
                If SIP.Enabled Then SIP.Enabled = False

            Case Sections.Lists
                'Form
                Me.MinimizeBox = True
                'Main
                pnlMenu.Visible = True
                pnlMainControl.Visible = True
                cmdAddList.Image = lstimg16.Images(6)
                cmdAddList.Visible = True
                'Choice
                pnlChoice.Visible = False
                pnlChoiceMenu.Visible = False
                Me.Menu = menuMain

                MakeToolbar(tbarMain, tbarType.choice)
                ' After the toolbar is built, back and new are hidden, which matches the Lists
                ' branch of tbarMain_ButtonClick handling only index 2.
                tbarMain.Buttons(0).Visible = False
                tbarMain.Buttons(1).Visible = False
                If SIP.Enabled Then SIP.Enabled = False

            Case Sections.ToDos
                'Form
                Me.MinimizeBox = False
                'Choice
                pnlChoiceMenu.Location = New Point(0, 0)
                pnlChoiceMenu.Visible = True
                pnlChoiceMenu.BringToFront()
                'Main
                pnlMainControl.Visible = True
                pnlChoice.Visible = False
                pnlMenu.Visible = False
                Me.Menu = Nothing

                MakeToolbar(tbarMain, tbarType.choice)
                If SIP.Enabled Then SIP.Enabled = False

        End Select

        ' The cursor is reset after every section switch.
        Cursor.Current = Cursors.Default

    End Sub

End Class
