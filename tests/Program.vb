Imports System.Data.SqlServerCe

''' <summary>
''' Starts the program as a user does (Sub Main) on a fresh or kept database and runs a test's
''' steps on the UI thread once the main window is up and no dialog is open.
''' </summary>
Public Module Program
    Public ReadOnly Property Folder As String
        Get
            Return modMain.AppPath()
        End Get
    End Property

    ''' <summary>Removes the database and the task store, so that the next start is a first start.</summary>
    Public Sub Reset()
        File.Delete(Path.Combine(Folder, "dbCheckIt.sdf"))
        File.Delete(Path.Combine(Folder, "tasks.xml"))
        modMain.wkCurrCat = Nothing
        modMain.swFirstRun = False
    End Sub

    ''' <summary>
    ''' Runs Sub Main; whenever only the main window is open, the next step runs; when all steps
    ''' have run the main window is closed. A step that opens a modal dialog is followed by the
    ''' dialog steps, which run while that dialog is open.
    ''' </summary>
    Public Sub Run(ByVal ParamArray steps() As Action(Of Form))
        Dim failure As Exception = Nothing
        Dim index As Integer = 0
        Dim busy As New Stack(Of Form)
        Dim started As Date = Now
        Dim timer As New Timer With {.Interval = 150}
        AddHandler timer.Tick,
            Sub()
                If Now - started > TimeSpan.FromSeconds(90) Then Environment.FailFast("steps did not finish")
                Dim top As Form = TopForm()
                ' A step still running goes on only through a dialog that it opened.
                If top Is Nothing OrElse busy.Contains(top) Then Return
                If index >= steps.Length Then
                    top.Close()
                    Return
                End If
                index += 1
                busy.Push(top)
                Try
                    steps(index - 1)(top)
                Catch ex As Exception
                    If failure Is Nothing Then failure = ex
                    index = steps.Length
                End Try
                busy.Pop()
            End Sub
        timer.Start()
        modMain.Main()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.That(index, [Is].EqualTo(steps.Length), "steps run")
    End Sub

    ''' <summary>
    ''' The visible form that is on top: the last visible open form; the main window counts once
    ''' its start-up logo is gone.
    ''' </summary>
    Public Function TopForm() As Form
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso Not (f Is modMain.frmMain AndAlso modMain.frmMain.pbxLogo.Visible) Then top = f
        Next
        Return top
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim cmd As New SqlCeCommand(sql, modMain.intConDatabase)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd.ExecuteScalar
    End Function

    Public Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Dim cmd As New SqlCeCommand(sql, modMain.intConDatabase)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub
End Module
