Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports System.IO

''' <summary>
''' Setup assistant that steps the user from an intro page through creating a folder, a list and a
''' task. The form stays open between steps because the Closing handler cancels the close and moves
''' to the next step.
''' </summary>
Public Class frm_FirstSteps

    Private enDispl As DisplType

    Private swLoaded As Boolean = False
    Private currtype As SectType


    'temporary bjects
    Private sDemoCat As String
    Private sDemoList As String
    Private sDemoItem As String


    Private Enum DisplType
        Square
        Landscape
        Normal
    End Enum

#Region "select type"
    ''' <summary>
    ''' The values follow the step order. The Closing handler advances one step at a time: Start,
    ''' then Category, then List, then Item.
    ''' </summary>
    Public Enum SectType 'parameter for typeselect
        Start = 0
        Category = 1
        List = 2
        Item = 3
    End Enum

#End Region

    Private Sub frm_FirstSteps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load

        'load visual objects
        'call proc for windows-mobile styling
        MakeToolbar(tbarMain, tbarType.dialog)

        SetCaptions()

        'set colors

        SetColors()

        'set cursor to normal

        System.Windows.Forms.Cursor.Current = Cursors.Default

        'set form to loaded
        swLoaded = True

        ' Every run of the assistant begins on the intro page, where pnlControl is shown and the
        ' edit panel is still hidden.
        currtype = SectType.Start

    End Sub

    Private Sub SetCaptions()

        pbxCat.Image = FakeTransparency(frmMain.lstimg16.Images(15), wkBackColor)
        pbxList.Image = FakeTransparency(frmMain.lstimg16.Images(16), wkBackColor)
        pbxTask.Image = FakeTransparency(frmMain.lstimg16.Images(22), wkBackColor)
        ' Indices 19, 20 and 21 are the high, normal and low priority icons. The priority buttons
        ' below use the same three.
        pbxHigh.Image = FakeTransparency(frmMain.lstimg16.Images(19), wkBackColor)
        pbxNorm.Image = FakeTransparency(frmMain.lstimg16.Images(20), wkBackColor)
        pbxLow.Image = FakeTransparency(frmMain.lstimg16.Images(21), wkBackColor)

        'captions for form and ctrls in this form
        With int_pW_LanguageText

            ' These start as localized demo names. SaveData overwrites each one with the name the
            ' user saves, so later inserts and the demo inserts on cancel point to the user's own
            ' folder and list.
            sDemoCat = .getMessage("db_DemoCat")
            sDemoList = .getMessage("db_DemoList")
            sDemoItem = .getMessage("db_DemoItem")

            lbl_Header_FirstSteps.Text = .getMessage("lbl_HeaderAssist")

            lbl_As_Program.Text = .getMessage("lbl_As_Program")
            lblAsDescr.Text = .getMessage("lbl_As_Descr")
            lblCat.Text = .getMessage("lbl_As_Cat")
            lblList.Text = .getMessage("lbl_As_List")
            lblTask.Text = .getMessage("lbl_As_Task")
            lblPriority.Text = .getMessage("lbl_As_Prior")

        End With

        'fields of detailview
        detViewInsEdit.Items(0).Label = int_pW_LanguageText.getMessage("lbl_Name")

        'priority buttons
        cmdPriorHigh.Image = frmMain.lstimg16.Images(19)
        cmdPriorHigh.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        cmdPriorNorm.Image = frmMain.lstimg16.Images(20)
        cmdPriorNorm.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        cmdPriorLow.Image = frmMain.lstimg16.Images(21)
        cmdPriorLow.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        cmdDetails.Text = int_pW_LanguageText.getMessage("cmd_Details")
        cmdDetails.Image = frmMain.lstimg16.Images(9)
        cmdDetails.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft

        ' Detail items are addressed by position everywhere in this form: 0 start date, 1 due
        ' date, 2 status or folder combo, 3 finish date, 4 the one-pixel "Focus" item. The
        ' designer order must stay as it is.
        With detViewInsEditDetails
            .Items(0).Label = int_pW_LanguageText.getMessage("lbl_StartDate")
            CType(.Items(0), Resco.Controls.ItemDateTime).NoneText = int_pW_LanguageText.getMessage("lbl_NoneDate")
            .Items(1).Label = int_pW_LanguageText.getMessage("lbl_DueDate")
            CType(.Items(1), Resco.Controls.ItemDateTime).NoneText = int_pW_LanguageText.getMessage("lbl_NoneDate")
            .Items(2).Label = int_pW_LanguageText.getMessage("lbl_Status")
            .Items(3).Label = int_pW_LanguageText.getMessage("lbl_FinishDate")
            CType(.Items(3), Resco.Controls.ItemDateTime).NoneText = int_pW_LanguageText.getMessage("lbl_NoneDate")
        End With
    End Sub

    Private Sub SetColors()
        Me.lbl_Header_FirstSteps.BackColor = wkMenuBackColor
        Me.pnlInsEditOut.BackColor = wkBackColor
        Me.pnlInsEdit.BackColor = wkBackColor
        Me.detViewInsEditDetails.BackColor = wkBackColor
        Me.detViewInsEdit.BackColor = wkBackColor
        Me.pnlControl.BackColor = wkBackColor
        Me.lblHeader_Edit.BackColor = wkMenuBackColor

        Me.detViewInsEdit.BackColor = wkBackColor
        Me.detViewInsEditDetails.BackColor = wkBackColor

    End Sub

    ''' <summary>
    ''' Sets the edit header for the current step and shows or hides the date and status area.
    ''' Folders get no details button.
    ''' </summary>
    Private Sub SizeInsertPanel(ByVal Details As Boolean)
        'set labels of edit-panel
        Select Case currtype
            Case SectType.Category
                lblHeader_Edit.Text = int_pW_LanguageText.getMessage("lbl_Header_EditCat")
            Case SectType.List
                lblHeader_Edit.Text = int_pW_LanguageText.getMessage("lbl_Header_EditList")
            Case SectType.Item
                lblHeader_Edit.Text = int_pW_LanguageText.getMessage("lbl_Header_EditItem")
        End Select

        'hide details if category (since lists cannot be put into categories anymore)
        If currtype = SectType.Category Then
            cmdDetails.Visible = False
        Else
            cmdDetails.Visible = True
        End If

        ' The expanded layout is 160 high. The collapsed layout is 107 for the outer panel and 85
        ' for the inner one, which leaves room for the header label.
        If Details = True Then
            pnlInsEditOut.Height = 160
            pnlInsEdit.Height = 160
            detViewInsEditDetails.Visible = True
            cmdDetails.BorderStyle = BorderStyle.FixedSingle
            cmdDetails.BackColor = wkMenuBackColor
            ' Image 10 marks the details as expanded and image 9 as collapsed. cmdDetails_Click
            ' only checks detViewInsEditDetails.Visible, not the image.
            cmdDetails.Image = frmMain.lstimg16.Images(10)
        Else
            pnlInsEditOut.Height = 107
            pnlInsEdit.Height = 85
            detViewInsEditDetails.Visible = False
            cmdDetails.BorderStyle = BorderStyle.Fixed3D
            cmdDetails.BackColor = wkButtonColor
            cmdDetails.Image = frmMain.lstimg16.Images(9)
        End If
        'common
        'put edit in front

        pnlInsEditOut.BringToFront()
    End Sub

#Region "load special data"

    ''' <summary>
    ''' Fills combo item 2 either with folder names (True) or with the open/done states (False). The
    ''' same detail slot is reused for both.
    ''' </summary>
    Private Sub LoadComboData(ByVal Categories As Boolean)

        'load data into combobox status or categories (dependent on caller)

        'purpose of loading categories: select category to which list-entry is tied

        Dim sCmdTxt As String

        If Categories = True Then
            'load categories

            'combobox is sorted by default before name

            sCmdTxt = "SELECT fldCatName FROM tblCategory ORDER BY fldDefault DESC, fldCatName ASC"

            Dim sCmd As SqlCeCommand
            Dim dbR As SqlCeDataReader

            sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
            ' Requires intConDatabase to be open already. The reader is closed before the combo
            ' index is set.
            dbR = sCmd.ExecuteReader


            With CType(detViewInsEditDetails.Items(2), Resco.Controls.ItemComboBox)

                detViewInsEditDetails.Items(2).Label = int_pW_LanguageText.getMessage("lbl_Header_Cat").TrimEnd(" "c)

                .Clear()

                With detViewInsEditDetails
                    Do While dbR.Read
                        'add item
                        CType(.Items(2), Resco.Controls.ItemComboBox).Add(dbR("fldCatName"))
                    Loop
                End With

                dbR.Close()
                dbR.Dispose()
                sCmd.Dispose()

                ' Default folders sort first, so index 0 preselects one. The folder saved in the
                ' previous step is inserted with fldDefault 1.
                .SelectedIndex = 0

                ' Lists have no finish date. The task step shows it again in the other branch.
                detViewInsEditDetails.Items(3).Visible = False

            End With


        Else
            'load state open and close
            With detViewInsEditDetails
                .Items(2).Label = int_pW_LanguageText.getMessage("lbl_Status")
                CType(.Items(2), Resco.Controls.ItemComboBox).Clear()
                ' Open must stay at index 0 and done at index 1. ItemChanged treats index 0 as
                ' open and clears the finish date.
                CType(.Items(2), Resco.Controls.ItemComboBox).Add(int_pW_LanguageText.getMessage("lbl_Open"))
                CType(.Items(2), Resco.Controls.ItemComboBox).Add(int_pW_LanguageText.getMessage("lbl_Done"))
                CType(.Items(2), Resco.Controls.ItemComboBox).SelectedIndex = 0
                .Items(3).Visible = True
            End With

        End If

    End Sub

#End Region

#Region "save"
    ''' <summary>
    ''' Writes the entry for the current step. It returns False without writing when the name is
    ''' empty, and the step then stays as it is. Focusing the hidden "Focus" item first moves focus
    ''' off the field being edited, so its value is committed before it is read.
    ''' </summary>
    Private Function SaveData() As Boolean
        Dim sCmd As SqlCeCommand
        Dim sCmdTxt As String


        'focus selected to set all data within fields for processing
        Me.detViewInsEditDetails.Items("Focus").SetFocus()

        'errorhandling
        'check whether mandatory (name) is empty
        If detViewInsEdit.Items(0).Text = "" Then
            'inform user about empty name
            MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_NoName"), int_pW_LanguageText.getMessage("msgCapt_Error"), _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            'return false
            Return False
        End If

        'fields are given occording to currtype

        Select Case currtype
            Case SectType.Category

                'store values in vars for further processing
                sDemoCat = detViewInsEdit.Items(0).Value

                'build insert-sql
                sCmdTxt = ""
                sCmdTxt = sCmdTxt & "INSERT INTO tblCategory (fldCatName, fldDefault, fldPriority) VALUES ('"
                ' cmdPriorNorm.Tag holds the priority chosen with any of the three buttons: 2
                ' high, 1 normal, 0 low. Doubling single quotes keeps the name inside the SQL
                ' literal, for example O'Hara becomes O''Hara.
                sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "', 1, " & cmdPriorNorm.Tag & ")"

                sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                sCmd.ExecuteNonQuery()
                sCmd.Dispose()

                'announce selection to makke it possible to create next category
                wkCurrCat = sDemoCat

            Case SectType.List

                'store values in vars for further processing
                sDemoList = detViewInsEdit.Items(0).Value

                'build string
                sCmdTxt = "INSERT INTO tblLists (fldListName, fldCat, fldPriority, fldInsert, fldEnds) VALUES ('"
                sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                'add
                sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "', " & cmdPriorNorm.Tag & ", '"
                'add creation
                If detViewInsEditDetails.Items(0).Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                    ' A date left as none is stored as SqlDateTime.MinValue in the sortable "s"
                    ' pattern, which gives '1753-01-01T00:00:00'. A chosen date is written the
                    ' same way, for example '2020-05-03T00:00:00'.
                    sCmdTxt = sCmdTxt & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "', '"
                Else
                    sCmdTxt = sCmdTxt & Format(detViewInsEditDetails.Items(0).Value, "s") & "', '"
                End If
                'add finish
                If detViewInsEditDetails.Items(1).Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                    sCmdTxt = sCmdTxt & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "')"
                Else
                    sCmdTxt = sCmdTxt & Format(detViewInsEditDetails.Items(1).Value, "s") & "')"
                End If

                'create command and execute
                sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                sCmd.ExecuteNonQuery()

                'dispose the variable (clean-up)
                sCmd.Dispose()

                'announce selection to makke it possible to create next category
                wkCurrListName = sDemoList

            Case SectType.Item

                'store values in vars for further processing
                sDemoItem = Me.detViewInsEdit.Items(0).Value

                'build string
                sCmdTxt = "INSERT INTO tblListContent (fldListName, fldItem, fldPriority, fldInsert, fldEnds, fldCat) VALUES ('"
                ' The task is tied to the list and folder by the names saved in the earlier steps,
                ' not by the combo selection.
                sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                'add
                sCmdTxt = sCmdTxt & sDemoItem.Replace("'", "''") & "', " & cmdPriorNorm.Tag & ", '"
                'add creation
                If detViewInsEditDetails.Items(0).Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                    sCmdTxt = sCmdTxt & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "', '"
                Else
                    sCmdTxt = sCmdTxt & Format(detViewInsEditDetails.Items(0).Value, "s") & "', '"
                End If
                'add finish
                If detViewInsEditDetails.Items(1).Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                    sCmdTxt = sCmdTxt & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "', '"
                Else
                    sCmdTxt = sCmdTxt & Format(detViewInsEditDetails.Items(1).Value, "s") & "', '"
                End If
                'add category
                sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "')"

                'create command and execute
                sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                sCmd.ExecuteNonQuery()

                'dispose the variable (clean-up)
                sCmd.Dispose()

        End Select

        'all done, return
        Return True

    End Function


