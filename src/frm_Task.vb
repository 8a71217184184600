' Shows the rows of tblListContent for the current list name and category as check boxes, where a
' check means the row is linked to a Pocket Outlook task through a nonzero fldOID. Load sets
' captions and colours, fills the list with LoadData, and only then sets swLoaded. Closing the
' form with any result but Cancel runs SaveData, which creates tasks for newly checked rows and
' deletes tasks for unchecked linked rows, writing the task id or 0 back to fldOID. The header
' check box checks or clears every item, but only after loading has finished.
#Region " Imports "

Imports Microsoft.WindowsCE.Forms
Imports InTheHand.WindowsMobile.PocketOutlook
Imports System.Data.SqlTypes
Imports System.Data.SqlServerCe

#End Region

Public Class frm_Task : Inherits System.Windows.Forms.Form

#Region "Class Variables"

    Dim dset As New DataSet
    ''' <summary>
    ''' Built and disposed inside LoadData; it holds no command between calls.
    ''' </summary>
    Dim rs As SqlCeCommand

    ''' <summary>
    ''' Stays False until LoadData has run, so dtvListName_ItemChanged ignores header changes made
    ''' while the list is being filled.
    ''' </summary>
    Dim swLoaded As Boolean = False

#End Region

#Region "frm Procedures"

    Private Sub frm_Task_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MakeToolbar(tbarMain, tbarType.dialog)
        Call SetCaptions()

        Call SetColors()

        Call LoadData()

        Windows.Forms.Cursor.Current = Cursors.Default

        swLoaded = True

    End Sub

    Private Sub SetCaptions()

        With int_pW_LanguageText

            lblHeader.Text = .getMessage("lbl_Header_Tasks")
            ' LoadData later replaces this text with the bare list name.
            dtvListName.Items(0).Text = .getMessage("lbl_Header_List") & wkCurrListName
            lblTaskDescr.Text = .getMessage("lbl_TaskDescr")

        End With

    End Sub

    Private Sub SetColors()

        Me.pnlControl.BackColor = wkBackColor
        pnlHeader.BackColor = wkMenuBackColor

        dtvListName.BackColor = wkTabHeadColor
        dtvItems.BackColor = wkBackColor

    End Sub

    Private Sub LoadData()

        Dim lDr As SqlCeDataReader
        Dim swNewItem As Boolean
        Dim lSql As String
        ' Get list content
        lSql = "SELECT * FROM tblListContent WHERE fldListName = @ListName"
        lSql += " AND fldCat = @Cat"
        ' When excludeCompleteTaskExport is True, only rows with fldBilled = 0 are listed, so
        ' billed rows can't be linked or unlinked here.
        If excludeCompleteTaskExport = True Then
            lSql += " AND fldBilled = 0"
        End If
        rs = New SqlCeCommand(lSql, intConDatabase)
        rs.Parameters.Add(New SqlCeParameter("@ListName", wkCurrListName))
        rs.Parameters.Add(New SqlCeParameter("@Cat", wkCurrCat))
        lDr = rs.ExecuteReader

        swNewItem = False

        dtvListName.Items(0).Text = wkCurrListName
        CType(dtvListName.Items(0), Resco.Controls.ItemCheckBox).ThreeState = False

        dtvItems.Items.Clear()

        Do While lDr.Read = True
            With dtvItems
                Dim nItem As New Resco.Controls.ItemCheckBox
                nItem.LabelFont = New System.Drawing.Font("Tahoma", 9, System.Drawing.FontStyle.Bold)
                nItem.QuickChange = True
                nItem.Text = CStr(lDr("fldItem"))
                nItem.TextFont = New System.Drawing.Font("Tahoma", 9, System.Drawing.FontStyle.Regular)
                nItem.ThreeState = False
                ' A zero fldOID means no linked task. Tag keeps the task id (0 when unlinked), and
                ' SaveData compares it with the item's new Checked state to decide what to do.
                If lDr("fldOID") = 0 Then
                    nItem.Tag = 0
                    nItem.Checked = False
                    swNewItem = True
                Else
                    nItem.Tag = lDr("fldOID")
                    nItem.Checked = True
                End If
                .Items.Add(nItem)
            End With
        Loop


        ' Set main item on the basis of existing sub items:
        If swNewItem = True Then
            CType(dtvListName.Items(0), Resco.Controls.ItemCheckBox).Checked = False
        Else
            CType(dtvListName.Items(0), Resco.Controls.ItemCheckBox).Checked = True
        End If


        ' Close the datareader
        lDr.Close()
        lDr.Dispose()
        rs.Dispose()


    End Sub

    ''' <summary>
    ''' Checked items with Tag 0 get tasks, and unchecked items with a nonzero Tag lose them.
    ''' Checked linked items and unchecked unlinked items are left alone. Tags aren't refreshed, so
    ''' the method only makes sense once per form. It always returns True.
    ''' </summary>
    Private Function SaveData() As Boolean

        TaskEventEnabled = False

        Dim lDr As SqlCeDataReader
        Dim lSql As String
        Dim dtItem As Resco.Controls.ItemCheckBox

        For Each dtItem In dtvItems.Items
            If dtItem.Checked = True Then
                ' Rows are matched again by item text, list name and category. Each matching row
                ' gets its own task, and each UPDATE sets fldOID on every row with that text, so
                ' with duplicate texts the last task created is the id that stays.
                If dtItem.Tag = 0 Then
                    ' check if item already in tasklist
                    lSql = "SELECT * FROM tblListContent WHERE fldItem = @Item"
                    lSql += " AND fldListName = @ListName"
                    lSql += " AND fldCat = @Cat"
                    Dim cSql As New SqlCeCommand(lSql, intConDatabase)
                    cSql.Parameters.Add(New SqlCeParameter("@Item", dtItem.Text))
                    cSql.Parameters.Add(New SqlCeParameter("@ListName", wkCurrListName))
                    cSql.Parameters.Add(New SqlCeParameter("@Cat", wkCurrCat))

                    lDr = cSql.ExecuteReader
                    Do While lDr.Read = True
                        ' An exception anywhere in a row's block skips the rest of it, including
                        ' the fldOID UPDATE, and the loop goes on with the next row.
                        Try
                            Dim outLTask As New Task
                            outLTask.Subject = lDr("fldItem") & " (" & wkCurrListName & ")"
                            outLTask.Categories = wkCurrCat
                            Dim dtstart As System.DateTime
                            ' A DBNull date, or one whose string equals SqlDateTime.MinValue's
                            ' string, counts as no date. Any other date is formatted with
                            ' intDateFormatShort and parsed back, so only what that format keeps
                            ' survives.
                            If TypeOf (lDr("fldInsert")) Is DBNull Then
                                outLTask.StartDate = Nothing
                                dtstart = Nothing
                            Else
                                If lDr("fldInsert").ToString = SqlDateTime.MinValue.ToString Then
                                    outLTask.StartDate = Nothing
                                    dtstart = Nothing
                                Else
                                    outLTask.StartDate = CDate(Format(lDr("fldInsert"), intDateFormatShort))
                                    dtstart = outLTask.StartDate
                                End If
                            End If
                            ' A missing end date falls back to the start date. When that is also
                            ' missing, the due date is left empty.
                            If TypeOf (lDr("fldEnds")) Is DBNull Then
                                outLTask.DueDate = dtstart
                            Else
                                If lDr("fldEnds").ToString = SqlDateTime.MinValue.ToString Then
                                    outLTask.DueDate = dtstart
                                Else
                                    outLTask.DueDate = CDate(Format(lDr("fldEnds"), intDateFormatShort))
                                End If
                            End If

                            ' fldPriority is cast straight to the Importance enum, so its stored
                            ' integers must match that enum's values.
                            outLTask.Importance = CType(CInt(lDr("fldPriority")), Importance)
                            outLTask.Body = lDr("fldNote").ToString
                            outLTask.Update()

                            ' Complete is set from fldBilled after the first Update, followed by a
                            ' second Update.
                            If lDr("fldBilled") = 0 Then
                                outLTask.Complete = False
                            Else
                                outLTask.Complete = True
                            End If
                            outLTask.Update()

                            ' The task id is read only after both Update calls. Being numeric, it
                            ' is concatenated into the SQL, while the text values go in as
                            ' parameters.
                            lSql = "UPDATE tblListContent SET fldOID = " & outLTask.ItemId.Value & " WHERE fldItem = @Item"
                            lSql += " AND fldListName = @ListName"
                            lSql += " AND fldCat = @Cat"
                            Dim c1Sql As New SqlCeCommand(lSql, intConDatabase)
                            c1Sql.Parameters.Add(New SqlCeParameter("@Item", dtItem.Text))
                            c1Sql.Parameters.Add(New SqlCeParameter("@ListName", wkCurrListName))
                            c1Sql.Parameters.Add(New SqlCeParameter("@Cat", wkCurrCat))
                            c1Sql.ExecuteNonQuery()
                            c1Sql.Dispose()
                        Catch ex As Exception

                        End Try

                    Loop
                    lDr.Close()
                    lDr.Dispose()
                    cSql.Dispose()
                End If

            Else
                If Not dtItem.Tag = 0 Then
                    Try
                        Dim outLTask As Task = Nothing
                        ' A task already gone from the store has nothing to delete, and its link
                        ' is cleared all the same. If Delete throws, the UPDATE is skipped and
                        ' fldOID keeps the old id.
                        Try
                            ' If the stored id no longer resolves, the exception is swallowed and
                            ' outLTask stays Nothing.
                            outLTask = CType(PimItem.FromItemId(New ItemId(CInt(dtItem.Tag))), Task)
                        Catch ex As Exception
                        End Try
                        If outLTask IsNot Nothing Then
                            TaskEventEnabled = False
                            outLTask.Delete()
                        End If
                        lSql = "UPDATE tblListContent SET fldOID = 0 WHERE fldItem = @Item"
                        lSql += " AND fldListName = @ListName"
                        lSql += " AND fldCat = @Cat"
                        Dim c2Sql As New SqlCeCommand(lSql, intConDatabase)
                        c2Sql.Parameters.Add(New SqlCeParameter("@Item", dtItem.Text))
                        c2Sql.Parameters.Add(New SqlCeParameter("@ListName", wkCurrListName))
                        c2Sql.Parameters.Add(New SqlCeParameter("@Cat", wkCurrCat))
                        c2Sql.ExecuteNonQuery()
                        c2Sql.Dispose()
                    Catch ex As Exception
                    End Try

                End If

            End If
        Next

        TaskEventEnabled = True
        Return True

    End Function

