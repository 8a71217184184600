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
        Try
            modMain.Main()
        Finally
            timer.Dispose()
            EndProcess()
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.That(index, [Is].EqualTo(steps.Length), "steps run")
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