#End Region

#Region "inputevents"
    ''' <summary>
    ''' Handles both detail views. It keeps the status, capitalisation and date rules consistent
    ''' while the user edits.
    ''' </summary>
    Private Sub detViewInsEditDetails_ItemChanged(ByVal sender As Object, ByVal e As Resco.Controls.ItemEventArgs) _
        Handles detViewInsEditDetails.ItemChanged, detViewInsEdit.ItemChanged
        'check type

        'set date to none if status selected is 'open' but not with first section
        If currtype = SectType.Item AndAlso TypeOf e.item Is Resco.Controls.ItemComboBox Then
            ' Status only drives the finish date on the task step. Open clears it, and done sets
            ' today's date in the short date format.
            If CType(e.item, Resco.Controls.ItemComboBox).SelectedIndex = 0 Then
                detViewInsEditDetails.Items(3).Value = Resco.Controls.ItemDateTime.NoneDateTime
            Else
                detViewInsEditDetails.Items(3).Value = Format(Date.Now, intDateFormatShort)
            End If
        End If

        'set capselock for names
        If TypeOf e.item Is Resco.Controls.ItemTextBox Then
            ' Only the first typed character is raised to upper case, so "einkauf" becomes
            ' "Einkauf" and later letters stay as typed.
            If CType(e.item, Resco.Controls.ItemTextBox).Text.Length = 1 Then
                e.item.Value = e.item.Value.ToString.ToUpper
            End If
        End If

        'fullfill rules for dates: startdate can not be smaller than enddate nad one breaks the other if broken
        ' The finish date (item 3) follows the status and takes no part, so reopening keeps the dates.
        If TypeOf e.item Is Resco.Controls.ItemDateTime AndAlso e.Index < 3 Then
            'check whether 'none' or date given
            If e.item.Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                ' Setting either date to none clears both, so a single remaining date is never
                ' stored.
                detViewInsEditDetails.Items(0).Value = Resco.Controls.ItemDateTime.NoneDateTime
                detViewInsEditDetails.Items(1).Value = Resco.Controls.ItemDateTime.NoneDateTime
            ElseIf (e.Index = 0) Then
                'going to set startdate, if currently enddate is none, fit enddate to startdate
                If detViewInsEditDetails.Items(1).Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                    ' Start is never after due. For example, with start 10 and due 5, due becomes
                    ' 10. Setting due to 3 with start 10 pulls start down to 3.
                    detViewInsEditDetails.Items(1).Value = detViewInsEditDetails.Items(0).Value
                Else
                    'check whether set date is before enddate
                    If detViewInsEditDetails.Items(0).Value > detViewInsEditDetails.Items(1).Value Then
                        'set enddate to startdate
                        detViewInsEditDetails.Items(1).Value = detViewInsEditDetails.Items(0).Value
                    End If
                End If
            ElseIf (e.Index = 1) Then
                'going to set enddate, if currently startdate is none, fit startdate to enddate
                If detViewInsEditDetails.Items(0).Value = Resco.Controls.ItemDateTime.NoneDateTime Then
                    detViewInsEditDetails.Items(0).Value = detViewInsEditDetails.Items(1).Value
                Else
                    'check whether set date is after startdate
                    If detViewInsEditDetails.Items(1).Value < detViewInsEditDetails.Items(0).Value Then
                        'set startdate to enddate
                        detViewInsEditDetails.Items(0).Value = detViewInsEditDetails.Items(1).Value
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows the input panel when the name field gets focus. It is never disabled again here.
    ''' </summary>
    Private Sub detViewInsEdit_ItemGotFocus(ByVal sender As Object, ByVal e As Resco.Controls.ItemEventArgs) Handles detViewInsEdit.ItemGotFocus
        'show input panel
        If Me.SIP.Enabled = False Then
            Me.SIP.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Button position decides the action: 0 cancels, 1 accepts, 2 opens help. Setting DialogResult
    ''' closes the form, and the Closing handler then decides what really happens.
    ''' </summary>
    Private Sub tbarMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
        Handles tbarMain.ButtonClick

        'decide which button shall be actioned
        Select Case tbarMain.Buttons.IndexOf(e.Button)
            Case 0
                'cancel
                Me.DialogResult = DialogResult.Cancel
            Case 1
                'accept
                Me.DialogResult = DialogResult.OK
            Case 2
                'help
                Cursor.Current = Cursors.WaitCursor
                'create new frmhelp
                Dim frm As New frm_Help(frm_Help.HelpType.FirstSteps)

                'fire sound
                PlayMenuSound(Soundtype.MenuPopUp)
                'open frmHelp and load help
                frm.ShowDialog()
                frm.Dispose()
        End Select

    End Sub


    ''' <summary>
    ''' Drives the assistant. On cancel it asks whether to delete the database, insert demo entries,
    ''' or go back. On accept it saves the current step and advances by cancelling the close, until
    ''' the task step, where the form really closes.
    ''' </summary>
    Private Sub frm_FirstSteps_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        Dim swCancel As DialogResult
        Dim sCmdTxt As String

        'test whether data should be taken into field
        If DialogResult = Windows.Forms.DialogResult.Cancel Then
            'first section asks to delete database for firstsection
            swCancel = MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_AbortAssist"), int_pW_LanguageText.getMessage("msgCapt_AbortAssistent"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            'first section enables fast return to full status if cancel is pressed -> 
            'all data except this new ones are deleted and section closes

            If swCancel = DialogResult.Yes Then

                'ok, user is aording to cancel
                intConDatabase.Close()
                ' The connection is closed first so the database file is no longer held open when
                ' it is deleted.
                File.Delete(AppPath() & "\dbCheckIt.sdf")
                ' Abort tells the caller that the database no longer exists.
                DialogResult = Windows.Forms.DialogResult.Abort

            ElseIf swCancel = DialogResult.No Then
                'user is not aording to cancel, but he wants to jump to main-section
                'he is probably filling form with real data
                'check which section to jump to and write existing data

                Dim sCmd As SqlCeCommand

                ' Inserts only what is still missing for the step reached. Steps that were already
                ' saved are not written again; the missing entries get the demo names or the names
                ' the user saved before.
                Select Case currtype
                    Case SectType.List
                        sCmdTxt = ""
                        sCmdTxt = sCmdTxt & "INSERT INTO tblLists (fldListName, fldCat) VALUES ('"
                        sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "')"

                        sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                        sCmd.ExecuteNonQuery()
                        sCmd.Dispose()

                        sCmdTxt = "INSERT INTO tblListContent (fldListName, fldItem, fldCat) VALUES ('"
                        sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoItem.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "')"

                        sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                        sCmd.ExecuteNonQuery()
                        sCmd.Dispose()

                        wkCurrListName = sDemoList

                    Case SectType.Item

                        sCmdTxt = "INSERT INTO tblListContent (fldListName, fldItem, fldCat) VALUES ('"
                        sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoItem.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "')"

                        sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                        sCmd.ExecuteNonQuery()
                        sCmd.Dispose()

                    ' Covers Start and Category, where no folder has been saved yet, so folder,
                    ' list and task are all inserted. The folder is inserted as default with
                    ' priority 1.
                    Case Else
                        'insert everything to enhance main overview
                        sCmdTxt = ""
                        sCmdTxt = sCmdTxt & "INSERT INTO tblCategory (fldCatName, fldDefault, fldPriority) VALUES ('"
                        sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "', 1, 1)"

                        sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                        sCmd.ExecuteNonQuery()
                        sCmd.Dispose()

                        sCmdTxt = ""
                        sCmdTxt = sCmdTxt & "INSERT INTO tblLists (fldListName, fldCat) VALUES ('"
                        sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "')"

                        sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                        sCmd.ExecuteNonQuery()
                        sCmd.Dispose()

                        sCmdTxt = "INSERT INTO tblListContent (fldListName, fldItem, fldCat) VALUES ('"
                        sCmdTxt = sCmdTxt & sDemoList.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoItem.Replace("'", "''") & "', '"
                        sCmdTxt = sCmdTxt & sDemoCat.Replace("'", "''") & "')"

                        sCmd = New SqlCeCommand(sCmdTxt, intConDatabase)
                        sCmd.ExecuteNonQuery()
                        sCmd.Dispose()

                        'set startvalues for mainform, which are loaded when the form opens
                        wkCurrCat = sDemoCat
                        ' These names are what the main form starts with.
                        wkCurrListName = sDemoList

                End Select

            Else
                'return to assist by resetting the closeflag
                e.Cancel = True
            End If
        Else
            'just close at user-return
            'but look, wether data should be saved bevore closing
            Select Case currtype
                ' Moves from the intro page to the folder step. The designer parks pnlInsEditOut
                ' hidden at x 256, so it must be made visible and moved into place.
                Case SectType.Start
                    'at start, pnlCtrl needs to replaced by pnlInsEditOut
                    pnlControl.Visible = False
                    pnlInsEditOut.Visible = True
                    pnlInsEditOut.Location = New System.Drawing.Point(0, 24)
                    currtype = SectType.Category
                    'own remove
                    ClearFields()
                    SizeInsertPanel(False)
                    'adjust captions
                    detViewInsEdit.Items(0).Value = sDemoCat
                    'load combofields
                    LoadComboData(False)

                    ' Cancelling the close keeps the form open on the new step.
                    e.Cancel = True

                    'fill in text for better view
                    Me.detViewInsEdit.Items(0).SetFocus()

                Case SectType.Category

                    ' If saving fails, for example because the name is empty, the user stays on
                    ' the same step with the input kept.
                    If SaveData() Then
                        'jump to next section, reload
                        currtype = SectType.List
                        'own remove
                        ClearFields()
                        SizeInsertPanel(True)
                        'adjust captions
                        detViewInsEdit.Items(0).Value = sDemoList
                        'load combofields
                        LoadComboData(True)
                        e.Cancel = True

                    Else
                        'something went wrong bevore saving
                        'so everything stays as it is
                        e.Cancel = True
                    End If

                    'fill in text for better view
                    Me.detViewInsEdit.Items(0).SetFocus()

                Case SectType.List
                    If SaveData() Then
                        'jump to next section, reload
                        currtype = SectType.Item
                        'own remove
                        ClearFields()
                        SizeInsertPanel(True)
                        'adjust captions
                        detViewInsEdit.Items(0).Value = sDemoItem
                        'load combofields
                        LoadComboData(False)
                        e.Cancel = True
                    Else
                        'something went wrong bevore saving
                        'so everything stays as it is
                        e.Cancel = True
                    End If

                    'fill in text for better view
                    Me.detViewInsEdit.Items(0).SetFocus()

                Case SectType.Item
                    'save and close
                    If SaveData() Then
                        ' Only the task step lets the form close after a successful save.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        'something went wrong
                        e.Cancel = True
                    End If

            End Select
        End If

    End Sub

