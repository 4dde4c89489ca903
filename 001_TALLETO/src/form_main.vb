Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    Private Sub btnReadfromSAP_Click(sender As Object, e As EventArgs) Handles btnReadfromSAP.Click
        ' Shows the shared default instance modally, so this handler waits until the dialog is
        ' closed.
        FormSAPDownloadSelection.ShowDialog()
    End Sub

    Private Sub btnWriteSAP_Click(sender As Object, e As EventArgs) Handles btnWriteSAP.Click
        ' Each click builds a new dialog instance, unlike the shared default instance used for
        ' reading.
        Dim FrmSelectforWriteSAP As New FormSelectforWriteSAP
        FrmSelectforWriteSAP.ShowDialog()
    End Sub
End Class
