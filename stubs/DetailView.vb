' Stand-in for Resco.Controls DetailView: a scrolling column of lines, each a label and a WinForms editor
' (text box, date box, combo box, check box, heading), with ItemChanged, ItemGotFocus and KeyDown.
' Written from its callers in src/.
Namespace Resco.Controls

    Public Enum ItemBorder
        None
    End Enum

    Public Enum RescoItemStyle
        LabelLeft
        LabelTop
    End Enum

    Public Enum RescoPageStyle
        NavigatorBar
    End Enum

    Public Enum RescoDateTimePickerStyle
        [Date]
    End Enum

    Public Enum RescoComboBoxStyle
        DropDownList
    End Enum

    Public Class ItemEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As Item
        Public ReadOnly Property Index As Integer

        Public Sub New(it As Item, idx As Integer)
            Item = it
            Index = idx
        End Sub
    End Class

    ''' <summary>A plain focusable line (e.g. the one-pixel "Focus" item); the base of all items.</summary>
    Public Class Item
        Friend Owner As DetailView
        Friend ReadOnly Caption As New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
        Friend ReadOnly Editor As Control
        Private mHeight As Integer = 16
        Private mVisible As Boolean = True

        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property ItemBorder As ItemBorder
        Public Property LabelAlignment As HorizontalAlignment
        Public Property LabelWidth As Integer
        Public Property LabelHeight As Integer = 16
        Public Property Style As RescoItemStyle

        Public Sub New()
            Me.New(New UserControl, True)
        End Sub

        ''' <summary>textIsValue: the editor's text is the item's value, so a text change is a value change.</summary>
        Protected Sub New(ed As Control, textIsValue As Boolean)
            Editor = ed
            AddHandler ed.GotFocus, Sub() Owner?.OnItemGotFocus(Me)
            AddHandler ed.KeyDown, Sub(s, e) Owner?.OnEditorKeyDown(e)
            If textIsValue Then AddHandler ed.TextChanged, Sub() RaiseChanged()
        End Sub

        Protected Sub RaiseChanged()
            Owner?.OnItemChanged(Me)
        End Sub

        Public Property Label As String
            Get
                Return Caption.Text
            End Get
            Set(value As String)
                Caption.Text = value
            End Set
        End Property

        Public Property LabelFont As Font
            Get
                Return Caption.Font
            End Get
            Set(value As Font)
                Caption.Font = value
            End Set
        End Property

        Public Property TextFont As Font
            Get
                Return Editor.Font
            End Get
            Set(value As Font)
                Editor.Font = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Editor.Enabled
            End Get
            Set(value As Boolean)
                Editor.Enabled = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return mHeight
            End Get
            Set(value As Integer)
                mHeight = value
                Owner?.Arrange()
            End Set
        End Property

        ''' <summary>A hidden item takes no room.</summary>
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Owner?.Arrange()
            End Set
        End Property

        Public Overridable Property Text As String
            Get
                Return Editor.Text
            End Get
            Set(value As String)
                SetText(value)
            End Set
        End Property

        Public Overridable Property Value As Object
            Get
                Return Editor.Text
            End Get
            Set(value As Object)
                SetText(If(value Is Nothing, "", value.ToString()))
            End Set
        End Property

        ''' <summary>Sets the editor's text (no event when unchanged), keeping the caret where it was.</summary>
        Protected Sub SetText(s As String)
            If Editor.Text = s Then Return
            Dim tb = TryCast(Editor, TextBoxBase)
            Dim pos = If(tb Is Nothing, 0, tb.SelectionStart)
            Editor.Text = s
            If tb IsNot Nothing Then tb.SelectionStart = Math.Min(pos, s.Length)
        End Sub

        ''' <summary>Takes what was typed in the view's editors, then moves the focus to this item's editor.</summary>
        Public Sub SetFocus()
            If Owner IsNot Nothing Then
                For Each it In Owner.Items
                    it.Commit()
                Next
            End If
            Editor.Select()
        End Sub

        Friend Overridable Sub Commit()
        End Sub
    End Class

    Public Class ItemTextBox
        Inherits Item
        Public Property Border As Boolean

        Public Sub New()
            MyBase.New(New TextBox With {.AutoSize = False}, True)
        End Sub

        Private ReadOnly Property Box As TextBox
            Get
                Return DirectCast(Editor, TextBox)
            End Get
        End Property

        Public Property MultiLine As Boolean
            Get
                Return Box.Multiline
            End Get
            Set(value As Boolean)
                Box.Multiline = value
            End Set
        End Property

        Public Property WordWrap As Boolean
            Get
                Return Box.WordWrap
            End Get
            Set(value As Boolean)
                Box.WordWrap = value
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return Box.ScrollBars
            End Get
            Set(value As ScrollBars)
                Box.ScrollBars = value
            End Set
        End Property

        Public Property SelectionStart As Integer
            Get
                Return Box.SelectionStart
            End Get
            Set(value As Integer)
                Box.SelectionStart = value
            End Set
        End Property

        Public Property SelectionLength As Integer
            Get
                Return Box.SelectionLength
            End Get
            Set(value As Integer)
                Box.SelectionLength = value
            End Set
        End Property
    End Class

    ''' <summary>A heading line showing its Text across the whole width.</summary>
    Public Class ItemPageBreak
        Inherits Item

        Public Sub New()
            MyBase.New(New Label With {.TextAlign = ContentAlignment.MiddleLeft, .BackColor = SystemColors.ControlDark, .ForeColor = SystemColors.ControlLightLight}, True)
        End Sub
    End Class

    ''' <summary>
    ''' A date in a text box, shown in the culture's short date form, or NoneDateTime shown as NoneText.
    ''' Entering the box selects the date, or empties it when none. What is typed is taken on leaving the box,
    ''' on Enter, or on any item's SetFocus: a blank or NoneText
    ''' gives NoneDateTime when AllowNoneDate, text that is no date is put back.
    ''' </summary>
    Public Class ItemDateTime
        Inherits Item
        Public Shared ReadOnly NoneDateTime As Date = Date.MinValue
        Private mValue As Date = NoneDateTime
        Private mNone As String = ""

        Public Property AllowNoneDate As Boolean
        Public Property DateTimeStyle As RescoDateTimePickerStyle

        Public Sub New()
            MyBase.New(New TextBox With {.AutoSize = False}, False)
            AddHandler Editor.Enter, Sub() If mValue = NoneDateTime Then Editor.Text = "" Else DirectCast(Editor, TextBox).SelectAll()
            AddHandler Editor.Leave, Sub() Commit()
            AddHandler Editor.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then Commit()
        End Sub

        Public Property NoneText As String
            Get
                Return mNone
            End Get
            Set(value As String)
                mNone = value
                Editor.Text = Shown()
            End Set
        End Property

        ''' <summary>A Date; takes a Date or a date string (NoneDateTime for Nothing or DBNull).</summary>
        Public Overrides Property Value As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                SetDate(If(value Is Nothing OrElse TypeOf value Is DBNull, NoneDateTime, CDate(value)))
            End Set
        End Property

        Private Function Shown() As String
            Return If(mValue = NoneDateTime, mNone, mValue.ToShortDateString())
        End Function

        Private Sub SetDate(d As Date)
            Dim changed = d <> mValue
            mValue = d
            Editor.Text = Shown()
            If changed Then RaiseChanged()
        End Sub

        Friend Overrides Sub Commit()
            Dim t = Editor.Text.Trim(), d As Date
            If t = Shown() Then Return
            If t = "" OrElse t = mNone Then
                If AllowNoneDate Then SetDate(NoneDateTime) Else Editor.Text = Shown()
            ElseIf Date.TryParse(t, d) Then
                SetDate(d)
            Else
                Editor.Text = Shown()
            End If
        End Sub
    End Class

    ''' <summary>A drop-down list; Text is the shown text, Value the ValueMember of the selected entry or the entry itself.</summary>
    Public Class ItemComboBox
        Inherits Item
        Public Property DropDownStyle As RescoComboBoxStyle
        Public Property ValueMember As String = ""

        Public Sub New()
            MyBase.New(New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}, False)
            AddHandler Box.SelectedIndexChanged, Sub() RaiseChanged()
        End Sub

        Private ReadOnly Property Box As ComboBox
            Get
                Return DirectCast(Editor, ComboBox)
            End Get
        End Property

        Public Sub Add(entry As Object)
            Box.Items.Add(entry)
        End Sub

        Public Sub Clear()
            Box.Items.Clear()
        End Sub

        Public WriteOnly Property StringData As String()
            Set(value As String())
                Box.Items.Clear()
                Box.Items.AddRange(value)
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return Box.DisplayMember
            End Get
            Set(value As String)
                Box.DisplayMember = value
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return Box.SelectedIndex
            End Get
            Set(value As Integer)
                If value < Box.Items.Count Then Box.SelectedIndex = value
            End Set
        End Property

        ''' <summary>Set: selects the first entry whose value (or the entry itself) equals the given one.</summary>
        Public Property SelectedItem As Object
            Get
                Return Box.SelectedItem
            End Get
            Set(value As Object)
                For i = 0 To Box.Items.Count - 1
                    If Equals(Box.Items(i), value) OrElse Equals(ValueOf(Box.Items(i)), value) Then
                        Box.SelectedIndex = i
                        Return
                    End If
                Next
            End Set
        End Property

        Private Function ValueOf(entry As Object) As Object
            If ValueMember = "" Then Return entry
            Return ComponentModel.TypeDescriptor.GetProperties(entry)(ValueMember).GetValue(entry)
        End Function

        Public Overrides Property Text As String
            Get
                Return If(Box.SelectedIndex < 0, "", Box.GetItemText(Box.SelectedItem))
            End Get
            Set(value As String)
                Box.Text = value
            End Set
        End Property

        Public Overrides Property Value As Object
            Get
                Return If(Box.SelectedIndex < 0, Nothing, ValueOf(Box.SelectedItem))
            End Get
            Set(value As Object)
                SelectedItem = value
            End Set
        End Property
    End Class

    ''' <summary>A check box with its Text beside it; Value is Checked.</summary>
    Public Class ItemCheckBox
        Inherits Item
        Public Property QuickChange As Boolean

        Public Sub New()
            MyBase.New(New CheckBox, False)
            AddHandler Box.CheckStateChanged, Sub() RaiseChanged()
        End Sub

        Private ReadOnly Property Box As CheckBox
            Get
                Return DirectCast(Editor, CheckBox)
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return Box.Checked
            End Get
            Set(value As Boolean)
                Box.Checked = value
            End Set
        End Property

        Public Property CheckState As CheckState
            Get
                Return Box.CheckState
            End Get
            Set(value As CheckState)
                Box.CheckState = value
            End Set
        End Property

        Public Property ThreeState As Boolean
            Get
                Return Box.ThreeState
            End Get
            Set(value As Boolean)
                Box.ThreeState = value
            End Set
        End Property

        Public Overrides Property Value As Object
            Get
                Return Box.Checked
            End Get
            Set(value As Object)
                Box.Checked = CBool(value)
            End Set
        End Property
    End Class

    Public Class ItemCollection
        Inherits ObjectModel.Collection(Of Item)
        Private ReadOnly view As DetailView

        Friend Sub New(v As DetailView)
            view = v
        End Sub

        ''' <summary>The item of that Name (Nothing if none).</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As Item
            Get
                For Each it In Me
                    If it.Name = name Then Return it
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, it As Item)
            MyBase.InsertItem(index, it)
            it.Owner = view
            view.Controls.Add(it.Caption)
            view.Controls.Add(it.Editor)
            view.Arrange()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Detach(MyBase.Item(index))
            MyBase.RemoveItem(index)
            view.Arrange()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each it In Me
                Detach(it)
            Next
            MyBase.ClearItems()
        End Sub

        Private Sub Detach(it As Item)
            view.Controls.Remove(it.Caption)
            view.Controls.Remove(it.Editor)
            it.Owner = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' All items in one scrolling column, one line each: the Label in a column LabelWidth wide (none when 0,
    ''' above the editor for Style LabelTop), the editor beside it, a page break across the whole line.
    ''' </summary>
    Public Class DetailView
        Inherits Panel
        Private mLabelWidth As Integer = 80

        Public ReadOnly Property Items As ItemCollection
        ''' <summary>
        ''' PagingStyle is only stored in this stub. Every visible item is laid out in one scrolling
        ''' column, and an ItemPageBreak is drawn as a heading line. Resco's DetailView instead
        ''' splits its items into pages at each ItemPageBreak, and with NavigatorBar it moves
        ''' between them with a navigator bar.
        ''' </summary>
        Public Property PagingStyle As RescoPageStyle
        Public Property SeparatorWidth As Integer
        ''' <summary>
        ''' ScrollbarWidth is only stored in this stub. Arrange narrows the lines by
        ''' SystemInformation.VerticalScrollBarWidth when they overflow. Resco's DetailView sizes
        ''' its scroll bar by this property.
        ''' </summary>
        Public Property ScrollbarWidth As Integer

        Public Event ItemChanged(sender As Object, e As ItemEventArgs)
        Public Event ItemGotFocus(sender As Object, e As ItemEventArgs)

        Public Sub New()
            Items = New ItemCollection(Me)
            AutoScroll = True
        End Sub

        Public Property LabelWidth As Integer
            Get
                Return mLabelWidth
            End Get
            Set(value As Integer)
                mLabelWidth = value
                Arrange()
            End Set
        End Property

        Public Property Border As Boolean
            Get
                Return BorderStyle <> System.Windows.Forms.BorderStyle.None
            End Get
            Set(value As Boolean)
                BorderStyle = If(value, System.Windows.Forms.BorderStyle.FixedSingle, System.Windows.Forms.BorderStyle.None)
            End Set
        End Property

        Friend Sub OnItemChanged(it As Item)
            RaiseEvent ItemChanged(Me, New ItemEventArgs(it, Items.IndexOf(it)))
        End Sub

        Friend Sub OnItemGotFocus(it As Item)
            RaiseEvent ItemGotFocus(Me, New ItemEventArgs(it, Items.IndexOf(it)))
        End Sub

        ''' <summary>A key pressed in an editor is the view's own KeyDown.</summary>
        Friend Sub OnEditorKeyDown(e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Arrange()
        End Sub

        Friend Sub Arrange()
            If Place(ClientSize.Width) > ClientSize.Height Then Place(ClientSize.Width - SystemInformation.VerticalScrollBarWidth)
        End Sub

        ' The lines start this far in; the designer places a view at x -6 to reach the form's edge.
        Private Const LeftMargin As Integer = 6

        ''' <summary>Lays the lines out for width w and returns their total height.</summary>
        Private Function Place(w As Integer) As Integer
            Dim y = AutoScrollPosition.Y
            For Each it In Items
                Dim top = it.Style = RescoItemStyle.LabelTop
                Dim showLabel = it.Visible AndAlso (top OrElse (mLabelWidth > 0 AndAlso Not TypeOf it Is ItemPageBreak))
                it.Caption.Visible = showLabel
                it.Editor.Visible = it.Visible
                If Not it.Visible Then Continue For
                Dim x = LeftMargin
                If top Then
                    it.Caption.SetBounds(x, y, w - x, it.LabelHeight)
                    y += it.LabelHeight
                ElseIf showLabel Then
                    it.Caption.SetBounds(x, y, mLabelWidth, it.Height)
                    x += mLabelWidth
                End If
                it.Editor.SetBounds(x, y, Math.Max(0, w - x), it.Height)
                y += Math.Max(it.Height, it.Editor.Height)
            Next
            Return y - AutoScrollPosition.Y
        End Function
    End Class

End Namespace