#End Region

#Region "Control Events"

    Private Sub tbarMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick

        ' Buttons are told apart by position: 0 cancels, 1 accepts, 2 opens help. Setting
        ' DialogResult on this modal form closes it, which runs frm_Task_Closing.
        Select Case tbarMain.Buttons.IndexOf(e.Button)
            Case 0
                Me.DialogResult = DialogResult.Cancel

            Case 1
                Me.DialogResult = DialogResult.OK

            Case 2

                ' The wait cursor shows while the help form is built. Nothing here sets it back
                ' after ShowDialog returns.
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Dim nWin As New frm_Help(frm_Help.HelpType.Task)

                PlayMenuSound(Soundtype.MenuPopUp)

                nWin.ShowDialog()

        End Select

    End Sub

    Private Sub frm_Task_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Closes the input panel, and the EnabledChanged handler is detached below so it no longer
        ' fires once the form is gone.
        If SIPtask.Enabled = True Then
            SIPtask.Enabled = False
        End If


        ' Cancel, whether from button 0 or set elsewhere, discards every check change. Any other
        ' result saves, and SaveData's True turns it into OK.
        If Me.DialogResult <> DialogResult.Cancel Then
            If SaveData() = True Then
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.Cancel
            End If
        End If

        RemoveHandler SIPtask.EnabledChanged, AddressOf SIP_EnabledChanged

    End Sub

    ''' <summary>
    ''' Turns the input panel off again whenever it is turned on, so it stays closed while this form
    ''' is open.
    ''' </summary>
    Private Sub SIP_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SIPtask.EnabledChanged

        If SIPtask.Enabled Then
            SIPtask.Enabled = False
        End If

    End Sub

    Private Sub dtvListName_ItemChanged(ByVal sender As Object, ByVal e As Resco.Controls.ItemEventArgs) Handles dtvListName.ItemChanged

        ' Without the swLoaded guard, a header change made during LoadData could overwrite the
        ' Checked states just read from fldOID.
        If swLoaded = True Then
            If CType(dtvListName.Items(0), Resco.Controls.ItemCheckBox).Checked = True Then
                For Each dtItem As Resco.Controls.ItemCheckBox In dtvItems.Items
                    dtItem.Checked = True
                Next
            Else
                For Each dtItem As Resco.Controls.ItemCheckBox In dtvItems.Items
                    dtItem.Checked = False
                Next
            End If
        End If

    End Sub


