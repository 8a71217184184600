' Holds the main form's event handlers, which branch on the current section (wkCurrSection) to
' decide whether to change rows in ladvList in place or to reload with LoadChoiceData. The
' Add-List button and the form's Closing event do double duty: in the Lists section they create a
' list or close normally, and elsewhere they delete the open list or step back to Lists. SetState
' and RemRow are public, so other code can tell this form that an item identified by an OID was
' checked or removed. Resize chooses one of three fixed pixel layouts from the height-to-width
' ratio, and EnabledChanged shows a lock panel when the database connection is closed.
Imports OpenNETCF

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Menu kinds with explicit values, so None is also the default value of an uninitialized
    ''' variable of this type.
    ''' </summary>
    Private Enum MenuType
        None = 0
        mnuNew = 1
        mnuData = 2
        mnuExtra = 3
    End Enum

    ''' <summary>
    ''' The views the form can show; wkCurrSection holds one of these and every handler below
    ''' branches on it, with Lists treated as the top level.
    ''' </summary>
    Private Enum Sections
        Categories
        Lists
        ToDos
    End Enum

    Private Sub cmdAddList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddList.Click
        If wkCurrSection = Sections.Lists Then
            ' The wait cursor is set here and not reset in this handler.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'Aufruf der Form um eine neue Liste anzulegen
            Dim frm_NewList As New frm_Enter(frm_Enter.SectType.List, False, "", "")


            ' The choice data is reloaded only when the dialog returns OK, so a cancelled dialog
            ' leaves the shown rows untouched.
            If frm_NewList.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                LoadChoiceData()
            End If
            ' ShowDialog does not dispose a modal form when it closes, so the dialog is released
            ' explicitly after its result has been read.
            frm_NewList.Dispose()
        ElseIf wkCurrSection = Sections.ToDos Then
            'Löschen der Liste
            If MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_DelList"), int_pW_LanguageText.getMessage("msgCapt_Delete"), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                'Öffnen der CommandForm
                Dim cmmMainComm As SqlServerCe.SqlCeCommand
                ' Both deletes match on list name and category together, so a list with the same
                ' name in another category is left alone.
                Dim wkSQLAsk As String

                ' The list's entries are removed first, then its row in tblLists, using the
                ' current list name and category held in modMain.
                wkSQLAsk = "DELETE FROM tblListContent WHERE fldListName = @ListName"
                wkSQLAsk &= " AND fldCat = @Cat"


                ' Parameters carry the names, so a list name containing quotes cannot break the
                ' SQL text.
                cmmMainComm = New SqlServerCe.SqlCeCommand(wkSQLAsk, modMain.intConDatabase)
                cmmMainComm.Parameters.AddWithValue("@ListName", modMain.wkCurrListName)
                cmmMainComm.Parameters.AddWithValue("@Cat", modMain.wkCurrCat)
                cmmMainComm.ExecuteNonQuery()
                cmmMainComm.Dispose()

                'Name der Liste aus der Tabelle herauslöschen
                wkSQLAsk = "DELETE FROM tblLists WHERE fldListName = @ListName"
                wkSQLAsk &= " AND fldCat = @Cat"
                cmmMainComm = New SqlServerCe.SqlCeCommand(wkSQLAsk, modMain.intConDatabase)
                cmmMainComm.Parameters.AddWithValue("@ListName", modMain.wkCurrListName)
                cmmMainComm.Parameters.AddWithValue("@Cat", modMain.wkCurrCat)
                cmmMainComm.ExecuteNonQuery()

                'CommandForm schliessen
                cmdChoiceBack.PerformClick()
                cmmMainComm.Dispose()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Closing acts as a Back action: outside the Lists section the close is cancelled, the section
    ''' is set to Lists and ShowPanels is called, so only a close from Lists really ends the form.
    ''' </summary>
    Private Sub frm_Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If wkCurrSection = Sections.Lists Then
            'Do nothing, normal close

        Else
            e.Cancel = True
            wkCurrSection = Sections.Lists
            ShowPanels()
        End If
    End Sub
    ''' <summary>
    ''' Marks item rows with the given OID as done (1) or open (0) in column 0. Example:
    ''' SetState(42, True) sets column 0 to 1 on every template-2 row whose column 5 is 42; the loop
    ''' does not stop at the first match.
    ''' </summary>
    Public Sub SetState(ByVal OID As Integer, ByVal State As Boolean)

        ' In the Lists section the rows are changed in place; in any other section the whole
        ' choice list is reloaded.
        If wkCurrSection = Sections.Lists Then
            For Each wkRow As Resco.Controls.Row In ladvList.DataRows
                If wkRow.TemplateIndex = 2 Then
                    If wkRow(5) = OID Then
                        If State = True Then
                            wkRow(0) = 1
                        Else
                            wkRow(0) = 0
                        End If

                    End If
                End If
            Next

        Else
            LoadChoiceData()
        End If

    End Sub
    ''' <summary>
    ''' Takes the item with the given OID off the shown list, either by removing its row and
    ''' recounting or by clearing its OID column, depending on setDelItemByTask.
    ''' </summary>
    Public Sub RemRow(ByVal OID As Integer)


        ' Any exception in the Lists branch, for example from an empty SelectedRow, is caught and
        ' ignored, so the list may be left partly updated without notice.
        If wkCurrSection = Sections.Lists Then
            Try
                Dim intOpen, intSum As Integer
                ' One pass both finds the row to remove and counts the remaining item rows.
                ' Example: 5 item rows, one matching OID, and 2 of the other 4 with column 0 = 0
                ' give intOpen = 2 and intSum = 4.
                If setDelItemByTask = False Then
                    'Damit nicht alles im Hintergrund neu geladen werden muss, entfernen wir einfach die ausgecheckten Punkte und
                    'update die Zähler
                    intOpen = 0
                    intSum = 0
                    ' -1 means no match; if several rows match, the index of the last one is kept
                    ' and only that row is removed.
                    Dim wkItemToRemove As Integer = -1
                    For Each wkRow As Resco.Controls.Row In ladvList.DataRows
                        If wkRow.TemplateIndex = 2 Then
                            If wkRow(5) = OID Then
                                'remove from list
                                wkItemToRemove = ladvList.DataRows.IndexOf(wkRow)
                            Else
                                If wkRow(0) = 0 Then intOpen += 1
                                intSum += 1
                            End If
                        End If
                    Next
                    ' Removal happens after the loop so the collection being walked is not changed
                    ' during the For Each.
                    If wkItemToRemove <> -1 Then
                        ladvList.DataRows.Remove(ladvList.DataRows(wkItemToRemove))
                    End If
                    ' The new counts are written into the currently selected row, followed by the
                    ' localized labels, for example "2 <lbl_Open>" and "4 <lbl_SumCount>".
                    Dim wkRowDesc As Resco.Controls.Row = ladvList.SelectedRow
                    wkRowDesc(ColumnList.CompletedSumOpen) = intOpen & " " & int_pW_LanguageText.getMessage("lbl_Open")
                    wkRowDesc(ColumnList.CompletedSumAll) = intSum & " " & int_pW_LanguageText.getMessage("lbl_SumCount")
                Else

                    ' In this mode the row stays in the list; setting column 5 to 0 means later
                    ' OID lookups here no longer match it.
                    For Each wkRow As Resco.Controls.Row In ladvList.DataRows
                        If wkRow.TemplateIndex = 2 Then
                            If wkRow(5) = OID Then
                                'visible item
                                wkRow(5) = 0
                            End If
                        End If
                    Next

                End If

            Catch ex As Exception
                'Do nothing
            End Try
        Else
            LoadChoiceData()
        End If


    End Sub
    ''' <summary>
    ''' On close the soft input panel is turned off if it is still enabled.
    ''' </summary>
    Private Sub frm_Main_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If SIP.Enabled = True Then
            SIP.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The two menus are enabled and disabled together with the form.
    ''' </summary>
    Private Sub frm_Main_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Mono's menu bar does not follow the form, so its items follow it here.
        sysMenuData.Enabled = Me.Enabled
        sysMenuExtras.Enabled = Me.Enabled
        ' Re-enabling always hides the lock panel; disabling shows it only when the connection is
        ' closed, so a disable while the connection is open shows nothing.
        If Me.Enabled = True Then
            'attach panel
            pnlDBLocked.Visible = False
        ElseIf intConDatabase.State = ConnectionState.Closed Then
            ' Locked by the desktop sync, which closes the connection; an open dialog disables the
            ' form too.
            'detach
            lblDBLocked.Text = int_pW_LanguageText.getMessage("msgInf_DBLocked").Replace("XXXX", "myTime")
            ' The "XXXX" placeholder in the localized message is replaced before display, and the
            ' panel is placed at a fixed point and brought to the front so it covers the other
            ' panels.
            pnlDBLocked.Location = New Point(20, 50)
            pnlDBLocked.Visible = True
            pnlDBLocked.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Layout is picked from Height / Width. Above 0.75 and below 1 gives the 240-wide short
    ''' layout; 1 or more gives the 240-wide tall layout; 0.75 or less gives the 320-wide layout.
    ''' Example: 240x320 gives 1.33 (tall), while 320x240 gives exactly 0.75, which fails "&gt;
    ''' 0.75" and takes the 320-wide branch.
    ''' </summary>
    Private Sub frm_Main_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' The system menu list is hidden first so it is not left open over a resized layout.
            If advL_MenuSys.Visible = True Then advL_MenuSys.Visible = False
            If Me.Height / Me.Width > 0.75 And Me.Height / Me.Width < 1 Then
                'SMALL
                'Alle default-Size neu setzen
                pnlChoiceMenu.Width = 240
                cmdChoiceBack.Width = 112
                cmdChoiceNew.Location = New Point(122, 4)
                cmdChoiceNew.Width = 112
                pnlChoice.Size = New Size(240, 188)


                lblChoiceHeader.Width = 240
                ladvChoice.Size = New Size(240, 134)
                pnlMainControl.Size = New Size(240, 188)

                pnlMenu.Width = 240
                cmdCategory.Width = 224
                lblHeader.Width = 240
                ladvList.Size = New Size(240, 134)
                cmdAddList.Location = New Point(211, 37)

                ' Cells 2 to 5 are contiguous 16-pixel columns from x 163 to 227, which leaves a
                ' right margin inside the 240-pixel list.
                With ladvList.Templates(0)
                    .CellTemplates(1).Bounds = New Rectangle(16, 1, 147, 16)
                    .CellTemplates(2).Bounds = New Rectangle(163, 1, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(179, 1, 16, 16)
                    .CellTemplates(4).Bounds = New Rectangle(195, 1, 16, 16)
                    .CellTemplates(5).Bounds = New Rectangle(211, 1, 16, 16)
                End With

                ' Template 1 uses two 16-pixel lines: cells 1 to 5 on the first line and cells 6
                ' to 8 on the second, starting at y 16.
                With ladvList.Templates(1)
                    .CellTemplates(1).Bounds = New Rectangle(16, 0, 147, 16)
                    .CellTemplates(2).Bounds = New Rectangle(163, 0, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(179, 0, 16, 16)
                    .CellTemplates(4).Bounds = New Rectangle(195, 0, 16, 16)
                    .CellTemplates(5).Bounds = New Rectangle(211, 0, 16, 16)
                    .CellTemplates(6).Bounds = New Rectangle(16, 16, 111, 16)
                    .CellTemplates(7).Bounds = New Rectangle(137, 16, -1, 16)
                    .CellTemplates(8).Bounds = New Rectangle(211, 16, 16, 16)
                End With
                With ladvList.Templates(2)
                    .CellTemplates(1).Bounds = New Rectangle(32, 0, 163, 16)
                    .CellTemplates(2).Bounds = New Rectangle(195, 0, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(211, 0, 16, 16)
                End With
                With ladvList.Templates(3)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 179, 24)
                    .CellTemplates(2).Bounds = New Rectangle(203, 0, 24, 24)
                End With
                With ladvList.Templates(4)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 179, 24)
                    .CellTemplates(2).Bounds = New Rectangle(203, 0, 24, 24)
                End With
                With ladvChoice.Templates(0)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 155, 24)
                    .CellTemplates(2).Bounds = New Rectangle(179, 0, 16, 24)
                    .CellTemplates(3).Bounds = New Rectangle(195, 0, 16, 24)
                    .CellTemplates(4).Bounds = New Rectangle(211, 0, 16, 24)
                End With

            ElseIf Me.Height / Me.Width >= 1 Then
                'large
                'Alle default-Size neu setzen
                pnlChoiceMenu.Width = 240
                cmdChoiceBack.Width = 112
                cmdChoiceNew.Location = New Point(122, 4)
                cmdChoiceNew.Width = 112
                pnlChoice.Size = New Size(240, 268)


                lblChoiceHeader.Width = 240
                ladvChoice.Size = New Size(240, 214)
                pnlMainControl.Size = New Size(240, 268)

                pnlMenu.Width = 240
                cmdCategory.Width = 224
                lblHeader.Width = 240
                ladvList.Size = New Size(240, 214)
                cmdAddList.Location = New Point(211, 37)

                With ladvList.Templates(0)
                    .CellTemplates(1).Bounds = New Rectangle(16, 1, 147, 16)
                    .CellTemplates(2).Bounds = New Rectangle(163, 1, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(179, 1, 16, 16)
                    .CellTemplates(4).Bounds = New Rectangle(195, 1, 16, 16)
                    .CellTemplates(5).Bounds = New Rectangle(211, 1, 16, 16)
                End With

                With ladvList.Templates(1)
                    .CellTemplates(1).Bounds = New Rectangle(16, 0, 147, 16)
                    .CellTemplates(2).Bounds = New Rectangle(163, 0, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(179, 0, 16, 16)
                    .CellTemplates(4).Bounds = New Rectangle(195, 0, 16, 16)
                    .CellTemplates(5).Bounds = New Rectangle(211, 0, 16, 16)
                    .CellTemplates(6).Bounds = New Rectangle(16, 16, 111, 16)
                    .CellTemplates(7).Bounds = New Rectangle(137, 16, -1, 16)
                    .CellTemplates(8).Bounds = New Rectangle(211, 16, 16, 16)
                End With
                With ladvList.Templates(2)
                    .CellTemplates(1).Bounds = New Rectangle(32, 0, 163, 16)
                    .CellTemplates(2).Bounds = New Rectangle(195, 0, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(211, 0, 16, 16)
                End With
                With ladvList.Templates(3)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 179, 24)
                    .CellTemplates(2).Bounds = New Rectangle(203, 0, 24, 24)
                End With
                With ladvList.Templates(4)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 179, 24)
                    .CellTemplates(2).Bounds = New Rectangle(203, 0, 24, 24)
                End With
                With ladvChoice.Templates(0)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 155, 24)
                    .CellTemplates(2).Bounds = New Rectangle(179, 0, 16, 24)
                    .CellTemplates(3).Bounds = New Rectangle(195, 0, 16, 24)
                    .CellTemplates(4).Bounds = New Rectangle(211, 0, 16, 24)
                End With
            Else
                'LARGE
                'Alle default-Size neu setzen
                pnlChoiceMenu.Width = 320
                cmdChoiceBack.Width = 152
                cmdChoiceNew.Location = New Point(162, 4)
                cmdChoiceNew.Width = 152
                pnlChoice.Size = New Size(320, 188)


                lblChoiceHeader.Width = 320
                ladvChoice.Size = New Size(320, 134)
                pnlMainControl.Size = New Size(320, 188)

                pnlMenu.Width = 320
                cmdCategory.Width = 304
                lblHeader.Width = 320
                ladvList.Size = New Size(320, 134)
                cmdAddList.Location = New Point(291, 37)


                With ladvList.Templates(0)
                    .CellTemplates(1).Bounds = New Rectangle(16, 1, 227, 16)
                    .CellTemplates(2).Bounds = New Rectangle(243, 1, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(259, 1, 16, 16)
                    .CellTemplates(4).Bounds = New Rectangle(275, 1, 16, 16)
                    .CellTemplates(5).Bounds = New Rectangle(291, 1, 16, 16)
                End With

                With ladvList.Templates(1)
                    .CellTemplates(1).Bounds = New Rectangle(16, 0, 227, 16)
                    .CellTemplates(2).Bounds = New Rectangle(243, 0, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(259, 0, 16, 16)
                    .CellTemplates(4).Bounds = New Rectangle(275, 0, 16, 16)
                    .CellTemplates(5).Bounds = New Rectangle(291, 0, 16, 16)
                    .CellTemplates(6).Bounds = New Rectangle(16, 16, 151, 16)
                    .CellTemplates(7).Bounds = New Rectangle(177, 16, -1, 16)
                    .CellTemplates(8).Bounds = New Rectangle(291, 16, 16, 16)
                End With
                With ladvList.Templates(2)
                    .CellTemplates(1).Bounds = New Rectangle(32, 0, 243, 16)
                    .CellTemplates(2).Bounds = New Rectangle(275, 0, 16, 16)
                    .CellTemplates(3).Bounds = New Rectangle(291, 0, 16, 16)
                End With
                With ladvList.Templates(3)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 259, 24)
                    .CellTemplates(2).Bounds = New Rectangle(283, 0, 24, 24)
                End With
                With ladvList.Templates(4)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 259, 24)
                    .CellTemplates(2).Bounds = New Rectangle(283, 0, 24, 24)
                End With
                With ladvChoice.Templates(0)
                    .CellTemplates(1).Bounds = New Rectangle(24, 0, 235, 24)
                    .CellTemplates(2).Bounds = New Rectangle(259, 0, 16, 24)
                    .CellTemplates(3).Bounds = New Rectangle(275, 0, 16, 24)
                    .CellTemplates(4).Bounds = New Rectangle(291, 0, 16, 24)
                End With
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

End Class
