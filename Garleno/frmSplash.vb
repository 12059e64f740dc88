Public NotInheritable Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replaces the designer's version pattern with the window title text.
        Me.Version.Text = AppUtilities.GetWindowTitle()
        Me.Copyright.Text = My.Application.Info.Copyright
    End Sub

End Class