#End Region

#Region "buttons"
    Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdDetails.Click

        If detViewInsEditDetails.Visible = True Then
            SizeInsertPanel(False)
        Else
            SizeInsertPanel(True)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Resets all inputs for a new step. PerformClick on the normal button also resets the priority
    ''' Tag to 1, so a priority from the previous step is not reused.
    ''' </summary>
    Private Sub ClearFields()

        detViewInsEdit.Items(0).Value = ""

        With detViewInsEditDetails
            CType(.Items(0), Resco.Controls.ItemDateTime).Value = Resco.Controls.ItemDateTime.NoneDateTime
            CType(.Items(1), Resco.Controls.ItemDateTime).Value = Resco.Controls.ItemDateTime.NoneDateTime
            CType(.Items(2), Resco.Controls.ItemComboBox).SelectedIndex = 0
            CType(.Items(3), Resco.Controls.ItemDateTime).Value = Resco.Controls.ItemDateTime.NoneDateTime
        End With

        'set priority to normal
        cmdPriorNorm.PerformClick()

    End Sub

#Region "options"

    ''' <summary>
    ''' The three priority buttons act as one choice: the chosen one is drawn flat and highlighted,
    ''' and the others are drawn raised.
    ''' </summary>
    Private Sub cmdPriorNorm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdPriorNorm.Click
        'normal clicked
        cmdPriorNorm.BorderStyle = BorderStyle.FixedSingle
        cmdPriorNorm.BackColor = wkMenuBackColor
        cmdPriorNorm.Tag = 1

        cmdPriorHigh.BorderStyle = BorderStyle.Fixed3D
        cmdPriorHigh.BackColor = wkButtonColor

        cmdPriorLow.BorderStyle = BorderStyle.Fixed3D
        cmdPriorLow.BackColor = wkButtonColor

    End Sub

    Private Sub cmdPriorHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdPriorHigh.Click

        'high clicked
        cmdPriorHigh.BorderStyle = BorderStyle.FixedSingle
        cmdPriorHigh.BackColor = wkMenuBackColor
        ' High priority is stored on the normal button's Tag, because SaveData reads only
        ' cmdPriorNorm.Tag.
        cmdPriorNorm.Tag = 2

        cmdPriorNorm.BorderStyle = BorderStyle.Fixed3D
        cmdPriorNorm.BackColor = wkButtonColor

        cmdPriorLow.BorderStyle = BorderStyle.Fixed3D
        cmdPriorLow.BackColor = wkButtonColor

    End Sub

    Private Sub cmdPriorLow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdPriorLow.Click

        'low clicked
        cmdPriorLow.BorderStyle = BorderStyle.FixedSingle
        cmdPriorLow.BackColor = wkMenuBackColor
        cmdPriorNorm.Tag = 0

        cmdPriorHigh.BorderStyle = BorderStyle.Fixed3D
        cmdPriorHigh.BackColor = wkButtonColor

        cmdPriorNorm.BorderStyle = BorderStyle.Fixed3D
        cmdPriorNorm.BackColor = wkButtonColor

    End Sub

