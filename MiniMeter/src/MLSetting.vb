''' <summary>
''' Settings dialog: the language of the texts and the title of the main window. start shows it
''' not modal; MiniMeter waits for its FormClosed and then loads the texts again.
''' </summary>
Public Class MLSetting

    ' Show the dialog. lang holds its texts: window title, "Language", "Title", "Save"
    ' -------------------------------------------------------------------------------
    Public Sub start(ByVal lang() As String)
        Me.Text = lang(0)
        L_lang.Text = lang(1)
        L_titel.Text = lang(2)
        B_save.Text = lang(3)

        C_lang.SelectedItem = My.Settings.Lang
        T_titel.Text = My.Settings.Titel

        Me.Show()
    End Sub

    ' Store the settings and close
    ' ----------------------------
    Private Sub B_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_save.Click
        My.Settings.Lang = C_lang.SelectedItem
        My.Settings.Titel = T_titel.Text
        My.Settings.Save()
        Me.Close()
    End Sub

End Class
