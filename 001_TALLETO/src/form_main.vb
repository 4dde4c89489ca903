Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Handles clause binds this handler to btnReadfromSAP, not the method name. The method can
    ''' be renamed freely, but renaming the button requires updating this clause.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnReadfromSAP.Click
        ' ShowDialog is modal, so the main form stays blocked until the download selection window
        ' closes.
        FormSAPDownloadSelection.ShowDialog()
    End Sub

    Private Sub btnWriteSAP_Click(sender As Object, e As EventArgs) Handles btnWriteSAP.Click
        ' Each click builds a new instance of the dialog, so its controls start from their initial
        ' state instead of keeping values from an earlier opening.
        Dim FrmSelectforWriteSAP As New FormSelectforWriteSAP
        FrmSelectforWriteSAP.ShowDialog()
    End Sub
End Class
