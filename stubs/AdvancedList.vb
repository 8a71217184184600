' Stand-in for Resco.Controls AdvancedList: a scrolling list whose rows are drawn from row templates
' (text, image and separator cells), with CellClick on a tap. Written from its callers in src/.
Namespace Resco.Controls

    Public Enum Alignment
        MiddleLeft
        MiddleCenter
        MiddleRight
    End Enum

    Public Enum BorderType
        [Single]
    End Enum

    Public Enum SelectionMode
        MultiSimple
    End Enum

    Public Enum SeparatorType
        Shadow
    End Enum

    Public Class CellSource
        ''' <summary>Column of the row shown by the cell; -1: the cell's own index.</summary>
        Public Property ColumnIndex As Integer = -1
        ''' <summary>When set, shown instead of any column.</summary>
        Public Property ConstantData As String
    End Class

    Public Class Cell
        Public Property Name As String
        Public Property Bounds As Rectangle
        Public Property AutoHeight As Boolean
        Public Property Border As BorderType
        Public Property Alignment As Alignment
        Public Property ForeColor As Color
        Public ReadOnly Property CellSource As New CellSource

        Friend Overridable Sub Draw(g As Graphics, rc As Rectangle, data As Object, fore As Color, font As Font)
        End Sub

        Friend Overridable Function HeightFor(data As Object, width As Integer, font As Font) As Integer
            Return Bounds.Height
        End Function
    End Class

    Public Class TextCell
        Inherits Cell
        Public Property TextFont As Font

        Private Function Flags() As TextFormatFlags
            Dim f = If(AutoHeight, TextFormatFlags.WordBreak, TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            If Alignment = Alignment.MiddleCenter Then f = f Or TextFormatFlags.HorizontalCenter
            If Alignment = Alignment.MiddleRight Then f = f Or TextFormatFlags.Right
            Return f Or TextFormatFlags.NoPrefix
        End Function

        Friend Overrides Sub Draw(g As Graphics, rc As Rectangle, data As Object, fore As Color, font As Font)
            TextRenderer.DrawText(g, If(data Is Nothing, "", data.ToString()), If(TextFont, font), rc, If(ForeColor.IsEmpty, fore, ForeColor), Flags())
        End Sub

        ''' <summary>An AutoHeight cell grows to the height of its wrapped text.</summary>
        Friend Overrides Function HeightFor(data As Object, width As Integer, font As Font) As Integer
            Dim s = If(data Is Nothing, "", data.ToString())
            If s = "" OrElse width <= 0 Then Return Bounds.Height
            Return Math.Max(Bounds.Height, TextRenderer.MeasureText(s, If(TextFont, font), New Size(width, Integer.MaxValue), Flags()).Height)
        End Function
    End Class

    Public Class ImageCell
        Inherits Cell
        Public Property ImageList As ImageList
        Public Property ImageIndex As Integer
        Public Property AutoTransparent As Boolean

        ''' <summary>The cell's data is an image index: a Boolean picks 0 or 1, a number or numeric string counts as itself.</summary>
        Friend Overrides Sub Draw(g As Graphics, rc As Rectangle, data As Object, fore As Color, font As Font)
            Dim i = -1
            If TypeOf data Is Boolean Then
                i = If(CBool(data), 1, 0)
            ElseIf data IsNot Nothing AndAlso IsNumeric(data) Then
                i = CInt(data)
            End If
            If ImageList Is Nothing OrElse i < 0 OrElse i >= ImageList.Images.Count Then Return
            Dim img = ImageList.Images(i)
            Dim x = rc.X
            If Alignment = Alignment.MiddleCenter Then x += (rc.Width - img.Width) \ 2
            If Alignment = Alignment.MiddleRight Then x = rc.Right - img.Width
            g.DrawImage(img, x, rc.Y + (rc.Height - img.Height) \ 2, img.Width, img.Height)
        End Sub
    End Class

    Public Class SeparatorCell
        Inherits Cell
        Public Property SeparatorType As SeparatorType

        Friend Overrides Sub Draw(g As Graphics, rc As Rectangle, data As Object, fore As Color, font As Font)
            Using p As New Pen(If(ForeColor.IsEmpty, fore, ForeColor))
                g.DrawLine(p, rc.X, rc.Y, rc.Right - 1, rc.Y)
            End Using
        End Sub
    End Class

    Public Class RowTemplate
        Friend Owner As AdvancedList
        Private mHeight As Integer = 16
        Public Property Name As String
        ''' <summary>Setting it redraws the list (the callers set it after changing the template's fonts).</summary>
        Public Property Height As Integer
            Get
                Return mHeight
            End Get
            Set(value As Integer)
                mHeight = value
                Owner?.Invalidate()
            End Set
        End Property
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public ReadOnly Property CellTemplates As New List(Of Cell)
    End Class

    Public Class Row
        Friend Owner As AdvancedList
        Private ReadOnly data() As Object
        Private ReadOnly selTemplate As Integer
        Private mSelected As Boolean

        Public Sub New(templateIndex As Integer, selectedTemplateIndex As Integer, columns As Integer)
            Me.TemplateIndex = templateIndex
            selTemplate = selectedTemplateIndex
            ReDim data(columns - 1)
        End Sub

        Public ReadOnly Property TemplateIndex As Integer

        ''' <summary>The template the row is drawn with: its selected template while Selected.</summary>
        Public ReadOnly Property CurrentTemplateIndex As Integer
            Get
                Return If(mSelected, selTemplate, TemplateIndex)
            End Get
        End Property

        Friend ReadOnly Property ColumnCount As Integer
            Get
                Return data.Length
            End Get
        End Property

        Default Public Property Item(column As Integer) As Object
            Get
                Return data(column)
            End Get
            Set(value As Object)
                data(column) = value
                Owner?.Invalidate()
            End Set
        End Property

        ''' <summary>Selecting a row unselects every other row of its list.</summary>
        Public Property Selected As Boolean
            Get
                Return mSelected
            End Get
            Set(value As Boolean)
                mSelected = value
                If Owner Is Nothing Then Return
                If value Then
                    For Each r In Owner.DataRows
                        If r IsNot Me Then r.mSelected = False
                    Next
                End If
                Owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class RowCollection
        Inherits ObjectModel.Collection(Of Row)
        Private ReadOnly owner As AdvancedList

        Friend Sub New(list As AdvancedList)
            owner = list
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, r As Row)
            r.Owner = owner
            MyBase.InsertItem(index, r)
            owner.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            owner.Invalidate()
        End Sub
    End Class

    Public Class TemplateCollection
        Inherits ObjectModel.Collection(Of RowTemplate)
        Private ReadOnly owner As AdvancedList

        Friend Sub New(list As AdvancedList)
            owner = list
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, t As RowTemplate)
            t.Owner = owner
            MyBase.InsertItem(index, t)
        End Sub
    End Class

    Public Class DbConnector
        Public Property SelectedTemplateIndex As Integer
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowIndex As Integer
        ''' <summary>Index of the tapped cell in the row's template; -1 when no cell is under the tap.</summary>
        Public ReadOnly Property CellIndex As Integer
        Public ReadOnly Property DataRow As Row
        Public ReadOnly Property CellData As Object

        Public Sub New(rowIndex As Integer, cellIndex As Integer, dataRow As Row, cellData As Object)
            Me.RowIndex = rowIndex
            Me.CellIndex = cellIndex
            Me.DataRow = dataRow
            Me.CellData = cellData
        End Sub
    End Class

    Public Class AdvancedList
        Inherits Control
        Private ReadOnly bar As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False, .SmallChange = 16}

        Public ReadOnly Property Templates As TemplateCollection
        Public ReadOnly Property DataRows As RowCollection
        Public ReadOnly Property DbConnector As New DbConnector
        Public Property GridColor As Color = Color.LightGray
        Public Property Border As Boolean
        ''' <summary>
        ''' ScrollbarWidth is only stored in this stub, and its scroll bar keeps the system width.
        ''' Resco's AdvancedList sizes its scroll bar by this property.
        ''' </summary>
        Public Property ScrollbarWidth As Integer
        Public Property SelectionMode As SelectionMode
        Public Property SelectedTemplateIndex As Integer

        Public Event CellClick(sender As Object, e As CellEventArgs)

        Public Sub New()
            DataRows = New RowCollection(Me)
            Templates = New TemplateCollection(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            SetStyle(ControlStyles.StandardDoubleClick, False)
            Controls.Add(bar)
            AddHandler bar.ValueChanged, Sub() Invalidate()
        End Sub

        Public ReadOnly Property SelectedRow As Row
            Get
                For Each r In DataRows
                    If r.Selected Then Return r
                Next
                Return Nothing
            End Get
        End Property

        Private ReadOnly Property ContentWidth As Integer
            Get
                Return ClientSize.Width - If(bar.Visible, bar.Width, 0)
            End Get
        End Property

        Private ReadOnly Property Offset As Integer
            Get
                Return If(bar.Visible, bar.Value, 0)
            End Get
        End Property

        Private Shared Function CellData(r As Row, t As RowTemplate, i As Integer) As Object
            Dim src = t.CellTemplates(i).CellSource
            If src.ConstantData IsNot Nothing Then Return src.ConstantData
            Dim col = If(src.ColumnIndex >= 0, src.ColumnIndex, i)
            Return If(col < r.ColumnCount, r(col), Nothing)
        End Function

        ''' <summary>Cell i at its Bounds in a row whose top is y; width -1 reaches the right edge.</summary>
        Private Function CellRect(r As Row, t As RowTemplate, i As Integer, y As Integer, w As Integer) As Rectangle
            Dim c = t.CellTemplates(i), b = c.Bounds
            Dim cw = If(b.Width < 0, w - b.X, b.Width)
            Dim ch = If(c.AutoHeight, c.HeightFor(CellData(r, t, i), cw, Font), b.Height)
            Return New Rectangle(b.X, y + b.Y, cw, ch)
        End Function

        Private Function RowHeight(r As Row, w As Integer) As Integer
            Dim t = Templates(r.CurrentTemplateIndex), h = t.Height
            For i = 0 To t.CellTemplates.Count - 1
                If t.CellTemplates(i).AutoHeight Then h = Math.Max(h, CellRect(r, t, i, 0, w).Bottom)
            Next
            Return h
        End Function

        Private Function TotalHeight() As Integer
            Dim total = 0
            For Each r In DataRows
                total += RowHeight(r, ContentWidth)
            Next
            Return total
        End Function

        Private Sub SetScroll(v As Integer)
            bar.Value = Math.Max(0, Math.Min(v, bar.Maximum - bar.LargeChange + 1))
        End Sub

        Private Sub UpdateScroll()
            Dim total = TotalHeight()
            If (total > ClientSize.Height) <> bar.Visible Then
                bar.Visible = Not bar.Visible
                total = TotalHeight()
            End If
            If bar.Visible Then
                bar.LargeChange = Math.Max(1, ClientSize.Height)
                bar.Maximum = Math.Max(0, total - 1)
                SetScroll(bar.Value)
            Else
                bar.Value = 0
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            If Templates.Count = 0 Then Return
            UpdateScroll()
            Dim w = ContentWidth, y = -Offset
            For Each r In DataRows
                Dim t = Templates(r.CurrentTemplateIndex), h = RowHeight(r, w)
                If y + h > 0 AndAlso y < ClientSize.Height Then
                    Using b As New SolidBrush(If(t.BackColor.IsEmpty, BackColor, t.BackColor))
                        g.FillRectangle(b, 0, y, w, h)
                    End Using
                    Dim fore = If(t.ForeColor.IsEmpty, ForeColor, t.ForeColor)
                    For i = 0 To t.CellTemplates.Count - 1
                        Dim rc = CellRect(r, t, i, y, w)
                        If rc.Width > 0 AndAlso rc.Height > 0 Then t.CellTemplates(i).Draw(g, rc, CellData(r, t, i), fore, Font)
                    Next
                    Using p As New Pen(GridColor)
                        g.DrawLine(p, 0, y + h - 1, w, y + h - 1)
                    End Using
                End If
                y += h
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>A tap raises CellClick for the row and the topmost visible cell under it; the selection is left to the caller.</summary>
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left OrElse Templates.Count = 0 Then Return
            Dim w = ContentWidth, y = -Offset
            For ri = 0 To DataRows.Count - 1
                Dim r = DataRows(ri), t = Templates(r.CurrentTemplateIndex), h = RowHeight(r, w)
                If e.Y >= y AndAlso e.Y < y + h Then
                    Dim ci = -1
                    For i = t.CellTemplates.Count - 1 To 0 Step -1
                        Dim rc = CellRect(r, t, i, y, w)
                        If Not TypeOf t.CellTemplates(i) Is SeparatorCell AndAlso rc.Width > 0 AndAlso rc.Height > 0 AndAlso rc.Contains(e.Location) Then
                            ci = i
                            Exit For
                        End If
                    Next
                    RaiseEvent CellClick(Me, New CellEventArgs(ri, ci, r, If(ci < 0, Nothing, CellData(r, t, ci))))
                    Return
                End If
                y += h
            Next
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If bar.Visible Then SetScroll(bar.Value - e.Delta \ 120 * 3 * bar.SmallChange)
        End Sub

        ''' <summary>Scrolls so that the row is in view (a row not in the list is ignored).</summary>
        Public Sub EnsureVisible(row As Row)
            Dim idx = DataRows.IndexOf(row)
            If idx < 0 OrElse Templates.Count = 0 Then Return
            UpdateScroll()
            If Not bar.Visible Then Return
            Dim top = 0
            For i = 0 To idx - 1
                top += RowHeight(DataRows(i), ContentWidth)
            Next
            Dim h = RowHeight(row, ContentWidth)
            If top < bar.Value OrElse h > ClientSize.Height Then
                SetScroll(top)
            ElseIf top + h > bar.Value + ClientSize.Height Then
                SetScroll(top + h - ClientSize.Height)
            End If
        End Sub
    End Class

End Namespace