#End Region

    ''' <summary>
    ''' Chooses the layout from height divided by width. A ratio of 1 or more is Normal, for example
    ''' 240x320 gives 1.33. A ratio between 0.75 and 1 is Square. A ratio of 0.75 or less is
    ''' Landscape, for example 320x240 gives exactly 0.75. Any exception leaves the layout
    ''' unchanged.
    ''' </summary>
    Private Sub frm_FirstSteps_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        Try

            'check displaytype
            If (Me.Height / Me.Width > 0.75 And Me.Height / Me.Width < 1) Then
                'being square
                enDispl = DisplType.Square

                'resize pnlControl
                pnlControl.Size = New Size(227, 208)

                'move pnlDescr
                pnlDescr.Location = New Point(0, 88)

                'set autoscale of labelsin pnlControl
                lblAsDescr.Size = New Size(240, 64)

                'make header stretch to full size
                lbl_Header_FirstSteps.Width = 240

                'windows in edit section get stretches also
                pnlInsEdit.Width = 240
                pnlInsEditOut.Width = 240
                lblHeader_Edit.Width = 240

            ElseIf (Me.Height / Me.Width >= 1) Then
                'being normal

                enDispl = DisplType.Normal

                'resize pnlControl
                pnlControl.Size = New Size(240, 208)

                'move pnlDescr
                pnlDescr.Location = New Point(0, 88)

                'set autoscale of labelsin pnlControl
                lblAsDescr.Size = New Size(240, 64)

                'make header stretch to full size
                lbl_Header_FirstSteps.Width = 240

                'windows in edit section get stretches also
                pnlInsEdit.Width = 240
                pnlInsEditOut.Width = 240
                lblHeader_Edit.Width = 240

            Else
                'being smaller
                enDispl = DisplType.Landscape


                'resize pnlControl
                pnlControl.Size = New Size(320, 188)

                'move pnlDescr
                pnlDescr.Location = New Point(0, 72)

                'set autoscale of labelsin pnlControl
                lblAsDescr.Size = New Size(320, 48)

                'make header stretch to full size
                lbl_Header_FirstSteps.Width = 320

                'windows in edit section get stretches also
                pnlInsEdit.Width = 320
                pnlInsEditOut.Width = 320
                lblHeader_Edit.Width = 320
            End If
        Catch ex As Exception
            'if fails, do nothing
        End Try
    End Sub

End Class
