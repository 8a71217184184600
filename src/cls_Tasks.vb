' Keeps tblListContent in step with Pocket Outlook tasks and pushes the program's own check and
' delete actions back to Outlook. Outlook change and remove events rewrite or unlink the row whose
' fldOID is the task id and tell frmMain. UpdateCheckState and DelTask clear the shared
' TaskEventEnabled flag before touching a task, so the event their own change raises is skipped
' once and the flag is set again.
Imports System.Data.SqlServerCe
Imports System.Data.SqlTypes
Imports InTheHand.WindowsMobile.PocketOutlook

Imports System.Windows.Forms


Public Class cls_Tasks
    Public po As InTheHand.WindowsMobile.PocketOutlook.OutlookSession


    Private refForm As System.Windows.Forms.Form

    Public Sub New(ByRef refForm As System.Windows.Forms.Form)
        Me.refForm = refForm
        po = New OutlookSession
        InitHandler()
    End Sub

    Private Sub InitHandler()
        ' These are Shared OutlookSession events, attached by type; the add and context-menu
        ' handlers are empty.
        AddHandler OutlookSession.ItemAdd, AddressOf OnTaskCreated
        AddHandler OutlookSession.ItemChange, AddressOf OnTaskChanged
        AddHandler OutlookSession.ItemRemove, AddressOf OnTaskDeleted
        AddHandler OutlookSession.ContextMenu, AddressOf OnPimCmdSelect
    End Sub

    Private Sub OnTaskCreated(ByVal sender As Object, ByVal e As InTheHand.WindowsMobile.PocketOutlook.PimEventArgs)

    End Sub

    Private Sub OnTaskChanged(ByVal sender As Object, ByVal e As InTheHand.WindowsMobile.PocketOutlook.PimEventArgs)

        ' A cleared flag means the change came from UpdateCheckState; it is skipped and the flag
        ' re-armed.
        If TaskEventEnabled Then

            If e.Type = ItemType.Task Then
                        Dim td As Task
                        td = CType(PimItem.FromItemId(New ItemId(e.Oid)), Task)

                        Dim strSQLCommand As String

                        strSQLCommand = "UPDATE tblListContent SET fldPriority = "

                        strSQLCommand &= td.Importance & ", "
                        ' An unset date equals Nothing, i.e. DateTime's default, and is stored as
                        ' SqlDateTime.MinValue in the 's' sortable pattern.
                        If td.StartDate = Nothing Then
                            strSQLCommand &= "fldInsert = '" & Format(SqlDateTime.MinValue.Value, "s") & "', "
                        Else
                            strSQLCommand &= "fldInsert = '" & Format(td.StartDate, "s") & "', "
                        End If

                        If td.DueDate = Nothing Then
                            strSQLCommand &= "fldEnds = '" & Format(SqlDateTime.MinValue.Value, "s") & "', "
                        Else
                            strSQLCommand &= "fldEnds = '" & Format(td.DueDate, "s") & "', "
                        End If

                        ' Completion maps to fldBilled 1 with the completion date, otherwise
                        ' fldBilled 0 and the minimum date.
                        If td.Complete Then
                            strSQLCommand &= "fldBilled = 1, fldFinish = '" & Format(td.DateCompleted, "s") & "'"
                        Else
                            strSQLCommand &= "fldBilled = 0, fldFinish = '" & Format(SqlDateTime.MinValue.Value, "s") & "'"
                        End If

                        ' Single quotes are doubled so the body stays inside the SQL literal.
                        strSQLCommand &= ", fldNote = '" & td.Body.Replace("'", "''") & "'"

                        strSQLCommand &= " WHERE fldOID = " & td.ItemId.Value

                        Dim myComm As New SqlCeCommand(strSQLCommand, intConDatabase)
                        myComm.ExecuteNonQuery()
                        myComm.Dispose()
                        frmMain.SetState(td.ItemId.Value, td.Complete)

            End If
        Else
            TaskEventEnabled = True
        End If
    End Sub


    Private Sub OnTaskDeleted(ByVal sender As Object, ByVal e As InTheHand.WindowsMobile.PocketOutlook.PimEventArgs)
        If TaskEventEnabled Then
            If e.Type = ItemType.Task Then
                Dim strSQLCommand As String

                ' When setDelItemByTask is False the row is deleted; when True it is kept and only
                ' unlinked by setting fldOID to 0.
                If Not setDelItemByTask Then
                    strSQLCommand = "DELETE FROM tblListContent WHERE fldOID = " & e.Oid
                Else
                    strSQLCommand = "UPDATE tblListContent SET fldOID = 0 WHERE fldOID = " & e.Oid
                End If
                Dim myComm As New SqlCeCommand(strSQLCommand, intConDatabase)
                myComm.ExecuteNonQuery()
                myComm.Dispose()


                frmMain.RemRow(e.Oid)
            End If
        Else
            TaskEventEnabled = True
        End If
    End Sub

    Private Sub OnPimCmdSelect(ByVal sender As Object, ByVal e As InTheHand.WindowsMobile.PocketOutlook.PimEventArgs)
    End Sub

    ''' <summary>
    ''' Sets a task's Complete flag from its id string, converted with CInt; returns False, and
    ''' restores the flag, if the lookup or update fails.
    ''' </summary>
    Public Function UpdateCheckState(ByVal OID As String, ByVal CheckState As Boolean) As Boolean

        Try
            TaskEventEnabled = False
            Dim td As Task
            td = CType(PimItem.FromItemId(New ItemId(CInt(OID))), Task)
            td.Complete = CheckState
            td.Update()
            Return True
        Catch ex As Exception
            TaskEventEnabled = True
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same pattern for deletion; as no value is returned the function yields Nothing.
    ''' </summary>
    Public Function DelTask(ByVal OID As Integer)
        Try
            TaskEventEnabled = False
            Dim td As Task
            td = CType(PimItem.FromItemId(New ItemId(OID)), Task)
            td.Delete()

        Catch ex As Exception
            TaskEventEnabled = True
        End Try

    End Function

    ''' <summary>
    ''' Releases the Outlook session opened in the constructor.
    ''' </summary>
    Public Sub DisposeIt()

        po.Dispose()

    End Sub
End Class
