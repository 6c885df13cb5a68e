''' <summary>
''' About window: the program's name and version. MiniMeter stays disabled until it closes.
''' </summary>
Public Class MLOm

    Private Sub MLOm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        L_version.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

End Class
