' Stand-in for the device's task store (InTheHand.WindowsMobile.PocketOutlook): tasks are kept in
' tasks.xml in the folder of this assembly (beside the program), read on every access and written
' on Update/Delete. Update and Delete raise the shared OutlookSession events at once, on the
' caller's thread; nothing watches the file.
Imports System.Xml

Namespace InTheHand.WindowsMobile.PocketOutlook

    Public Enum Importance
        Low = 0
        Normal = 1
        High = 2
    End Enum

    ''' <summary>
    ''' Only the task kind exists here. The device's PocketOutlook item types also include
    ''' appointments and contacts, so PimEventArgs.Type is always Task in this stub.
    ''' </summary>
    Public Enum ItemType
        Task
    End Enum

    Public Class ItemId
        Public Sub New(ByVal value As Integer)
            Me.Value = value
        End Sub
        Public ReadOnly Property Value As Integer
        Public Overrides Function ToString() As String
            Return Value.ToString()
        End Function
    End Class

    Public Class PimEventArgs : Inherits EventArgs
        Friend Sub New(ByVal oid As Integer)
            Me.Oid = oid
        End Sub
        Public ReadOnly Property Oid As Integer
        Public ReadOnly Property Type() As ItemType
            Get
                Return ItemType.Task
            End Get
        End Property
    End Class

    Public Class OutlookSession
        Public Shared Event ItemAdd As EventHandler(Of PimEventArgs)
        Public Shared Event ItemChange As EventHandler(Of PimEventArgs)
        Public Shared Event ItemRemove As EventHandler(Of PimEventArgs)
        Public Shared Event ContextMenu As EventHandler(Of PimEventArgs)  ' never raised: no device menus here

        Public ReadOnly Property Tasks() As TaskFolder
            Get
                Return New TaskFolder
            End Get
        End Property

        ''' <summary>
        ''' Does nothing here, since this stub holds no session; on the device, Dispose releases the
        ''' session with the store.
        ''' </summary>
        Public Sub Dispose()
        End Sub

        ' kind: 0 added, 1 changed, 2 removed
        Friend Shared Sub Raise(ByVal kind As Integer, ByVal item As Task)
            Dim e As New PimEventArgs(item.ItemId.Value)
            Select Case kind
                Case 0 : RaiseEvent ItemAdd(item, e)
                Case 1 : RaiseEvent ItemChange(item, e)
                Case 2 : RaiseEvent ItemRemove(item, e)
            End Select
        End Sub
    End Class

    Public Class TaskFolder
        Public ReadOnly Property Items() As TaskCollection
            Get
                Dim c As New TaskCollection
                c.AddRange(TaskStore.Load())
                Return c
            End Get
        End Property
    End Class

    Public Class TaskCollection : Inherits List(Of Task)
        ' The new task is stored (and gets its ItemId) by its first Update.
        Public Function AddNew() As Task
            Dim t As New Task
            Add(t)
            Return t
        End Function
    End Class

    Public MustInherit Class PimItem
        Public Property ItemId As ItemId

        ' The stored task with this id; throws when there is none.
        Public Shared Function FromItemId(ByVal id As ItemId) As PimItem
            For Each t As Task In TaskStore.Load()
                If t.ItemId.Value = id.Value Then Return t
            Next
            Throw New ArgumentException("No task with id " & id.Value)
        End Function
    End Class

    Public Class Task : Inherits PimItem
        Public Property Subject As String = ""
        Public Property Categories As String = ""
        Public Property StartDate As DateTime = DateTime.MinValue
        Public Property DueDate As DateTime = DateTime.MinValue
        Public Property Importance As Importance = Importance.Normal
        Public Property Body As String = ""
        Friend mComplete As Boolean
        Friend mDateCompleted As DateTime = DateTime.MinValue

        ' Completing sets DateCompleted to now; reopening clears it to DateTime.MinValue.
        Public Property Complete() As Boolean
            Get
                Return mComplete
            End Get
            Set(ByVal value As Boolean)
                If value And Not mComplete Then mDateCompleted = DateTime.Now
                If Not value Then mDateCompleted = DateTime.MinValue
                mComplete = value
            End Set
        End Property

        Public ReadOnly Property DateCompleted() As DateTime
            Get
                Return mDateCompleted
            End Get
        End Property

        ' A new task is stored under the highest id + 1 and raises ItemAdd; a stored one is
        ' replaced and raises ItemChange.
        Public Sub Update()
            Dim all As List(Of Task) = TaskStore.Load()
            Dim isNew As Boolean = ItemId Is Nothing
            If isNew Then
                Dim max As Integer = 0
                For Each t As Task In all
                    max = Math.Max(max, t.ItemId.Value)
                Next
                ItemId = New ItemId(max + 1)
            Else
                all.RemoveAll(Function(t) t.ItemId.Value = ItemId.Value)
            End If
            all.Add(Me)
            TaskStore.Save(all)
            OutlookSession.Raise(If(isNew, 0, 1), Me)
        End Sub

        Public Sub Delete()
            Dim all As List(Of Task) = TaskStore.Load()
            all.RemoveAll(Function(t) t.ItemId.Value = ItemId.Value)
            TaskStore.Save(all)
            OutlookSession.Raise(2, Me)
        End Sub
    End Class

    ' tasks.xml: <tasks><task><id/><subject/><categories/><start/><due/><importance/><body/>
    ' <complete/><datecompleted/></task>...</tasks>; dates as yyyy-MM-ddTHH:mm:ss, numbers and
    ' true/false in XML form.
    Friend Module TaskStore
        Private ReadOnly FilePath As String = Path.Combine(Path.GetDirectoryName(GetType(TaskStore).Assembly.Location), "tasks.xml")
        Private Const DateForm As String = "yyyy-MM-ddTHH:mm:ss"
        Private ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

        Function Load() As List(Of Task)
            Dim all As New List(Of Task)
            If Not File.Exists(FilePath) Then Return all
            Dim doc As New XmlDocument
            doc.Load(FilePath)
            For Each n As XmlNode In doc.DocumentElement.SelectNodes("task")
                Dim t As New Task
                t.ItemId = New ItemId(XmlConvert.ToInt32(n("id").InnerText))
                t.Subject = n("subject").InnerText
                t.Categories = n("categories").InnerText
                t.StartDate = ReadDate(n("start"))
                t.DueDate = ReadDate(n("due"))
                t.Importance = CType(XmlConvert.ToInt32(n("importance").InnerText), Importance)
                t.Body = n("body").InnerText
                t.mComplete = XmlConvert.ToBoolean(n("complete").InnerText)
                t.mDateCompleted = ReadDate(n("datecompleted"))
                all.Add(t)
            Next
            Return all
        End Function

        Sub Save(ByVal all As List(Of Task))
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.AppendChild(doc.CreateElement("tasks"))
            For Each t As Task In all
                Dim n As XmlElement = root.AppendChild(doc.CreateElement("task"))
                Add(n, "id", XmlConvert.ToString(t.ItemId.Value))
                Add(n, "subject", t.Subject)
                Add(n, "categories", t.Categories)
                Add(n, "start", t.StartDate.ToString(DateForm, Inv))
                Add(n, "due", t.DueDate.ToString(DateForm, Inv))
                Add(n, "importance", XmlConvert.ToString(CInt(t.Importance)))
                Add(n, "body", t.Body)
                Add(n, "complete", XmlConvert.ToString(t.Complete))
                Add(n, "datecompleted", t.DateCompleted.ToString(DateForm, Inv))
            Next
            doc.Save(FilePath)
        End Sub

        Private Sub Add(ByVal parent As XmlElement, ByVal name As String, ByVal text As String)
            parent.AppendChild(parent.OwnerDocument.CreateElement(name)).InnerText = If(text, "")
        End Sub

        Private Function ReadDate(ByVal n As XmlNode) As DateTime
            Return DateTime.ParseExact(n.InnerText, DateForm, Inv)
        End Function
    End Module

End Namespace
