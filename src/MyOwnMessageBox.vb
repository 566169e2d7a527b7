''' <summary>
''' Plain message form: callers set its title and text, and OK closes and then disposes it.
''' </summary>
Public Class MyOwnMessageBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetTitle(title As String)
        Me.Text = title
    End Sub

    Public Sub SetMessage(message As String)
        Me.lblMsg.Text = message
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
        Me.Dispose()
    End Sub
End Class
