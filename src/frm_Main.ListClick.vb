' Handles every tap on ladvList, the Resco AdvancedList on the main form, by branching first on
' the tapped row's template and then on the tapped cell. Templates 0 and 1 are list rows, template
' 2 rows are the items of one list shown directly beneath it, and templates 3 and 4 are history
' item rows with their own cell layout. Every change goes straight to the SQL CE database through
' intConDatabase, filtered by list name and the shared category wkCurrCat, and linked tasks are
' kept in step through clsTask. After a dialog returns OK, LoadChoiceData rebuilds the grid, and
' the handler then reselects the list row and reinserts that list's items under it itself.
Imports OpenNETCF.Windows.Forms
Imports System.Data.SqlServerCe
Imports Resco.Controls.AdvancedList
Imports System.Runtime.Remoting
Imports InTheHand.WindowsMobile.PocketOutlook
Imports cylaRia.int.ColorSelector
Imports System.Media


Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The tapped row is e.DataRow and the tapped cell e.CellIndex. List rows are addressed through
    ''' ColumnList cell numbers, while item rows use the fixed cell numbers 0 to 8 that the fill
    ''' loops below assign.
    ''' </summary>
    Private Sub ladvList_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.CellEventArgs) Handles ladvList.CellClick

        ' The code treats template 0 as a collapsed list row and template 1 as an expanded one. A
        ' tap on the body of a template-0 row selects it and inserts its items, and the same tap
        ' on a template-1 row removes them and deselects it.
        Select Case e.DataRow.CurrentTemplateIndex

            Case 0 'Data is List


                ' wkCurrListName is set before ShowPanels runs, so the list name is in place when
                ' the to-do section is laid out.
                If e.CellIndex = ColumnList.CompletedImg Then  'Goto List

                    ' The back button's Tag records where to return: -1 when leaving from a
                    ' collapsed row here, and the tapped row index when leaving from an expanded
                    ' row in the template-1 branch.
                    cmdChoiceBack.Tag = -1

                    wkCurrListName = e.DataRow(ColumnList.ListName)
                    wkCurrSection = Sections.ToDos
                    ShowPanels()

                ElseIf e.CellIndex = ColumnList.AddItemImg Then 'Add new Item

                    wkCurrListName = e.DataRow(ColumnList.ListName)

                    ' Without registration, the whole table, and not just this list, may hold at
                    ' most three items. With three rows already in tblListContent across any
                    ' lists, the count is 3, the message is shown, and the handler returns before
                    ' the dialog opens, which also skips EnsureVisible at the end.
                    If Not License.REGISTERED Then
                        Dim sqlStr As String = "SELECT COUNT(*) AS SumItems FROM tblListContent"
                        Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                        Dim wkCounter As Integer
                        ' ExecuteScalar returns the COUNT(*) value as an Object, and the
                        ' assignment converts it to an Integer.
                        wkCounter = sqlCom.ExecuteScalar
                        If wkCounter >= 3 Then
                            With int_pW_LanguageText
                                MessageBox.Show(.getMessage("msgInf_MaxItems"), .getMessage("msgCapt_NotRegistered"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                            End With
                            Exit Sub
                        End If
                    End If

                    Cursor.Current = Cursors.WaitCursor
                    ' The item dialog gets False and an empty text here, against True and the item
                    ' text in the template-2 edit path. On OK only LoadChoiceData runs: unlike the
                    ' template-1 path, no items are reinserted under the list afterwards.
                    Dim wkEnter As New frm_Enter(frm_Enter.SectType.Item, False, "", wkCurrListName)
                    ' Cancelling the dialog leaves the list as it was.
                    If wkEnter.ShowDialog = DialogResult.OK Then
                        LoadChoiceData()
                    End If
                    wkEnter.Dispose()
                    ' The SIP is switched off if it is still enabled once the dialog has been
                    ' disposed.
                    If SIP.Enabled Then
                        SIP.Enabled = False
                    End If
                ElseIf e.CellIndex = ColumnList.ListImg Then  'Rename List

                    Cursor.Current = Cursors.WaitCursor
                    wkCurrListName = e.DataRow(ColumnList.ListName)
                    ' Renaming from a collapsed row only calls LoadChoiceData on OK. The
                    ' template-1 branch also searches for the renamed list and refills its items.
                    Dim wkEnter As New frm_Enter(frm_Enter.SectType.List, True, , wkCurrListName)
                    If wkEnter.ShowDialog = DialogResult.OK Then
                        LoadChoiceData()
                    End If
                    wkEnter.Dispose()

                ElseIf e.CellIndex = ColumnList.DeleteImg Then  'Delete List

                    ' Deleting a list removes, in this order, the tasks linked to its items, the
                    ' items in tblListContent and the list row in tblLists, each limited to
                    ' wkCurrCat. The task ids are read first because they are stored on the item
                    ' rows that the second step deletes.
                    If MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_DelList"), int_pW_LanguageText.getMessage("msgCapt_Delete"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        ' TaskEventEnabled is cleared for exactly the span of the DelTask calls
                        ' and set again once the reader is closed.
                        TaskEventEnabled = False
                        '-----Check and Del Task Data if existing
                        Dim sqlStr As String
                        Dim sqlCom As SqlCeCommand
                        Dim sqlRead As SqlCeDataReader
                        ' Only items with a nonzero fldOID are read, since the code treats 0 as no
                        ' linked task. Every value placed in the SQL text has its quotes doubled,
                        ' so a list named Car's parts is written as 'Car''s parts'.
                        sqlStr = "SELECT * FROM tblListContent WHERE fldListName = '" & e.DataRow(ColumnList.ListName).ToString.Replace("'", "''") & "'"
                        sqlStr = sqlStr & "AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' AND NOT fldOID = 0"
                        sqlCom = New SqlCeCommand(sqlStr, intConDatabase)
                        sqlRead = sqlCom.ExecuteReader
                        While sqlRead.Read
                            ' Each linked task is deleted through clsTask while the reader walks
                            ' the items. The reader is closed before either DELETE statement runs.
                            clsTask.DelTask(sqlRead("fldOID"))
                        End While
                        sqlRead.Close()
                        sqlRead.Dispose()
                        TaskEventEnabled = True
                        ' After the tasks, every item of the list in this category is deleted,
                        ' whether or not it had a task.
                        sqlStr = "DELETE FROM tblListContent WHERE fldListName = '" & e.DataRow(ColumnList.ListName).ToString.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        sqlCom = New SqlCeCommand(sqlStr, intConDatabase)
                        sqlCom.ExecuteNonQuery()
                        ' The list row itself goes last. LoadChoiceData is then called so the grid
                        ' is rebuilt from the tables.
                        sqlStr = "DELETE FROM tblLists WHERE fldListName = '" & e.DataRow(ColumnList.ListName).ToString.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        sqlCom = New SqlCeCommand(sqlStr, intConDatabase)
                        sqlCom.ExecuteNonQuery()
                        sqlCom.Dispose()
                        LoadChoiceData()
                    End If
                Else


                    ' wkRow is taken from the previously selected row before the tapped row is
                    ' selected, so the loop below collapses the list that was open before.
                    ' Example: list A sits at 1 with items at 2 and 3, and list B at 4 is tapped;
                    ' wkRow is 1, rows 2 and 3 are removed, and B moves up to 2.
                    Dim wkRow As Integer = ladvList.DataRows.IndexOf(ladvList.SelectedRow)
                    ' The tapped row is selected before the collapse so that its new index can be
                    ' found afterwards through SelectedRow.
                    e.DataRow.Selected = True
                    ' The guard and the Exit Do keep wkRow + 1 inside DataRows. When the open list
                    ' is the last row, or its last item has just been removed, there is no
                    ' following row to test.
                    If wkRow <> ladvList.DataRows.Count - 1 Then
                        Do While ladvList.DataRows(wkRow + 1).CurrentTemplateIndex = 2
                            ladvList.DataRows.RemoveAt(wkRow + 1)
                            If wkRow = ladvList.DataRows.Count - 1 Then Exit Do
                        Loop
                    End If
                    ' Removing rows shifts the tapped row upward, so its index is read again. In
                    ' the example above, wkRow becomes 2 and B's items are inserted from index 3.
                    wkRow = ladvList.DataRows.IndexOf(ladvList.SelectedRow)

                    wkCurrListName = e.DataRow(ColumnList.ListName).ToString
                    ' Only items of the tapped list in the current category are read, sorted by
                    ' fldPriority ascending and then fldItem descending.
                    Dim sqlStr As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
                    sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority ASC, fldItem DESC"
                    Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                    ' Each reader row becomes one template-2 row. An empty list adds nothing and
                    ' leaves the list row selected with no items under it.
                    Dim sqlRead As SqlCeDataReader = sqlCom.ExecuteReader
                    While sqlRead.Read
                        ' The row uses template 2, which the collapse loops look for, and holds
                        ' nine cells: 0 done flag, 1 item text, 4 list name, 5 task id, 6 and 7
                        ' priority marks, and 8 date text. Cells 2 and 3 get the fixed values 7
                        ' and 8.
                        Dim wkRowData As New Resco.Controls.Row(2, 2, 9)
                        ' fldBilled is copied unchanged. The toggle branch compares it with 0, so
                        ' 0 means open and any other value means done.
                        wkRowData(0) = sqlRead("fldBilled")
                        wkRowData(1) = sqlRead("fldItem")
                        wkRowData(2) = 7
                        wkRowData(3) = 8
                        wkRowData(4) = sqlRead("fldListName")
                        wkRowData(5) = sqlRead("fldOID")
                        ' Priority 2 puts "!" in cell 6, priority 0 puts "!" in cell 7, and any
                        ' other value leaves both cells empty.
                        If sqlRead("fldPriority") = 2 Then
                            wkRowData(6) = "!"
                            wkRowData(7) = ""
                        ElseIf sqlRead("fldPriority") = 0 Then
                            wkRowData(6) = ""
                            wkRowData(7) = "!"
                        Else
                            wkRowData(6) = ""
                            wkRowData(7) = ""
                        End If
                        ' An open item (fldBilled 0) shows its start and due dates on two lines,
                        ' while a done item shows only its finish date.
                        If sqlRead("fldBilled") = 0 Then
                            wkRowData(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                            If TypeOf (sqlRead("fldInsert")) Is DBNull Then
                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                            Else
                                ' A stored SqlDateTime.MinValue counts as no date, the same as
                                ' NULL. The test compares the text forms of the column value and
                                ' of MinValue, so both go through ToString under the same culture.
                                Select Case sqlRead("fldInsert").ToString
                                    Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                        wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Case Else
                                        wkRowData(8) &= Format(sqlRead("fldInsert"), intDateFormatShort)
                                End Select
                            End If
                            ' vbNewLine splits cell 8 into two lines, with the start date above
                            ' and the due date below.
                            wkRowData(8) &= vbNewLine
                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                            If TypeOf sqlRead("fldEnds") Is DBNull Then
                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                            Else
                                Select Case sqlRead("fldEnds").ToString
                                    Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                        wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Case Else
                                        wkRowData(8) &= Format(sqlRead("fldEnds"), intDateFormatShort)
                                End Select
                            End If
                        Else
                            ' fldFinish holds the GetDate() time written when the item was toggled
                            ' to done.
                            wkRowData(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                            If TypeOf (sqlRead("fldFinish")) Is DBNull Then
                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                            Else
                                Select Case sqlRead("fldFinish").ToString
                                    Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                        wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Case Else
                                        wkRowData(8) &= Format(sqlRead("fldFinish"), intDateFormatShort)
                                End Select
                            End If
                        End If
                        ' Every row is inserted at wkRow + 1, which pushes the rows inserted
                        ' before it further down, so the reader order appears reversed on screen.
                        ' Example: priorities read as 0, 1, 2 are displayed as 2, 1, 0, so
                        ' priority 2 items come first and, within one priority, item texts run in
                        ' ascending order.
                        ladvList.DataRows.Insert(wkRow + 1, wkRowData)

                    End While
                    sqlRead.Close()
                    sqlRead.Dispose()
                    sqlCom.Dispose()
                End If

            Case 1 'Data is ToDo


                If e.CellIndex = ColumnList.CompletedImg Then 'Goto Liste

                    wkCurrListName = e.DataRow(ColumnList.ListName)
                    ' From an expanded row the back button's Tag keeps the tapped row index rather
                    ' than -1.
                    cmdChoiceBack.Tag = e.RowIndex

                    wkCurrSection = Sections.ToDos
                    ShowPanels()

                ElseIf e.CellIndex = ColumnList.AddItemImg Then 'Add new Item


                    ' The row index is kept across LoadChoiceData. The code expects the list to
                    ' sit at the same index after the rebuild and selects that row again.
                    Dim wkRowIndex As Integer = e.RowIndex

                    wkCurrListName = e.DataRow(ColumnList.ListName)

                    ' This is the same three-item limit as for collapsed rows, counted across the
                    ' whole table.
                    If Not License.REGISTERED Then
                        Dim sqlStr As String = "SELECT COUNT(*) AS SumItems FROM tblListContent"
                        Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                        Dim wkCounter As Integer
                        wkCounter = sqlCom.ExecuteScalar
                        If wkCounter >= 3 Then
                            With int_pW_LanguageText
                                MessageBox.Show(.getMessage("msgInf_MaxItems"), .getMessage("msgCapt_NotRegistered"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                            End With
                            Exit Sub
                        End If
                    End If

                    Cursor.Current = Cursors.WaitCursor
                    Dim wkEnter As New frm_Enter(frm_Enter.SectType.Item, False, , wkCurrListName)
                    If wkEnter.ShowDialog = DialogResult.OK Then
                        LoadChoiceData()
                        ' Reselecting by the saved index puts the list row back in the selected
                        ' state before its items are inserted at wkRowIndex + 1.
                        ladvList.DataRows(wkRowIndex).Selected = True
                        wkCurrListName = e.DataRow(ColumnList.ListName).ToString
                        ' The fill loop that follows builds rows exactly as the template-0 expand
                        ' path does. The handler holds five copies of this loop, so a change to
                        ' the item cell layout must be made in all five.
                        Dim sqlStr As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority ASC, fldItem DESC"
                        Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                        Dim sqlRead As SqlCeDataReader = sqlCom.ExecuteReader
                        While sqlRead.Read
                            Dim wkRowData As New Resco.Controls.Row(2, 2, 9)
                            wkRowData(0) = sqlRead("fldBilled")
                            wkRowData(1) = sqlRead("fldItem")
                            wkRowData(2) = 7
                            wkRowData(3) = 8
                            wkRowData(4) = sqlRead("fldListName")
                            wkRowData(5) = sqlRead("fldOID")
                            If sqlRead("fldPriority") = 2 Then
                                wkRowData(6) = "!"
                                wkRowData(7) = ""
                            ElseIf sqlRead("fldPriority") = 0 Then
                                wkRowData(6) = ""
                                wkRowData(7) = "!"
                            Else
                                wkRowData(6) = ""
                                wkRowData(7) = ""
                            End If
                            If sqlRead("fldBilled") = 0 Then
                                wkRowData(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                                If TypeOf (sqlRead("fldInsert")) Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldInsert").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldInsert"), intDateFormatShort)
                                    End Select
                                End If
                                wkRowData(8) &= vbNewLine
                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                                If TypeOf sqlRead("fldEnds") Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldEnds").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldEnds"), intDateFormatShort)
                                    End Select
                                End If
                            Else
                                wkRowData(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                                If TypeOf (sqlRead("fldFinish")) Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldFinish").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldFinish"), intDateFormatShort)
                                    End Select
                                End If
                            End If
                            ' Each item is inserted at wkRowIndex + 1, giving the same reversed
                            ' order as the expand path, with priority 2 items first.
                            ladvList.DataRows.Insert(wkRowIndex + 1, wkRowData)

                        End While
                        sqlRead.Close()
                        sqlRead.Dispose()
                        sqlCom.Dispose()
                    End If
                    wkEnter.Dispose()
                    If SIP.Enabled Then
                        SIP.Enabled = False
                    End If
                ElseIf e.CellIndex = ColumnList.ListImg Then  'Rename List

                    ' The rebuild can move the list, so its row is found again by its name; it
                    ' stays -1 when the list has moved to another folder.
                    Dim wkRowIndex As Integer = -1
                    Cursor.Current = Cursors.WaitCursor
                    wkCurrListName = e.DataRow(ColumnList.ListName)
                    Dim wkEnter As New frm_Enter(frm_Enter.SectType.List, True, , wkCurrListName)
                    If wkEnter.ShowDialog = DialogResult.OK Then
                        LoadChoiceData()
                        ' Any exception while reselecting or refilling the items is discarded. The
                        ' rename done in the dialog stays in effect and the list simply shows
                        ' collapsed, as it does when the list has moved to another folder.
                        Try
                            For Each wkRowScan As Resco.Controls.Row In ladvList.DataRows
                                ' The category test does not depend on the scanned row, so it lets
                                ' every name match through or none at all. Because the loop has no
                                ' Exit For, the last matching row wins.
                                If wkRowScan(ColumnList.ListName) = wkCurrListName And wkEnter.detViewInsEditDetails.Items(2).Value = wkCurrCat Then wkRowIndex = ladvList.DataRows.IndexOf(wkRowScan)
                            Next
                            ladvList.DataRows(wkRowIndex).Selected = True

                            ' wkCurrListName has followed a rename in the dialog.
                            Dim sqlStr As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
                            sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority ASC, fldItem DESC"
                            Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                            Dim sqlRead As SqlCeDataReader = sqlCom.ExecuteReader
                            While sqlRead.Read
                                Dim wkRowData As New Resco.Controls.Row(2, 2, 9)
                                wkRowData(0) = sqlRead("fldBilled")
                                wkRowData(1) = sqlRead("fldItem")
                                wkRowData(2) = 7
                                wkRowData(3) = 8
                                wkRowData(4) = sqlRead("fldListName")
                                wkRowData(5) = sqlRead("fldOID")
                                If sqlRead("fldPriority") = 2 Then
                                    wkRowData(6) = "!"
                                    wkRowData(7) = ""
                                ElseIf sqlRead("fldPriority") = 0 Then
                                    wkRowData(6) = ""
                                    wkRowData(7) = "!"
                                Else
                                    wkRowData(6) = ""
                                    wkRowData(7) = ""
                                End If
                                If sqlRead("fldBilled") = 0 Then
                                    wkRowData(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                                    If TypeOf (sqlRead("fldInsert")) Is DBNull Then
                                        wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Else
                                        Select Case sqlRead("fldInsert").ToString
                                            Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                            Case Else
                                                wkRowData(8) &= Format(sqlRead("fldInsert"), intDateFormatShort)
                                        End Select
                                    End If
                                    wkRowData(8) &= vbNewLine
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                                    If TypeOf sqlRead("fldEnds") Is DBNull Then
                                        wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Else
                                        Select Case sqlRead("fldEnds").ToString
                                            Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                            Case Else
                                                wkRowData(8) &= Format(sqlRead("fldEnds"), intDateFormatShort)
                                        End Select
                                    End If
                                Else
                                    wkRowData(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                                    If TypeOf (sqlRead("fldFinish")) Is DBNull Then
                                        wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Else
                                        Select Case sqlRead("fldFinish").ToString
                                            Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                            Case Else
                                                wkRowData(8) &= Format(sqlRead("fldFinish"), intDateFormatShort)
                                        End Select
                                    End If
                                End If
                                ' When the scan matched several rows, the items are inserted under
                                ' the last of them.
                                ladvList.DataRows.Insert(wkRowIndex + 1, wkRowData)
                            End While
                            sqlRead.Close()
                            sqlRead.Dispose()
                            sqlCom.Dispose()
                        Catch ex As Exception
                        End Try
                    End If
                    wkEnter.Dispose()
                    If SIP.Enabled Then
                        SIP.Enabled = False
                    End If
                ElseIf e.CellIndex = ColumnList.DeleteImg Then  'Delete List

                    If MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_DelList"), int_pW_LanguageText.getMessage("msgCapt_Delete"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        ' Deletion follows the same order as for collapsed rows: tasks first, then
                        ' items, then the list row.
                        TaskEventEnabled = False
                        '-----Check and Del Task Data if existing
                        Dim sqlStr As String
                        Dim sqlCom As SqlCeCommand
                        Dim sqlRead As SqlCeDataReader
                        sqlStr = "SELECT * FROM tblListContent WHERE fldListName = '" & e.DataRow(ColumnList.ListName).ToString.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' AND NOT fldOID = 0"
                        sqlCom = New SqlCeCommand(sqlStr, intConDatabase)
                        sqlRead = sqlCom.ExecuteReader
                        While sqlRead.Read
                            clsTask.DelTask(sqlRead("fldOID"))
                        End While
                        sqlRead.Close()
                        sqlRead.Dispose()
                        TaskEventEnabled = True
                        sqlStr = "DELETE FROM tblListContent WHERE fldListName = '" & e.DataRow(ColumnList.ListName).ToString.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        sqlCom = New SqlCeCommand(sqlStr, intConDatabase)
                        sqlCom.ExecuteNonQuery()
                        sqlStr = "DELETE FROM tblLists WHERE fldListName = '" & e.DataRow(ColumnList.ListName).ToString.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        sqlCom = New SqlCeCommand(sqlStr, intConDatabase)
                        sqlCom.ExecuteNonQuery()
                        sqlCom.Dispose()
                        LoadChoiceData()
                    End If
                ElseIf e.CellIndex = ColumnList.TaskImg Then 'Add/Edit Task

                    ' Same capture-rebuild-refill sequence as for adding an item, with the list
                    ' name taken from the tapped row.
                    Dim wkRowIndex As Integer = e.RowIndex
                    wkCurrListName = e.DataRow(ColumnList.ListName)
                    Cursor.Current = Cursors.WaitCursor
                    Dim wkTask As New frm_Task
                    ' wkCurrListName is set before the task dialog opens and is reused for the
                    ' item query afterwards. Only OK triggers the rebuild and the refill.
                    If wkTask.ShowDialog = DialogResult.OK Then
                        LoadChoiceData()
                        ' Reselecting by the saved index expects the rebuild to have kept the list
                        ' at that position.
                        ladvList.DataRows(wkRowIndex).Selected = True
                        Dim sqlStr As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority ASC, fldItem DESC"
                        Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                        Dim sqlRead As SqlCeDataReader = sqlCom.ExecuteReader
                        While sqlRead.Read
                            Dim wkRowData As New Resco.Controls.Row(2, 2, 9)
                            wkRowData(0) = sqlRead("fldBilled")
                            wkRowData(1) = sqlRead("fldItem")
                            wkRowData(2) = 7
                            wkRowData(3) = 8
                            wkRowData(4) = sqlRead("fldListName")
                            wkRowData(5) = sqlRead("fldOID")
                            If sqlRead("fldPriority") = 2 Then
                                wkRowData(6) = "!"
                                wkRowData(7) = ""
                            ElseIf sqlRead("fldPriority") = 0 Then
                                wkRowData(6) = ""
                                wkRowData(7) = "!"
                            Else
                                wkRowData(6) = ""
                                wkRowData(7) = ""
                            End If
                            If sqlRead("fldBilled") = 0 Then
                                wkRowData(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                                If TypeOf (sqlRead("fldInsert")) Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldInsert").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldInsert"), intDateFormatShort)
                                    End Select
                                End If
                                wkRowData(8) &= vbNewLine
                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                                If TypeOf sqlRead("fldEnds") Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldEnds").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldEnds"), intDateFormatShort)
                                    End Select
                                End If
                            Else
                                wkRowData(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                                If TypeOf (sqlRead("fldFinish")) Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldFinish").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldFinish"), intDateFormatShort)
                                    End Select
                                End If
                            End If
                            ladvList.DataRows.Insert(wkRowIndex + 1, wkRowData)

                        End While
                        sqlRead.Close()
                        sqlRead.Dispose()
                        sqlCom.Dispose()
                    End If
                    wkTask.Dispose()
                    wkTask = Nothing
                    If SIP.Enabled Then
                        SIP.Enabled = False
                    End If
                Else


                    ' Here e.RowIndex is the tapped expanded row itself. The loop removes the
                    ' template-2 rows that follow it and stops at the first row of another
                    ' template or at the end of DataRows.
                    Dim wkRow As Integer = e.RowIndex
                    If wkRow <> ladvList.DataRows.Count - 1 Then
                        Do While ladvList.DataRows(wkRow + 1).CurrentTemplateIndex = 2
                            ladvList.DataRows.RemoveAt(wkRow + 1)
                            If wkRow = ladvList.DataRows.Count - 1 Then Exit Do
                        Loop
                    End If
                    ' Deselecting after the removal leaves no list selected. The template-0 expand
                    ' path uses the selected row to find which items to collapse.
                    e.DataRow.Selected = False
                End If

            ' Template-2 rows are the item rows inserted by the fill loops, so their cells follow
            ' that layout: 0 done flag, 1 item text, 4 list name, 5 task id, and 8 date text.
            Case 2

                If e.CellIndex = 0 Then  'OpenToggle Status

                    ' Cell 0 toggles the done state: a row showing 0 is marked done with the
                    ' database's GetDate() time, and any other value reopens it.
                    If e.DataRow(0) = 0 Then
                        ' The item is matched by list name, item text and category, so any other
                        ' item with the same text in that list and category is updated as well.
                        Dim wkSqlStr As String = "UPDATE tblListContent SET fldBilled = 1, fldFinish = GetDate() WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(4).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        cmdSql.ExecuteNonQuery()
                        cmdSql.Dispose()
                        e.DataRow(0) = 1
                        ' The finish text shows the device's Date.Now. It is not read back from
                        ' the GetDate() value just stored, so the two can differ slightly.
                        e.DataRow(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " " & Format(Date.Now, intDateFormatShort)
                        ' A linked task (cell 5 nonzero) is given the same checked state through
                        ' clsTask.
                        If Not e.DataRow(5) = 0 Then clsTask.UpdateCheckState(e.DataRow(5).ToString, True)
                    Else
                        ' Reopening writes SqlDateTime.MinValue, in the sortable "s" format, into
                        ' fldFinish rather than NULL. The display code reads that value as no
                        ' date.
                        Dim wkSqlStr As String = "UPDATE tblListContent SET fldBilled = 0, fldFinish = '"
                        wkSqlStr &= Format(Data.SqlTypes.SqlDateTime.MinValue.Value, "s") & "' WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(4).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        cmdSql.ExecuteNonQuery()
                        ' The same command object is reused to read fldInsert and fldEnds, so cell
                        ' 8 can be rebuilt in the two-line start and due form of an open item.
                        wkSqlStr = "SELECT fldInsert, fldEnds FROM tblListContent WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(4).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        cmdSql.CommandText = wkSqlStr
                        Dim sqlRead As SqlCeDataReader = cmdSql.ExecuteReader
                        ' If several rows match, each pass overwrites cell 8 and the last row read
                        ' wins. If none match, cell 8 keeps the finish text it already had.
                        While sqlRead.Read
                            e.DataRow(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                            If TypeOf (sqlRead("fldInsert")) Is DBNull Then
                                e.DataRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                            Else
                                Select Case sqlRead("fldInsert").ToString
                                    Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                        e.DataRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Case Else
                                        e.DataRow(8) &= Format(sqlRead("fldInsert"), intDateFormatShort)
                                End Select
                            End If
                            e.DataRow(8) &= vbNewLine
                            e.DataRow(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                            If TypeOf (sqlRead("fldEnds")) Is DBNull Then
                                e.DataRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                            Else
                                Select Case sqlRead("fldEnds").ToString
                                    Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                        e.DataRow(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                    Case Else
                                        e.DataRow(8) &= Format(sqlRead("fldEnds"), intDateFormatShort)
                                End Select
                            End If
                        End While
                        sqlRead.Close()
                        sqlRead.Dispose()
                        cmdSql.Dispose()
                        e.DataRow(0) = 0
                        If Not e.DataRow(5) = 0 Then clsTask.UpdateCheckState(e.DataRow(5).ToString, False)
                    End If
                    ' In the lists section, the open count of the selected row is recomputed from
                    ' the table. The text is the count followed by a space and the localized
                    ' "lbl_Open" label, so two open items give "2 " plus that label.
                    If wkCurrSection = Sections.Lists Then
                        Dim wkSqlStr As String = "SELECT COUNT(*) AS SumOpen FROM tblListContent WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(4).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' AND fldBilled = 0"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        ' The count goes to whatever row SelectedRow returns, which the expand
                        ' paths set to the list row that owns the visible items.
                        ladvList.SelectedRow(ColumnList.CompletedSumOpen) = cmdSql.ExecuteScalar.ToString & " " & int_pW_LanguageText.getMessage("lbl_Open")
                        cmdSql.Dispose()
                    End If
                ElseIf e.CellIndex = 2 Then 'Edit Item

                    wkCurrListName = e.DataRow(4).ToString
                    Cursor.Current = Cursors.WaitCursor
                    ' In edit mode the dialog gets True and the current item text from cell 1,
                    ' with the list name taken from cell 4 of the item row.
                    Dim wkEnter As New frm_Enter(frm_Enter.SectType.Item, True, e.DataRow(1), wkCurrListName)
                    If wkEnter.ShowDialog = DialogResult.OK Then
                        LoadChoiceData()

                        ' wkRowCounter starts at 0, so if no row carries the list name after the
                        ' rebuild, the items are inserted under row 0. Exit For makes the first
                        ' match win.
                        Dim wkRowCounter As Integer
                        For Each wkRowScan As Resco.Controls.Row In ladvList.DataRows
                            If wkRowScan(ColumnList.ListName) = wkCurrListName Then
                                wkRowCounter = ladvList.DataRows.IndexOf(wkRowScan)
                                Exit For
                            End If
                        Next
                        ' The found row is selected before the inserts, so it becomes the
                        ' SelectedRow used by the count updates and the collapse loops.
                        ladvList.DataRows(wkRowCounter).Selected = True
                        Dim sqlStr As String = "SELECT * FROM tblListContent WHERE fldListName = '" & wkCurrListName.Replace("'", "''") & "'"
                        sqlStr = sqlStr & " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' ORDER BY fldPriority ASC, fldItem DESC"
                        Dim sqlCom As New SqlCeCommand(sqlStr, intConDatabase)
                        Dim sqlRead As SqlCeDataReader = sqlCom.ExecuteReader
                        While sqlRead.Read
                            Dim wkRowData As New Resco.Controls.Row(2, 2, 9)
                            wkRowData(0) = sqlRead("fldBilled")
                            wkRowData(1) = sqlRead("fldItem")
                            wkRowData(2) = 7
                            wkRowData(3) = 8
                            wkRowData(4) = sqlRead("fldListName")
                            wkRowData(5) = sqlRead("fldOID")
                            If sqlRead("fldPriority") = 2 Then
                                wkRowData(6) = "!"
                                wkRowData(7) = ""
                            ElseIf sqlRead("fldPriority") = 0 Then
                                wkRowData(6) = ""
                                wkRowData(7) = "!"
                            Else
                                wkRowData(6) = ""
                                wkRowData(7) = ""
                            End If
                            If sqlRead("fldBilled") = 0 Then
                                wkRowData(8) = int_pW_LanguageText.getMessage("lbl_StartDate") & " "
                                If TypeOf (sqlRead("fldInsert")) Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldInsert").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldInsert"), intDateFormatShort)
                                    End Select
                                End If
                                wkRowData(8) &= vbNewLine
                                wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_DueDate") & " "
                                If TypeOf sqlRead("fldEnds") Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldEnds").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldEnds"), intDateFormatShort)
                                    End Select
                                End If
                            Else
                                wkRowData(8) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                                If TypeOf (sqlRead("fldFinish")) Is DBNull Then
                                    wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                Else
                                    Select Case sqlRead("fldFinish").ToString
                                        Case Data.SqlTypes.SqlDateTime.MinValue.ToString
                                            wkRowData(8) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                                        Case Else
                                            wkRowData(8) &= Format(sqlRead("fldFinish"), intDateFormatShort)
                                    End Select
                                End If
                            End If
                            ladvList.DataRows.Insert(wkRowCounter + 1, wkRowData)
                        End While
                        sqlRead.Close()
                        sqlRead.Dispose()
                        sqlCom.Dispose()
                    End If
                    wkEnter.Dispose()
                ElseIf e.CellIndex = 3 Then  'Deleting Item

                    ' Deleting one item removes it from tblListContent, then deletes its task if
                    ' it has one, then refreshes the list's counters, and finally removes the grid
                    ' row.
                    If MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_DelToDo"), int_pW_LanguageText.getMessage("msgCapt_Delete"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        ' Every item with this text in the same list and category is deleted, but
                        ' only the tapped grid row is removed at the end.
                        Dim wkCommand As String = "DELETE FROM tblListContent WHERE fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "' AND fldListName = '"
                        wkCommand &= e.DataRow(4).ToString.Replace("'", "''") & "'"
                        wkCommand &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdDel As New SqlCeCommand(wkCommand, intConDatabase)
                        cmdDel.ExecuteNonQuery()
                        cmdDel.Dispose()
                        ' The task id is still available from cell 5 because the grid row is
                        ' removed only at the end.
                        If Not e.DataRow(5) = 0 Then clsTask.DelTask(e.DataRow(5))
                        ' In the lists section, both counters of the selected list row are
                        ' recomputed: the total with "lbl_SumCount" and the open items with
                        ' "lbl_Open". Example: deleting one open item from five with two open
                        ' leaves 4 and 1.
                        If wkCurrSection = Sections.Lists Then
                            wkCommand = "SELECT COUNT(*) FROM tblListContent WHERE fldListName = '" & e.DataRow(4).ToString.Replace("'", "''") & "'"
                            wkCommand &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                            cmdDel = New SqlCeCommand(wkCommand, intConDatabase)
                            ladvList.SelectedRow(ColumnList.CompletedSumAll) = cmdDel.ExecuteScalar.ToString & " " & int_pW_LanguageText.getMessage("lbl_SumCount")
                            wkCommand = "SELECT COUNT(*) FROM tblListContent WHERE fldListName = '" & e.DataRow(4).ToString.Replace("'", "''") & "'"
                            wkCommand &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "' AND fldBilled = 0"
                            cmdDel = New SqlCeCommand(wkCommand, intConDatabase)
                            ladvList.SelectedRow(ColumnList.CompletedSumOpen) = cmdDel.ExecuteScalar.ToString & " " & int_pW_LanguageText.getMessage("lbl_Open")
                        End If
                        ' Removing the grid row is the last step, so the handler reads e.DataRow
                        ' cells up to this point.
                        ladvList.DataRows.Remove(e.DataRow)
                    End If
                End If
            ' History rows use a different layout: 1 item text, 5 finish text, 6 task id, and 7
            ' list name. Cell 2 changes the selection and cell 0 toggles the done state.
            Case 3 'History Item deactivated

                ' Cell 2 sets Selected to True here and to False in the template-4 branch.
                If e.CellIndex = 2 Then 'Close Popup
                    e.DataRow.Selected = True
                ElseIf e.CellIndex = 0 Then

                    ' The done toggle runs the same updates as for template-2 rows, but takes the
                    ' list name from cell 7 and writes the date text to cell 5.
                    If e.DataRow(0) = 0 Then
                        Dim wkSqlStr As String = "UPDATE tblListContent SET fldBilled = 1, fldFinish = GetDate() WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(7).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        cmdSql.ExecuteNonQuery()
                        cmdSql.Dispose()
                        e.DataRow(0) = 1
                        ' The finish text is built in two steps, from the localized label and then
                        ' Date.Now.
                        e.DataRow(5) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                        e.DataRow(5) &= Format(Date.Now, intDateFormatShort)
                        If Not e.DataRow(6) = 0 Then clsTask.UpdateCheckState(e.DataRow(6).ToString, True)
                    Else
                        ' Reopening here does not read the start and due dates back. The text
                        ' becomes the finish label followed by the no-date label.
                        Dim wkSqlStr As String = "UPDATE tblListContent SET fldBilled = 0, fldFinish = '"
                        wkSqlStr &= Format(Data.SqlTypes.SqlDateTime.MinValue.Value, "s") & "' WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(7).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        cmdSql.ExecuteNonQuery()
                        cmdSql.Dispose()
                        e.DataRow(0) = 0
                        e.DataRow(5) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                        e.DataRow(5) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        If Not e.DataRow(6) = 0 Then clsTask.UpdateCheckState(e.DataRow(6).ToString, False)
                    End If
                End If
            ' This branch repeats the template-3 code except for cell 2, which deselects the row.
            Case 4 'History Item inactivated

                ' Cell 2 clears the selection that the template-3 branch set.
                If e.CellIndex = 2 Then 'Show Popup
                    e.DataRow.Selected = False
                ElseIf e.CellIndex = 0 Then
                    ' The done toggle matches the template-3 branch step for step, including the
                    ' reopen text of finish label plus the no-date label.
                    If e.DataRow(0) = 0 Then
                        Dim wkSqlStr As String = "UPDATE tblListContent SET fldBilled = 1, fldFinish = GetDate() WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(7).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        cmdSql.ExecuteNonQuery()
                        cmdSql.Dispose()
                        e.DataRow(0) = 1
                        e.DataRow(5) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                        e.DataRow(5) &= Format(Date.Now, intDateFormatShort)
                        If Not e.DataRow(6) = 0 Then clsTask.UpdateCheckState(e.DataRow(6).ToString, True)
                    Else
                        Dim wkSqlStr As String = "UPDATE tblListContent SET fldBilled = 0, fldFinish = '"
                        wkSqlStr &= Format(Data.SqlTypes.SqlDateTime.MinValue.Value, "s") & "' WHERE fldListName = '"
                        wkSqlStr &= e.DataRow(7).ToString.Replace("'", "''") & "' AND fldItem = '" & e.DataRow(1).ToString.Replace("'", "''") & "'"
                        wkSqlStr &= " AND fldCat = '" & wkCurrCat.Replace("'", "''") & "'"
                        Dim cmdSql As New SqlCeCommand(wkSqlStr, intConDatabase)
                        cmdSql.ExecuteNonQuery()
                        cmdSql.Dispose()
                        e.DataRow(0) = 0
                        e.DataRow(5) = int_pW_LanguageText.getMessage("lbl_FinishDate") & " "
                        e.DataRow(5) &= int_pW_LanguageText.getMessage("lbl_NoneDate")
                        If Not e.DataRow(6) = 0 Then clsTask.UpdateCheckState(e.DataRow(6).ToString, False)
                    End If
                End If
        End Select
        ' The tapped row is scrolled into view after any branch that runs to the end. Paths that
        ' leave early through Exit Sub skip this step.
        ladvList.EnsureVisible(e.DataRow)
    End Sub

End Class