#End Region

    Private Sub frm_Task_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Try
            ' The Height/Width ratio picks the layout. For example, 320/240 = 1.33 falls in the
            ' tall branch, 240/320 = 0.75 is not above 0.75 so it takes the wide 320 branch, and
            ' 240/260 = 0.92 takes the middle branch. Floating division with Width 0 gives
            ' Infinity (tall) or NaN (wide) and throws no error.
            If (Me.Height / Me.Width) > 0.75 And (Me.Height / Me.Width) < 1 Then
                pnlHeader.Width = 240
                lblHeader.Width = 240
                pnlControl.Size = New Size(240, 188)
                lblTaskDescr.Size = New Size(240, 48)
                dtvItems.Size = New Size(240, 102)
                dtvItems.Location = New System.Drawing.Point(0, 88)

                dtvListName.Width = 240
                dtvListName.Location = New System.Drawing.Point(0, 72)
            ElseIf (Me.Height / Me.Width) >= 1 Then
                pnlHeader.Width = 240
                lblHeader.Width = 240
                pnlControl.Size = New Size(240, 268)
                lblTaskDescr.Size = New Size(240, 48)

                dtvItems.Size = New Size(240, 182)
                dtvItems.Location = New System.Drawing.Point(0, 88)

                dtvListName.Width = 240
                dtvListName.Location = New System.Drawing.Point(0, 72)
            Else
                pnlHeader.Width = 320
                lblHeader.Width = 320
                pnlControl.Size = New Size(320, 188)
                lblTaskDescr.Size = New Size(320, 32)
                dtvItems.Size = New Size(320, 118)
                dtvItems.Location = New System.Drawing.Point(0, 72)

                dtvListName.Width = 320
                dtvListName.Location = New System.Drawing.Point(0, 56)
            End If
        Catch ex As Exception
        End Try


    End Sub
End Class
