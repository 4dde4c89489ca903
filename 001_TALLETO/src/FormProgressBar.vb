''' <summary>
''' Sets caption, label text and progress bar maximum, then shows the form non-modally.
''' </summary>
Public Class FormProgressBar

    Public Sub Show(ByVal title As String, ByVal labelText As String, ByVal max As Integer)
        Label1.Text = labelText
        Me.Text = title
        ProgressBar1.Maximum = max
        MyBase.Show()
    End Sub

End Class
