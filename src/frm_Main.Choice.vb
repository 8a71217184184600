' Loads and drives the main form's choice panels: categories, the lists in the current category,
' and the tasks in the current list, all read from a SQL Server Compact database through
' intConDatabase. LoadChoiceData chooses its query from wkCurrSection and fills either ladvChoice
' or ladvList with rows. The click handlers change wkCurrCat, wkCurrSection and the tblConfigs
' record, write to tblCategory, tblLists and tblListContent, and then rebuild the view through
' LoadChoiceData. Each category change that touches several tables runs inside one
' SqlCeTransaction, so the moves and deletes commit or roll back together. Text goes into SQL with
' each single quote doubled; one statement uses a named parameter instead.
Imports System.Data.SqlServerCe

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

#Region "User Interface Loading"
    ''' <summary>
    ''' Rebuilds the rows for the section held in wkCurrSection; any other section value only clears
    ''' ladvChoice. Each branch opens a reader on intConDatabase, adds one row per record in query
    ''' order, then closes and disposes the reader and the command.
    ''' </summary>
    Public Sub LoadChoiceData()
        ladvChoice.DataRows.Clear()
        Select Case wkCurrSection
            Case Sections.Categories
                ladvChoice.DataRows.Clear()
                ' Higher fldPriority comes first, and equal priorities fall back to category name
                ' from A to Z.
                Dim wkSQLText As String = "SELECT * FROM tblCategory ORDER BY fldPriority DESC, fldCatName ASC"
                Dim wkSQLCmd As New SqlCeCommand(wkSQLText, intConDatabase)
                Dim wkSQLDR As SqlCeDataReader = wkSQLCmd.ExecuteReader
                Do While wkSQLDR.Read
                    Dim wkRow As New Resco.Controls.Row(0, 0, 5)
                    wkRow(ColumnCat.OID) = 8
                    wkRow(ColumnCat.Category) = wkSQLDR("fldCatName").ToString
                    ' A fldDefault of 0 puts 13 in the Default cell and any other value puts 12.
                    ' The click handlers below test for 12 to recognise the default category.
                    If wkSQLDR("fldDefault") = 0 Then
                        wkRow(ColumnCat.Default) = 13
                    Else
                        wkRow(ColumnCat.Default) = 12
                    End If
                    wkRow(ColumnCat.ListImg) = 7
                    wkRow(ColumnCat.DeleteImg) = 8
                    ladvChoice.DataRows.Add(wkRow)
                Loop
                wkSQLDR.Close()
                wkSQLDR.Dispose()
                wkSQLCmd.Dispose()

            Case Sections.Lists
                ' The header shows a localized prefix followed by the name of the current
                ' category.
                lblHeader.Text = int_pW_LanguageText.getMessage("lbl_Header_Cat") & wkCurrCat
                ladvList.DataRows.Clear()
                ' Single quotes in the category name are doubled, so a name such as O'Neil ends up
                ' as 'O''Neil' inside the SQL literal.
                Dim wkSQLText As String = "SELECT * FROM tblLists WHERE fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                wkSQLText += " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority DESC, fldListName ASC"
                Dim wkSQLCmd As New SqlCeCommand(wkSQLText, intConDatabase)
                Dim wkSQLDR As SqlCeDataReader = wkSQLCmd.ExecuteReader
                Do While wkSQLDR.Read
                    Dim wkRow As New Resco.Controls.Row(0, 1, 9)
                    wkRow(ColumnList.ListName) = wkSQLDR("fldListName").ToString
                    wkRow(ColumnList.CompletedImg) = 18
                    wkRow(ColumnList.AddItemImg) = 6
                    wkRow(ColumnList.ListImg) = 7
                    wkRow(ColumnList.DeleteImg) = 8
                    ' For each list, a second command counts entries while the outer reader is
                    ' still open. It first counts those with fldBilled = 0, which is the open
                    ' count, and then all entries for the same list and category.
                    wkSQLText = "SELECT COUNT(*) FROM tblListContent WHERE fldListName = '" & wkSQLDR("fldListName").ToString.Replace("'", "''") & "'"
                    wkSQLText += " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' AND fldBilled = 0"
                    Dim wkSQLCmdCount As New SqlCeCommand(wkSQLText, intConDatabase)
                    ' ExecuteScalar returns the COUNT(*) value. A list with 2 open entries out of
                    ' 5 shows "2" plus the localized open label here and "5" plus the sum label
                    ' below.
                    wkRow(ColumnList.CompletedSumOpen) = wkSQLCmdCount.ExecuteScalar.ToString & " " & int_pW_LanguageText.getMessage("lbl_Open")
                    wkSQLText = "SELECT COUNT(*) FROM tblListContent WHERE fldListName = '" & wkSQLDR("fldListName").ToString.Replace("'", "''") & "'"
                    wkSQLText += " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                    ' The same count command is reused by replacing its text, and it is disposed
                    ' once per list after both counts.
                    wkSQLCmdCount.CommandText = wkSQLText
                    wkRow(ColumnList.CompletedSumAll) = wkSQLCmdCount.ExecuteScalar.ToString & " " & int_pW_LanguageText.getMessage("lbl_SumCount")
                    wkSQLCmdCount.Dispose()
                    wkRow(ColumnList.TaskImg) = 22
                    ladvList.DataRows.Add(wkRow)
                Loop
                wkSQLDR.Close()
                wkSQLDR.Dispose()
                wkSQLCmd.Dispose()

            Case Sections.ToDos
                lblHeader.Text = int_pW_LanguageText.getMessage("lbl_Header_List") & wkCurrListName
                ' The add-list button is hidden while the tasks of one list are shown.
                cmdAddList.Visible = False
                ladvList.DataRows.Clear()
                Dim wkSQLText As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
                wkSQLText += " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                ' When excludeCompleteTaskOV is True, only entries with fldBilled = 0 are read;
                ' these are the same entries counted as open in the Lists branch.
                If excludeCompleteTaskOV = True Then
                    wkSQLText += " AND fldBilled = 0"
                End If
                wkSQLText += " ORDER BY fldPriority DESC, fldItem ASC"
                Dim wkSQLCmd As New SqlCeCommand(wkSQLText, intConDatabase)
                Dim wkSQLDR As SqlCeDataReader = wkSQLCmd.ExecuteReader
                Do While wkSQLDR.Read
                    Dim wkRow As New Resco.Controls.Row(3, 4, 9)
                    ' Cells 0 and 1 hold the billed flag and the item text. Cell 2 is left unset,
                    ' and cells 3 to 5 get the start, due and finish date lines.
                    wkRow(0) = wkSQLDR("fldBilled")
                    wkRow(1) = wkSQLDR("fldItem")
                    wkRow(3) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                    ' Each date cell shows the localized none label when the column is DBNull or
                    ' when its text equals the text of SqlDateTime.MinValue. Otherwise the date is
                    ' formatted with intDateFormatShort after the localized prefix.
                    If TypeOf wkSQLDR("fldInsert") Is DBNull Then
                        wkRow(3) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                    Else
                        If wkSQLDR("fldInsert").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                            wkRow(3) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        Else
                            wkRow(3) &= Format(wkSQLDR("fldInsert"), intDateFormatShort)
                        End If
                    End If
                    wkRow(4) = int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                    If TypeOf wkSQLDR("fldEnds") Is DBNull Then
                        wkRow(4) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                    Else
                        If wkSQLDR("fldEnds").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                            wkRow(4) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        Else
                            wkRow(4) &= Format(wkSQLDR("fldEnds"), intDateFormatShort)
                        End If
                    End If
                    wkRow(5) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                    If TypeOf wkSQLDR("fldFinish") Is DBNull Then
                        wkRow(5) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                    Else
                        If wkSQLDR("fldFinish").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                            wkRow(5) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        Else
                            wkRow(5) &= Format(wkSQLDR("fldFinish"), intDateFormatShort)
                        End If
                    End If
                    ' Cells 6 to 8 carry the entry's fldOID, its list name and its note text, with
                    ' a null note becoming text through ToString.
                    wkRow(6) = wkSQLDR("fldOID")
                    wkRow(7) = wkSQLDR("fldListName")
                    wkRow(8) = wkSQLDR("fldNote").ToString
                    ladvList.DataRows.Add(wkRow)
                Loop
                wkSQLDR.Close()
                wkSQLDR.Dispose()
                wkSQLCmd.Dispose()

        End Select
    End Sub
#End Region

#Region "Panel Choice-Navigation"
    ''' <summary>
    ''' Switches to the Lists section. When cmdChoiceBack.Tag holds a row index other than -1, the
    ''' handler also inserts the tasks of wkCurrListName directly under that row of ladvList.
    ''' </summary>
    Private Sub cmdChoiceBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChoiceBack.Click
        If wkCurrSection = Sections.Categories Then
            cmdChoiceBack.Tag = -1
        ElseIf wkCurrSection = Sections.Lists Then
            cmdChoiceBack.Tag = -1
        End If
        ' wkCurrSection is set to Lists before ShowPanels runs, whichever section was active
        ' before.
        wkCurrSection = Sections.Lists
        ShowPanels()
        If Not cmdChoiceBack.Tag = -1 Then
            Dim wkIndex As Integer = CInt(cmdChoiceBack.Tag)
            ' The row at wkIndex must exist in ladvList once ShowPanels has run, otherwise
            ' indexing DataRows throws.
            ladvList.DataRows(wkIndex).Selected = True
            Dim wkSQLText As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
            ' The sort here is priority ascending and item descending. Each row is inserted at
            ' wkIndex + 1, so every new row pushes earlier ones down. Reading A (priority 0) and
            ' then B (priority 2) therefore leaves B directly under the list row with A below it.
            wkSQLText += " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority ASC, fldItem DESC"
            Dim wkSQLCmd As New SqlCeCommand(wkSQLText, intConDatabase)
            Dim wkSQLDR As SqlCeDataReader = wkSQLCmd.ExecuteReader
            Do While wkSQLDR.Read
                Dim wkRow As New Resco.Controls.Row(2, 2, 9)
                wkRow(0) = wkSQLDR("fldBilled")
                wkRow(1) = wkSQLDR("fldItem")
                wkRow(2) = 7
                wkRow(3) = 8
                wkRow(4) = wkSQLDR("fldListName")
                wkRow(5) = wkSQLDR("fldOID")
                ' A fldPriority of 2 puts "!" in cell 6 and a value of 0 puts it in cell 7; any
                ' other value leaves both cells empty.
                If wkSQLDR("fldPriority") = 2 Then
                    wkRow(6) = "!"
                    wkRow(7) = ""
                ElseIf wkSQLDR("fldPriority") = 0 Then
                    wkRow(6) = ""
                    wkRow(7) = "!"
                Else
                    wkRow(6) = ""
                    wkRow(7) = ""
                End If
                ' Open entries (fldBilled = 0) get their start and due dates on two lines joined
                ' by vbCrLf in cell 8. All other entries get only the finish date there.
                If wkSQLDR("fldBilled") = 0 Then
                    wkRow(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                    If TypeOf wkSQLDR("fldInsert") Is DBNull Then
                        wkRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                    Else
                        If wkSQLDR("fldInsert").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                            wkRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        Else
                            wkRow(8) &= Format(wkSQLDR("fldInsert"), intDateFormatShort)
                        End If
                    End If
                    wkRow(8) &= vbCrLf
                    wkRow(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                    If TypeOf wkSQLDR("fldEnds") Is DBNull Then
                        wkRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                    Else
                        If wkSQLDR("fldEnds").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                            wkRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        Else
                            wkRow(8) &= Format(wkSQLDR("fldEnds"), intDateFormatShort)
                        End If
                    End If
                Else
                    wkRow(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                    If TypeOf wkSQLDR("fldFinish") Is DBNull Then
                        wkRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                    Else
                        If wkSQLDR("fldFinish").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                            wkRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        Else
                            wkRow(8) &= Format(wkSQLDR("fldFinish"), intDateFormatShort)
                        End If
                    End If
                End If
                ladvList.DataRows.Insert(wkIndex + 1, wkRow)
            Loop
            wkSQLDR.Close()
            wkSQLDR.Dispose()
            wkSQLCmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Acts on the clicked category cell. The Default cell makes that category the default, ListImg
    ''' opens the edit dialog and DeleteImg deletes the category. Any other cell makes it the
    ''' current category and moves on through cmdChoiceBack.
    ''' </summary>
    Private Sub ladvChoice_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.CellEventArgs) Handles ladvChoice.CellClick
        ' Declared outside the Select so the catch blocks can still dispose or close them.
        Dim wkSQLCmd As SqlCeCommand = Nothing
        Dim wkSQLDR As SqlCeDataReader = Nothing
        Dim wkSQLText As String
        Select Case e.CellIndex
            Case ColumnCat.Default
                ' Clicking a category that already shows 12 does nothing. Otherwise the old
                ' default is cleared and the clicked name is set, both in one transaction, so the
                ' flag moves as a single step or not at all.
                If Not e.CellData = 12 Then
                    ' Only commands whose Transaction is set to wkSQLTrans take part in it, which
                    ' is why each command below is bound before it runs.
                    Dim wkSQLTrans As SqlCeTransaction = intConDatabase.BeginTransaction
                    Try
                        wkSQLText = "Update tblCategory SET fldDefault = 0 WHERE fldDefault = 1"
                        wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                        wkSQLCmd.Transaction = wkSQLTrans
                        wkSQLCmd.ExecuteNonQuery()
                        wkSQLText = "Update tblCategory SET fldDefault = 1 WHERE fldCatName = '" & _
                         e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                        wkSQLCmd.CommandText = wkSQLText
                        wkSQLCmd.ExecuteNonQuery()
                        wkSQLCmd.Dispose()
                        ' The commit comes before LoadChoiceData so the rebuilt rows read the new
                        ' flags.
                        wkSQLTrans.Commit()
                        LoadChoiceData()
                        ladvChoice.EnsureVisible(e.DataRow)
                    Catch exp As Exception
                        MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_UpdateCat"), int_pW_LanguageText.getMessage("msgCapt_Error"), _
                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        wkSQLCmd.Dispose()
                        wkSQLTrans.Rollback()
                    End Try
                    ' The transaction is disposed on both the commit path and the rollback path.
                    wkSQLTrans.Dispose()
                End If
            Case ColumnCat.ListImg
                'Only EDIT
                Dim frmEnter As New frm_Enter(frm_Enter.SectType.Category, True, CStr(e.DataRow(ColumnCat.Category)), "")
                ' The rows are rebuilt only when the edit dialog returns OK.
                If frmEnter.ShowDialog = DialogResult.OK Then
                    LoadChoiceData()
                End If
                frmEnter.Dispose()
            Case ColumnCat.DeleteImg
                ' The default category cannot be deleted, because the No answer below moves lists
                ' and entries into it.
                If e.DataRow(ColumnCat.Default) = 12 Then
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgInf_Standard"), int_pW_LanguageText.getMessage("msgCapt_Info"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    ' Yes deletes the category together with its lists, entries and their linked
                    ' tasks. No keeps the lists and entries by moving them to the default
                    ' category. Cancel, the preselected button, does nothing.
                    Dim wkDialog As DialogResult = MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_DelCat"), int_pW_LanguageText.getMessage("msgCapt_Delete"), _
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                    If wkDialog = DialogResult.No Then
                        Dim wkSQLTrans As SqlCeTransaction = intConDatabase.BeginTransaction
                        Try
                            ' The default name is read inside the same transaction. If no row has
                            ' fldDefault = 1, ExecuteScalar returns Nothing, ToString on it
                            ' throws, and the catch rolls everything back.
                            wkSQLText = "SELECT fldCatName FROM tblCategory WHERE fldDefault = 1"
                            wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                            wkSQLCmd.Transaction = wkSQLTrans
                            Dim wkNewCatName As String = wkSQLCmd.ExecuteScalar.ToString
                            ' Lists are moved first, then their entries, then the category row is
                            ' deleted. After commit, no list or entry still names the removed
                            ' category.
                            wkSQLText = "UPDATE tblLists SET fldCat = '" & wkNewCatName.Replace("'", "''") & "' WHERE fldCat = '"
                            wkSQLText += e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            wkSQLCmd.CommandText = wkSQLText
                            wkSQLCmd.ExecuteNonQuery()
                            wkSQLText = "UPDATE tblListContent SET fldCat = '" & wkNewCatName.Replace("'", "''") & "' WHERE fldCat = '"
                            wkSQLText += e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            wkSQLCmd.CommandText = wkSQLText
                            wkSQLCmd.ExecuteNonQuery()
                            wkSQLText = "DELETE FROM tblCategory WHERE fldCatName = '" & _
                             e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            wkSQLCmd.CommandText = wkSQLText
                            wkSQLCmd.ExecuteNonQuery()
                            wkSQLTrans.Commit()
                            wkSQLTrans.Dispose()
                            wkSQLCmd.Dispose()
                            ' If the deleted category was the current one, wkCurrCat and
                            ' fldLastCatID switch to the default name. This runs after the commit,
                            ' outside the transaction.
                            If wkCurrCat = e.DataRow(ColumnCat.Category) Then
                                wkCurrCat = wkNewCatName
                                ' This update binds the name through a parameter rather than by
                                ' doubling quotes.
                                wkSQLCmd = New SqlCeCommand("UPDATE tblConfigs SET fldLastCatID = @LastCat WHERE fldID = 0", intConDatabase)
                                wkSQLCmd.Parameters.AddWithValue("@LastCat", wkCurrCat)
                                wkSQLCmd.ExecuteNonQuery()
                                wkSQLCmd.Dispose()
                            End If
                        Catch exp As Exception
                            MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_DelCat"), int_pW_LanguageText.getMessage("msgCapt_Error"), _
                              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            wkSQLTrans.Rollback()
                            wkSQLTrans.Dispose()
                            wkSQLCmd.Dispose()
                        End Try
                        ' The category rows are rebuilt whether the move committed or was rolled
                        ' back.
                        LoadChoiceData()
                    ElseIf wkDialog = DialogResult.Yes Then
                        Dim wkSQLTrans As SqlCeTransaction = intConDatabase.BeginTransaction
                        Try
                            ' The outer reader walks every list in the category. For each list,
                            ' its linked tasks are deleted first and then its entries, all through
                            ' commands bound to the same transaction.
                            wkSQLText = "SELECT * FROM tblLists WHERE fldCat = '" & _
                             e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            Dim wkSQLCmdLists As New SqlCeCommand(wkSQLText, intConDatabase)
                            wkSQLCmdLists.Transaction = wkSQLTrans
                            wkSQLDR = wkSQLCmdLists.ExecuteReader
                            Do While wkSQLDR.Read
                                ' TaskEventEnabled is off while tasks are deleted and back on
                                ' before the list's rows are removed, or in the catch when a step fails.
                                TaskEventEnabled = False
                                ' Only entries with a nonzero fldOID are read for task deletion;
                                ' the DELETE below still removes every entry of the list.
                                wkSQLText = "SELECT * FROM tblListContent WHERE fldListName = '" & _
                                    wkSQLDR("fldListName").ToString.Replace("'", "''") & "' AND NOT fldOID = 0"
                                wkSQLText += " AND fldCat = '" & e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                                wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                                wkSQLCmd.Transaction = wkSQLTrans
                                Dim wkSQLDRItems As SqlCeDataReader = wkSQLCmd.ExecuteReader
                                Do While wkSQLDRItems.Read
                                    'Delete Outlook-Item
                                    Dim wkTask As InTheHand.WindowsMobile.PocketOutlook.Task = _
                                     InTheHand.WindowsMobile.PocketOutlook.PimItem.FromItemId(New InTheHand.WindowsMobile.PocketOutlook.ItemId(CType(wkSQLDRItems("fldOID"), Integer)))
                                    wkTask.Delete()
                                Loop
                                wkSQLDRItems.Close()
                                wkSQLDRItems.Dispose()
                                TaskEventEnabled = True
                                ' The per-list command is reused for this DELETE only after its
                                ' item reader has been closed, and then it is disposed.
                                wkSQLText = "DELETE FROM tblListContent WHERE fldListName = '" & _
                                 wkSQLDR("fldListName").ToString.Replace("'", "''") & "'"
                                wkSQLText += " AND fldCat = '" & e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                                wkSQLCmd.CommandText = wkSQLText
                                wkSQLCmd.ExecuteNonQuery()
                                wkSQLCmd.Dispose()
                            Loop
                            ' After the loop, the remaining rows are removed by category alone:
                            ' the lists, any entries still left under the category, and finally
                            ' the category row itself.
                            wkSQLText = "DELETE FROM tblLists WHERE fldCat = '" & _
                             e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                            wkSQLCmd.Transaction = wkSQLTrans
                            wkSQLCmd.ExecuteNonQuery()
                            wkSQLText = "DELETE FROM tblListContent WHERE fldCat = '" & _
                             e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            wkSQLCmd.CommandText = wkSQLText
                            wkSQLCmd.ExecuteNonQuery()
                            wkSQLText = "DELETE FROM tblCategory WHERE fldCatName = '" & _
                             e.DataRow(ColumnCat.Category).ToString.Replace("'", "''") & "'"
                            wkSQLCmd.CommandText = wkSQLText
                            wkSQLCmd.ExecuteNonQuery()
                            ' The commit happens while the outer list reader is still open; the
                            ' reader is closed right after.
                            wkSQLTrans.Commit()
                            wkSQLTrans.Dispose()
                            wkSQLDR.Close()
                            wkSQLDR.Dispose()
                            wkSQLCmdLists.Dispose()
                            wkSQLCmd.Dispose()
                            ' When the current category was deleted, the default category's name
                            ' becomes wkCurrCat and is saved as fldLastCatID.
                            If wkCurrCat = e.DataRow(ColumnCat.Category) Then
                                wkSQLText = "SELECT fldCatName FROM tblCategory WHERE fldDefault = 1"
                                wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                                wkCurrCat = wkSQLCmd.ExecuteScalar.ToString
                                wkSQLText = "UPDATE tblConfigs SET fldLastCatID = '" & _
                                    wkCurrCat.Replace("'", "''") & "' WHERE fldID = 0"
                                wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                                wkSQLCmd.ExecuteNonQuery()
                                wkSQLCmd.Dispose()
                            End If
                        Catch exp As Exception
                            MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_DelCat"), int_pW_LanguageText.getMessage("msgCapt_Error"), _
                              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                            TaskEventEnabled = True
                            wkSQLTrans.Rollback()
                            wkSQLTrans.Dispose()
                            wkSQLDR.Close()
                            wkSQLDR.Dispose()
                            wkSQLCmd.Dispose()
                        End Try
                        ' The category rows are rebuilt after either outcome of the delete.
                        LoadChoiceData()
                    ElseIf wkDialog = DialogResult.Cancel Then

                    End If
                End If
            Case Else
                Cursor.Current = Cursors.WaitCursor
                ' Any other cell selects the category. It becomes wkCurrCat and is stored as
                ' fldLastCatID in the tblConfigs row with fldID = 0.
                wkCurrCat = e.DataRow(ColumnCat.Category).ToString
                wkSQLText = "UPDATE tblConfigs SET fldLastCatID = '" & _
                 wkCurrCat.Replace("'", "''") & "' WHERE fldID = 0"
                wkSQLCmd = New SqlCeCommand(wkSQLText, intConDatabase)
                wkSQLCmd.ExecuteNonQuery()
                wkSQLCmd.Dispose()
                ' PerformClick runs cmdChoiceBack_Click, which switches the section to Lists and
                ' calls ShowPanels.
                cmdChoiceBack.PerformClick()
        End Select
    End Sub

    Private Sub cmdChoiceNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChoiceNew.Click
        Select Case wkCurrSection
            Case Sections.Categories
                'Insert New Category
                Cursor.Current = Cursors.WaitCursor
                Dim frmEnter As New frm_Enter(frm_Enter.SectType.Category, False, "", "")
                If frmEnter.ShowDialog = DialogResult.OK Then
                    LoadChoiceData()
                End If
                frmEnter.Dispose()

            Case Sections.ToDos
                'Insert New Item
                If License.REGISTERED = False Then
                    Dim wkSumItems As Integer
                    Dim wkSQLText As String = "SELECT COUNT(*) AS SumItems FROM tblListContent"
                    Dim wkSQLCmd As New SqlCeCommand(wkSQLText, intConDatabase)
                    wkSumItems = CInt(wkSQLCmd.ExecuteScalar)
                    If wkSumItems >= 3 Then
                        With int_pW_LanguageText
                            MessageBox.Show(.getMessage("msgInf_MaxItems"), .getMessage("msgCapt_NotRegistered"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        End With
                        Exit Sub
                    End If
                End If
                Cursor.Current = Cursors.WaitCursor
                Dim frmEnter As New frm_Enter(frm_Enter.SectType.Item, False, "", wkCurrListName)
                If frmEnter.ShowDialog = DialogResult.OK Then
                    LoadChoiceData()
                End If
                frmEnter.Dispose()

        End Select
    End Sub

    ''' <summary>
    ''' Returns to the category panel by setting the section before calling ShowPanels.
    ''' </summary>
    Private Sub cmdCategory_Click(sender As Object, e As EventArgs) Handles cmdCategory.Click
        wkCurrSection = Sections.Categories
        ShowPanels()
    End Sub

    ''' <summary>
    ''' A click on the header closes the visible advL_MenuSys and resets wkMenuIndex to
    ''' MenuType.None.
    ''' </summary>
    Private Sub lblHeader_Click(sender As Object, e As EventArgs) Handles lblHeader.Click
        If Me.advL_MenuSys.Visible = True Then
            Me.advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        End If
    End Sub

    ''' <summary>
    ''' The same closing rule applies to a click on the main panel.
    ''' </summary>
    Private Sub pnlMainControl_Click(sender As Object, e As EventArgs) Handles pnlMainControl.Click
        If Me.advL_MenuSys.Visible = True Then
            Me.advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        End If
    End Sub

    ''' <summary>
    ''' The same closing rule applies to a plain click on the list control.
    ''' </summary>
    Private Sub ladvList_Click(sender As Object, e As EventArgs) Handles ladvList.Click
        If Me.advL_MenuSys.Visible = True Then
            Me.advL_MenuSys.Visible = False
            wkMenuIndex = MenuType.None
        End If
    End Sub
#End Region

#Region "Var-Init"
#End Region
End Class
