' The About dialog that Form1's About button opens: the program's title and an OK button.
Public Class FormAbout

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.Close()
    End Sub

End Class
