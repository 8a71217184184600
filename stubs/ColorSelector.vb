' Stand-in for cylaRia.int.ColorSelector.frm_pWColorSelector: the dialog that edits the colours in a
' colour file (int_colorcfg.xml: <colors><color name="..." value="#RRGGBB" />...</colors>).
' Each colour shows its name and a swatch; a click opens a ColorDialog. OK writes all colours back
' to the file and closes with DialogResult.OK; Cancel writes nothing.
Namespace cylaRia.int.ColorSelector
    Public Class frm_pWColorSelector
        Inherits Form
        Private ReadOnly file As String
        Private ReadOnly doc As New System.Xml.XmlDocument()
        Private ReadOnly swatches As New List(Of Panel)

        Public Sub New(ByVal file As String, ByVal backColour As Color)
            Me.file = file
            Text = "Colors"
            BackColor = backColour
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            AutoScroll = True
            Using s As New FileStream(file, FileMode.Open, FileAccess.Read)
                doc.Load(s)
            End Using
            Dim y As Integer = 6
            For Each node As System.Xml.XmlElement In doc.SelectNodes("/colors/color")
                Dim swatch As New Panel With {.Location = New Point(140, y), .Size = New Size(70, 22), .Tag = node,
                    .BorderStyle = BorderStyle.FixedSingle, .BackColor = ColorTranslator.FromHtml(node.GetAttribute("value"))}
                Dim caption As New Label With {.Text = node.GetAttribute("name"), .Location = New Point(6, y + 3), .Size = New Size(130, 18), .Tag = swatch}
                AddHandler swatch.Click, AddressOf Pick
                AddHandler caption.Click, AddressOf Pick
                Controls.Add(caption)
                Controls.Add(swatch)
                swatches.Add(swatch)
                y += 28
            Next
            Dim ok As New Button With {.Text = "OK", .Location = New Point(6, y + 6), .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Cancel", .Location = New Point(135, y + 6), .DialogResult = DialogResult.Cancel}
            AddHandler ok.Click, AddressOf Save
            Controls.Add(ok)
            Controls.Add(cancel)
            AcceptButton = ok
            CancelButton = cancel
            ClientSize = New Size(220, y + 40)
        End Sub

        ' A click on a swatch or on its name opens the colour dialog for that swatch.
        Private Sub Pick(ByVal sender As Object, ByVal e As EventArgs)
            Dim swatch As Panel = If(TypeOf sender Is Panel, sender, sender.Tag)
            Using dlg As New ColorDialog With {.Color = swatch.BackColor}
                If dlg.ShowDialog(Me) = DialogResult.OK Then swatch.BackColor = dlg.Color
            End Using
        End Sub

        Private Sub Save(ByVal sender As Object, ByVal e As EventArgs)
            For Each swatch As Panel In swatches
                ' FromArgb drops a colour's name, so ToHtml always gives #RRGGBB.
                CType(swatch.Tag, System.Xml.XmlElement).SetAttribute("value", ColorTranslator.ToHtml(Color.FromArgb(swatch.BackColor.ToArgb())))
            Next
            Using s As New FileStream(file, FileMode.Create, FileAccess.Write)
                doc.Save(s)
            End Using
        End Sub
    End Class
End Namespace
