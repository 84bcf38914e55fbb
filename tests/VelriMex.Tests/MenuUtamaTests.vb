Imports System.Reflection

Public Class MenuUtamaTests

    <Fact>
    Public Sub ProgramMembukaMenuUtamaDanTiapMenuMembukaLayarnya()
        DatabaseBaru()
        Dim app As New VelriMex.My.MyApplication()
        Dim dalam = BindingFlags.NonPublic Or BindingFlags.Instance
        ' Through reflection, the application object builds the form it would open at start,
        ' without running a message loop.
        app.GetType().GetMethod("OnCreateMainForm", dalam).Invoke(app, Nothing)
        Dim utama = Assert.IsType(Of VelriMex.fMenuUtama)(app.GetType().GetProperty("MainForm", dalam).GetValue(app))
        utama.Show()

        ' Each screen opens as a dialog of the main form; the timer notes and closes it.
        Dim dibuka As New List(Of String)
        ' Each menu opens a modal dialog, so each PerformClick blocks until this timer closes that
        ' dialog.
        Using penutup As New Timer With {.Interval = 100}
            AddHandler penutup.Tick, Sub()
                                         For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                             ' Message boxes are left to Bantu's timer, which
                                             ' records them in Pesan, so a missing-database
                                             ' message would show up in the check after the
                                             ' clicks.
                                             If f.Owner Is utama AndAlso f.Modal AndAlso f.GetType().Name <> "MessageBoxForm" Then
                                                 dibuka.Add(f.Text)
                                                 f.Close()
                                             End If
                                         Next
                                     End Sub
            penutup.Start()
            utama.mnuSubjek.PerformClick()
            utama.mnuTransaksi.PerformClick()
            utama.mnuLaporan.PerformClick()
        End Using

        Assert.Equal({"Data Subjek", "Transaksi", "Laporan Transaksi"}, dibuka)
        Assert.DoesNotContain(Pesan, Function(p) p.Contains("Database tidak ditemukan"))
        utama.Close()
    End Sub

End Class
