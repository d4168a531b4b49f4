''' <summary>
''' Credits dialog; the only action it offers is closing itself.
''' </summary>
Public Class About

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles close_about.Click
        Me.Close()

    End Sub

End Class
