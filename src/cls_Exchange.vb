' Watches the application folder for *.lock files and uses them to close and reopen the shared
' connection intConDatabase around an outside sync. A new lock file closes the connection and
' disables the main form. Deleting it reopens the connection and re-enables the form. It then
' merges the staging rows of tblExchange into the category, list and list-content tables, creating
' Outlook tasks where a row asks for one, and clicks frmMain's back button to show the lists
' again. The two handlers expect to alternate: a second deletion without a creation between them
' would call Open on a connection that is already open, and the resulting error is shown.
Imports OpenNETCF.IO
Imports System.Data.SqlServerCe
Imports InTheHand.WindowsMobile.PocketOutlook

Public Class cls_Exchange
    Private fWatch As New FileSystemWatcher
    Private mainFrm As Form

    Public Sub New(ByRef frm As Form)
        fWatch.Path = AppPath()
        fWatch.Filter = "*.lock"
        ' Only file-name changes are watched, so creating or deleting a lock file raises the
        ' handlers, while writing to an existing lock file does not.
        fWatch.NotifyFilter = NotifyFilters.FileName
        fWatch.EnableRaisingEvents = True
        ' The events are handed to the form's thread, which owns the form and the connection.
        fWatch.SynchronizingObject = frm
        ' handlers for the file system events
        AddHandler fWatch.Created, AddressOf FileCreated
        AddHandler fWatch.Deleted, AddressOf FileDeleted
        mainFrm = frm
    End Sub

    ''' <summary>
    ''' Runs on the form's thread whenever any *.lock file appears. Disabling the form keeps the
    ''' user from working against the closed connection until FileDeleted enables it again.
    ''' </summary>
    Private Sub FileCreated(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        ' detect sync process
        ' close Database
        intConDatabase.Close()
        mainFrm.Enabled = False
    End Sub

    ''' <summary>
    ''' The order matters: the connection must be open before UpdateExchangedata begins its
    ''' transaction on it, and before the lists are refreshed.
    ''' </summary>
    Private Sub FileDeleted(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        ' sync done
        Try
            ' Open Database
            intConDatabase.Open()
            mainFrm.Enabled = True
            ' update CheckIt tables
            UpdateExchangedata()
            ' show lists
            frmMain.cmdChoiceBack.PerformClick()
        Catch ex As Exception
            ' If Open itself fails, the form stays disabled and the merge and refresh are skipped.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each staging row into categories, lists and list content, optionally as an Outlook
    ''' task, and then empties tblExchange. All of it is one transaction: when a row fails, the rows
    ''' before it are rolled back and their tasks deleted, tblExchange keeps every row for the next
    ''' sync, and the error is shown.
    ''' </summary>
    Public Sub UpdateExchangedata()
        ' Declared outside the Try so the Catch can close a reader that is still open when a row
        ' fails.
        Dim myReader As SqlCeDataReader = Nothing
        ' Outlook is not part of the SQL transaction, so the item ids of tasks created in this run
        ' are kept here to be deleted by hand on failure.
        Dim madeTasks As New List(Of Integer)
        Dim trans As SqlCeTransaction = intConDatabase.BeginTransaction()
        Try
            Dim strCp As String = "SELECT * FROM tblExchange"
            Dim curCmd As New SqlCeCommand(strCp, intConDatabase)
            curCmd.Transaction = trans
            myReader = curCmd.ExecuteReader()
            While (myReader.Read() = True)
                ' write missing category
                strCp = "SELECT fldCatName FROM tblCategory WHERE fldCatName = '" & myReader("fldCatName").ToString.Replace("'", "''") & "'"
                Dim curSel As New SqlCeCommand(strCp, intConDatabase)
                curSel.Transaction = trans
                ' ExecuteScalar gives Nothing when no row matches, so a category is inserted only
                ' once. A later staging row with the same category finds the earlier insert
                ' because it reads inside the same transaction.
                If curSel.ExecuteScalar Is Nothing Then
                    strCp = "INSERT INTO tblCategory (fldCatName) VALUES ('" & myReader("fldCatName").ToString.Replace("'", "''") & "')"
                    Dim newCat As New SqlCeCommand(strCp, intConDatabase)
                    newCat.Transaction = trans
                    newCat.ExecuteNonQuery()
                End If
                ' write missing list
                strCp = "SELECT fldListName FROM tblLists WHERE fldCat = '" & myReader("fldCatName").ToString.Replace("'", "''") & "'"
                strCp = strCp & " AND fldListName = '" & myReader("fldListName").ToString.Replace("'", "''") & "'"
                Dim curSel2 As New SqlCeCommand(strCp, intConDatabase)
                curSel2.Transaction = trans
                If curSel2.ExecuteScalar Is Nothing Then
                    strCp = "INSERT INTO tblLists (fldCat, fldListName) VALUES ('"
                    strCp = strCp & myReader("fldCatName").ToString.Replace("'", "''") & "', '"
                    strCp = strCp & myReader("fldListName").ToString.Replace("'", "''") & "')"
                    Dim newList As New SqlCeCommand(strCp, intConDatabase)
                    newList.Transaction = trans
                    newList.ExecuteNonQuery()
                End If
                ' write Outlook task
                Dim OutTask As Task
                Dim intID As Integer = 0
                ' A task is made when fldMakeTask compares equal to True or to 1.
                If myReader("fldMakeTask") = True Or myReader("fldMakeTask") = 1 Then
                    OutTask = New Task
                    OutTask.Subject = myReader("fldItem") & " (" & myReader("fldListName") & ")"
                    OutTask.Categories = myReader("fldCatName")
                    Dim dtMax As DateTime
                    ' An empty value, the literal "01.01.1900" and the SqlDateTime minimum all
                    ' mean no start date. dtMax carries the chosen start forward, so a row that
                    ' starts 05.03 with an end of "01.01.1900" gets a due date equal to its start
                    ' date.
                    If myReader("fldStarts").ToString = "" Then
                        OutTask.StartDate = DateTime.MinValue
                        dtMax = DateTime.MinValue
                    ElseIf myReader("fldStarts") = "01.01.1900" Then
                        OutTask.StartDate = DateTime.MinValue
                        dtMax = DateTime.MinValue
                    ElseIf myReader("fldStarts").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                        OutTask.StartDate = DateTime.MinValue
                        dtMax = DateTime.MinValue
                    Else
                        OutTask.StartDate = Format(myReader("fldStarts"), intDateFormatShort)
                        dtMax = OutTask.StartDate
                    End If

                    If myReader("fldEnds").ToString = "" Then
                        OutTask.DueDate = dtMax
                    ElseIf myReader("fldEnds") = "01.01.1900" Then
                        OutTask.DueDate = dtMax
                    ElseIf myReader("fldEnds").ToString = SqlTypes.SqlDateTime.MinValue.ToString Then
                        OutTask.DueDate = dtMax
                    Else
                        OutTask.DueDate = Format(myReader("fldEnds"), intDateFormatShort)
                    End If
                    OutTask.Importance = myReader("fldPriority")
                    OutTask.Body = myReader("fldNote").ToString
                    ' The first Update saves the task so it gets an ItemId. That id is recorded
                    ' before the completion flag is set, so the task is still removed on rollback
                    ' if the second Update fails.
                    OutTask.Update()
                    madeTasks.Add(OutTask.ItemId.Value)
                    ' A fldChecked of 0 leaves the task open; any other value marks it complete.
                    If myReader("fldChecked") = 0 Then
                        OutTask.Complete = False
                    Else
                        OutTask.Complete = True
                    End If
                    OutTask.Update()
                    ' get the id of the Outlook task
                    intID = OutTask.ItemId.Value
                End If

                ' write checkit content
                strCp = "INSERT INTO tblListContent (fldListName, fldItem, fldCat, fldInsert, fldEnds, fldBilled, fldPriority, fldFinish, fldOID, fldNote) VALUES ('"
                strCp = strCp & myReader("fldListName").ToString.Replace("'", "''") & "', '"
                strCp = strCp & myReader("fldItem").ToString.Replace("'", "''") & "', '"
                strCp = strCp & myReader("fldCatName").ToString.Replace("'", "''") & "', '"
                ' Dates are written in the sortable "s" pattern, and the "01.01.1900" marker
                ' becomes the SqlDateTime minimum, 1753-01-01T00:00:00. An empty value is not
                ' mapped here the way it is for the task.
                If myReader("fldStarts") = "01.01.1900" Then
                    strCp = strCp & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "', '"
                Else
                    strCp = strCp & Format(myReader("fldStarts"), "s") & "', '"
                End If
                If myReader("fldEnds") = "01.01.1900" Then
                    strCp = strCp & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "', "
                Else
                    strCp = strCp & Format(myReader("fldEnds"), "s") & "', "
                End If
                ' billed
                If myReader("fldChecked") = True Then
                    strCp = strCp & "1, "
                Else
                    strCp = strCp & "0, "
                End If
                strCp = strCp & myReader("fldPriority") & ", "
                ' finish
                If myReader("fldChecked") = True Then
                    strCp = strCp & "GetDate(), "
                Else
                    strCp = strCp & "'" & Format(SqlTypes.SqlDateTime.MinValue.Value, "s") & "', "
                End If
                'oid
                strCp = strCp & intID & ", '"
                strCp = strCp & myReader("fldNote").ToString.Replace("'", "''") & "')"
                Dim curWriteRec As New SqlCeCommand(strCp, intConDatabase)
                curWriteRec.Transaction = trans
                curWriteRec.ExecuteNonQuery()
                curWriteRec.Dispose()
            End While
            myReader.Close()
            myReader.Dispose()
            ' delete staging table
            strCp = "DELETE FROM tblExchange"
            Dim curDeleteRec As New SqlCeCommand(strCp, intConDatabase)
            curDeleteRec.Transaction = trans
            curDeleteRec.ExecuteNonQuery()
            curDeleteRec.Dispose()
            trans.Commit()
        Catch ex As Exception
            If myReader IsNot Nothing Then myReader.Close()
            trans.Rollback()
            For Each intTaskID As Integer In madeTasks
                clsTask.DelTask(intTaskID)
            Next
            ' The error is shown but not rethrown, so FileDeleted still goes on to refresh the
            ' lists after a failed merge.
            MessageBox.Show(ex.Message)
        End Try
        ' The transaction is disposed on both paths, after either the commit or the rollback.
        trans.Dispose()
    End Sub

End Class
