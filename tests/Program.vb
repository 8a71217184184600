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
    ''' Runs Sub Main; whenever a visible form is on top and no step is running on it, the next step
    ''' runs with it; when all steps have run the forms left are closed. A step that opens a modal
    ''' dialog (through Later) is followed by the dialog's steps, which run while that dialog is open.
    ''' The first failure, of a step or of an action run by Later, ends the steps: the dialogs left are
    ''' cancelled, the other forms closed, and Run fails with it.
    ''' </summary>
    Public Sub Run(ByVal ParamArray steps() As Action(Of Form))
        failure = Nothing
        Dim index As Integer = 0
        Dim busy As New Stack(Of Form)
        ' A hang (also one inside a tick, where no tick comes) ends the process.
        Dim watchdog As New Threading.Timer(Sub(state) Environment.FailFast("steps did not finish; " & If(failure Is Nothing, "no step failed", failure.ToString)), Nothing, 90000, Threading.Timeout.Infinite)
        Dim timer As New Timer With {.Interval = 150}
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = TopForm()
                ' A step still running goes on only through a dialog that it opened.
                If top Is Nothing OrElse busy.Contains(top) Then Return
                If failure IsNot Nothing AndAlso top.Modal Then
                    ' Closing a dialog (on OK) could ask something more, which would get no step.
                    top.DialogResult = DialogResult.Cancel
                    Return
                End If
                If index >= steps.Length OrElse failure IsNot Nothing Then
                    top.Close()
                    Return
                End If
                index += 1
                busy.Push(top)
                Try
                    steps(index - 1)(top)
                Catch ex As Exception
                    Fail(top, ex)
                End Try
                busy.Pop()
            End Sub
        timer.Start()
        Try
            modMain.Main()
        Finally
            timer.Dispose()
            watchdog.Dispose()
            EndProcess()
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.That(index, [Is].EqualTo(steps.Length), "steps run")
    End Sub

    Private failure As Exception

    ''' <summary>Keeps the first failure of a run and cancels the dialog it happened on.</summary>
    Private Sub Fail(ByVal f As Form, ByVal ex As Exception)
        If failure Is Nothing Then failure = ex
        If f.Modal Then f.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Runs a tap or click that may open a dialog once the step has returned: Mono does not tick a
    ''' timer again while its own Tick handler runs, so a dialog opened inside a step would get no
    ''' steps. The steps after this one run on that dialog. A failure ends the run as a step's does.
    ''' </summary>
    Public Sub Later(ByVal f As Form, ByVal action As Action)
        f.BeginInvoke(New Action(Sub()
                                     Try
                                         action()
                                     Catch ex As Exception
                                         Fail(f, ex)
                                     End Try
                                 End Sub))
    End Sub

    ''' <summary>Opens a menu of the main window and taps one of its rows (Later); as on the menu bar, a disabled menu does not open.</summary>
    Public Sub Choose(ByVal menu As MenuItem, ByVal row As Integer)
        If Not menu.Enabled Then Return
        menu.PerformClick()
        Later(modMain.frmMain, Sub() Tap(modMain.frmMain.advL_MenuSys, row, 1))
    End Sub

    ''' <summary>A database as a later start finds it: a first start's one with these rows put in by SQL.</summary>
    Public Sub Seed(ByVal ParamArray sql() As String)
        Reset()
        Dim db As New int_pW_DatabaseHandling()
        modMain.intConDatabase = db.conDatabase
        For Each s As String In sql
            Execute(s)
        Next
        db.conDatabase.Close()
        modMain.swFirstRun = False
    End Sub

    ''' <summary>
    ''' What the end of the program's process would end: the task store's event handlers of this
    ''' start and its desktop sync watcher, so that the next start in this test process is alone.
    ''' </summary>
    Private Sub EndProcess()
        Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
        For Each name As String In {"ItemAddEvent", "ItemChangeEvent", "ItemRemoveEvent", "ContextMenuEvent"}
            GetType(InTheHand.WindowsMobile.PocketOutlook.OutlookSession).GetField(name, Hidden).SetValue(Nothing, Nothing)
        Next
        Dim exchange As Object = GetType(modMain).GetField("clsExchange", Hidden).GetValue(Nothing)
        If exchange IsNot Nothing Then CType(exchange.GetType.GetField("fWatch", Hidden).GetValue(exchange), FileSystemWatcher).Dispose()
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

    ''' <summary>The number of rows of "table WHERE ...".</summary>
    Public Function Count(ByVal where As String) As Integer
        Return CInt(Scalar("SELECT COUNT(*) FROM " & where))
    End Function

    ''' <summary>The names (cell 1) of a list's rows joined by commas, item rows (template 2) marked *.</summary>
    Public Function Names(ByVal list As Resco.Controls.AdvancedList) As String
        Dim all As New List(Of String)
        For Each r As Resco.Controls.Row In list.DataRows
            all.Add(CStr(r(1)) & If(r.CurrentTemplateIndex = 2, "*", ""))
        Next
        Return String.Join(",", all)
    End Function

    ''' <summary>The text of a message box, or Nothing when the form is none.</summary>
    Public Function MessageText(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ''' <summary>Clicks the button of a form (a message box's Yes, No, OK) that shows this text.</summary>
    Public Sub Answer(ByVal f As Form, ByVal buttonText As String)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text = buttonText Then
                CType(c, Button).PerformClick()
                Return
            End If
        Next
        Throw New ArgumentException("no button " & buttonText & " on " & f.Text)
    End Sub

    ''' <summary>A step that checks a message box's text (a language text's id) and clicks one of its buttons.</summary>
    Public Function Reply(ByVal textId As String, ByVal button As String) As Action(Of Form)
        Return Sub(box)
                   Assert.That(MessageText(box), [Is].EqualTo(Text(textId)))
                   Answer(box, button)
               End Sub
    End Function

    ''' <summary>A tap on a cell of a list's row: raises its CellClick as the control does.</summary>
    Public Sub Tap(ByVal list As Resco.Controls.AdvancedList, ByVal row As Integer, ByVal cell As Integer)
        Dim handler As [Delegate] = CType(GetType(Resco.Controls.AdvancedList).GetField("CellClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(list), [Delegate])
        Dim data As Resco.Controls.Row = list.DataRows(row)
        handler.DynamicInvoke(list, New Resco.Controls.CellEventArgs(row, cell, data, data(cell)))
    End Sub

    ''' <summary>A click on a toolbar button.</summary>
    Public Sub Press(ByVal bar As ToolBar, ByVal index As Integer)
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(bar.Buttons(index))})
    End Sub

    ''' <summary>A text of the program's language file.</summary>
    Public Function Text(ByVal id As String) As String
        Return modMain.int_pW_LanguageText.getMessage(id)
    End Function
End Module
