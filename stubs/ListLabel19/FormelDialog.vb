' Stand-in für List & Label 19 (combit.ListLabel19): der Formel-Dialog von LlDlgEditLine,
' hier ein einfaches Fenster mit der Formel in einem Textfeld, OK und Abbrechen.
Imports System.Drawing
Imports System.Windows.Forms

Namespace combit.ListLabel19

    Friend Class FormelDialog
        Inherits Form

        Private ReadOnly txtFormel As New TextBox With {.Multiline = True, .AcceptsReturn = True, .ScrollBars = ScrollBars.Both,
            .WordWrap = False, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 10)}

        Public Sub New(formel As String, typ As LlFieldType, titel As String)
            Text = titel
            Size = New Size(700, 400)
            StartPosition = FormStartPosition.CenterParent
            ' Chr(164) steht im Formeltext für einen Zeilenumbruch.
            txtFormel.Text = formel.Replace(ChrW(164), vbCrLf)

            Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cmdAbbrechen As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
            Dim Leiste As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
            Leiste.Controls.AddRange({cmdAbbrechen, cmdOK, New Label With {.Text = "Ergebnistyp: " & typ.ToString, .AutoSize = True, .Margin = New Padding(3, 8, 20, 3)}})
            Controls.Add(txtFormel)
            Controls.Add(Leiste)
            CancelButton = cmdAbbrechen
        End Sub

        ''' <summary>Der bearbeitete Text, Zeilenumbrüche als Chr(164).</summary>
        Public ReadOnly Property Formel As String
            Get
                Return txtFormel.Text.Replace(vbCrLf, vbLf).Replace(vbLf, ChrW(164))
            End Get
        End Property

    End Class

End Namespace
