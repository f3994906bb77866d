''' <summary>
''' Modal window showing caller-supplied RTF under a given title; constructing it blocks until the
''' user closes it.
''' </summary>
Public Class TextDisplay
    Public Sub New(WindowTitle As String, MsgText As String)
        InitializeComponent()

        Me.Text = WindowTitle
        ' MsgText must be RTF markup; plain text makes the Rtf setter throw ArgumentException.
        RichTextBox1.Rtf = MsgText
        ShowDialog()
    End Sub
    Private Sub TextDisplay_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dispose()
    End Sub

End Class
