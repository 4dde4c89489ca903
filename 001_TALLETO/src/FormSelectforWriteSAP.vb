''' <summary>
''' Sets a status on rows of form_main's grid, selected by checkbox criteria. SetStatusMarked
''' applies a given status to rows ticked in the CHECKBOX column and to rows whose TALLETO_STATUS is
''' DAM, OK or OK2, depending on which checkboxes are checked. The Mark button sets SND, the cancel
''' button sets STP, and the Write button sets SND, then updates the asset table and sends to SAP.
''' </summary>
Public Class FormSelectforWriteSAP

    Private Sub ButtonWrite_Click(sender As Object, e As EventArgs) Handles ButtonWrite.Click
        SetStatusMarked("SND")
        ' Runs after marking, so rows just set to SND are included when the table is updated from
        ' the grid before sending.
        form_main.UpdateAssetTablefromGrid(form_main.DataGridView1, "SND", "NEW")
        form_main.SendfromTabtoSAP()
        Me.Close() 'Just to avoid double clicking of the button
    End Sub

    Private Sub ButtonMark_Click(sender As Object, e As EventArgs) Handles ButtonMark.Click
        SetStatusMarked("SND")
    End Sub

    Private Sub ButtonCancelUpload_Click(sender As Object, e As EventArgs) Handles ButtonCancelUpload.Click
        SetStatusMarked("STP")
    End Sub


    Private Sub SetStatusMarked(NewStatus As String)
        ' Each criterion is a separate pass over all rows, so a row matching several criteria gets
        ' SetStatus once per match.
        Dim grdrow As DataGridViewRow
        If CheckBoxMarked.Checked Then
            For i As Integer = 0 To form_main.DataGridView1.RowCount - 1
                grdrow = form_main.DataGridView1.Rows(i)
                Dim CheckedValue As Object = grdrow.Cells("CHECKBOX").Value

                ' The cell value is an Object converted late-bound to Boolean, so an empty cell
                ' counts as unticked.
                If CheckedValue Then
                    form_main.SetStatus(grdrow, NewStatus)
                End If
            Next
        End If

        If CheckBoxDAM.Checked Then
            For i As Integer = 0 To form_main.DataGridView1.RowCount - 1
                grdrow = form_main.DataGridView1.Rows(i)
                Dim CurrentStatus As Object = grdrow.Cells("TALLETO_STATUS").Value

                ' An empty status cell compares as an empty string here, so it never matches.
                If CurrentStatus = "DAM" Then
                    form_main.SetStatus(grdrow, NewStatus)
                End If
            Next
        End If

        If CheckBoxOK.Checked Then
            For i As Integer = 0 To form_main.DataGridView1.RowCount - 1
                grdrow = form_main.DataGridView1.Rows(i)
                Dim CurrentStatus As Object = grdrow.Cells("TALLETO_STATUS").Value

                If CurrentStatus = "OK" Then
                    form_main.SetStatus(grdrow, NewStatus)
                End If
            Next
        End If

        If CheckBoxOK2.Checked Then
            For i As Integer = 0 To form_main.DataGridView1.RowCount - 1
                grdrow = form_main.DataGridView1.Rows(i)
                Dim CurrentStatus As Object = grdrow.Cells("TALLETO_STATUS").Value

                If CurrentStatus = "OK2" Then
                    form_main.SetStatus(grdrow, NewStatus)
                End If
            Next
        End If
    End Sub

    Private Sub ButtonOKquit_Click(sender As Object, e As EventArgs) Handles ButtonOKquit.Click
        Me.Close()
    End Sub

    Private Sub FormSelectforWriteSAP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Mark-only button is offered only when the SHOWSNDONLY parameter reads exactly YES.
        If ReadParameter("SHOWSNDONLY") = "YES" Then
            ButtonMark.Visible = True
        Else
            ButtonMark.Visible = False
        End If
    End Sub
End Class
