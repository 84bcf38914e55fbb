Public Class fMenuUtama

    ''' <summary>
    ''' Each screen is a new instance shown as a dialog, so it reads the database afresh when it
    ''' opens.
    ''' </summary>
    Private Sub mnuSubjek_Click(sender As Object, e As EventArgs) Handles mnuSubjek.Click
        Using f As New fSubjek()
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuTransaksi_Click(sender As Object, e As EventArgs) Handles mnuTransaksi.Click
        Using f As New fTransaksi()
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuLaporan_Click(sender As Object, e As EventArgs) Handles mnuLaporan.Click
        Using f As New fLaporan()
            f.ShowDialog(Me)
        End Using
    End Sub

End Class
