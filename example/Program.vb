''' <summary>
''' The library's start: one form with a MeldenixPanel that holds a MeldenixButton in each of its
''' six looks and a MeldenixButtonTop in each of its four styles.
''' </summary>
Module Program
    Sub Main()
        Dim theForm As New Form With {.Text = "GalleZa", .ClientSize = New Size(420, 210)}
        Dim thePanel As New MeldenixPanel With {.Dock = DockStyle.Fill}
        theForm.Controls.Add(thePanel)

        Dim theLooks() As MeldenixButton.ButtonColorStyle = {MeldenixButton.ButtonColorStyle.Black, MeldenixButton.ButtonColorStyle.White, MeldenixButton.ButtonColorStyle.Flat, MeldenixButton.ButtonColorStyle.Popup, MeldenixButton.ButtonColorStyle.Tab, MeldenixButton.ButtonColorStyle.WhiteFlat}
        For i As Integer = 0 To theLooks.Length - 1
            Dim theButton As New MeldenixButton With {.SetButtonStyle = theLooks(i), .Text = theLooks(i).ToString(), .Location = New Point(12 + (i Mod 3) * 100, 44 + (i \ 3) * 36)}
            ' The Popup and Tab looks read SetOnOff, a toggle state that the host keeps.
            If theLooks(i) = MeldenixButton.ButtonColorStyle.Popup Or theLooks(i) = MeldenixButton.ButtonColorStyle.Tab Then
                AddHandler theButton.Click, Sub(sender, e) sender.SetOnOff = Not sender.SetOnOff
            End If
            thePanel.Controls.Add(theButton)
        Next

        Dim theStyles() As MeldenixButtonTop.ButtonStyle = {MeldenixButtonTop.ButtonStyle.DefaultButtons, MeldenixButtonTop.ButtonStyle.WorkButtons, MeldenixButtonTop.ButtonStyle.CloseButtons, MeldenixButtonTop.ButtonStyle.NoStyle}
        For i As Integer = 0 To theStyles.Length - 1
            thePanel.Controls.Add(New MeldenixButtonTop With {.fnButtonStyle = theStyles(i), .Text = theStyles(i).ToString(), .Size = New Size(96, 32), .Location = New Point(12 + (i Mod 2) * 100, 124 + (i \ 2) * 40)})
        Next

        Application.Run(theForm)
    End Sub
End Module
