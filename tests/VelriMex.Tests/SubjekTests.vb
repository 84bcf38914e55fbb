Imports VelriMex

Public Class SubjekTests

    Private Shared Function BukaDengan(ParamArray subjek() As String) As fSubjek
        DatabaseBaru()
        ' The arguments are read as code and name pairs.
        For i = 0 To subjek.Length - 1 Step 2
            Bantu.Subjek(subjek(i), subjek(i + 1))
        Next
        ' The form opens on the record inserted last.
        Return Buka(Of fSubjek)()
    End Function

    Private Shared Sub Isi(f As fSubjek, kode As String, nama As String)
        f.txtfKodesubjek.Text = kode
        ' Enter on the code box moves on to the name. Enter on the name box is what shows Simpan
        ' and Tidak, as checked after Isi in the input test.
        Tekan(f.txtfKodesubjek, Keys.Enter)
        f.txtfNamaSubjek.Text = nama
        Tekan(f.txtfNamaSubjek, Keys.Enter)
    End Sub

    Private Shared Function Jumlah() As Long
        ' SQLite returns COUNT(*) as a 64-bit integer, hence CLng and the Long comparisons.
        Return CLng(Sql("SELECT COUNT(*) FROM TblSubjek"))
    End Function

    <Fact>
    Public Sub BrowseMulaiDariYangTerbaru()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi", "S3", "Citra")
            ' The form opens on the newest record, S3 Citra, with Previous enabled and Next
            ' disabled.
            Assert.Equal("Citra", f.txtfNamaSubjek.Text)
            Assert.True(f.mnuSebelumnya.Enabled)
            Assert.False(f.mnuBerikutnya.Enabled)

            f.mnuSebelumnya.PerformClick()
            f.mnuSebelumnya.PerformClick()
            ' Two steps back reach S1, the oldest, where Previous turns off.
            Assert.Equal("S1", f.txtfKodesubjek.Text)
            Assert.False(f.mnuSebelumnya.Enabled)
            Assert.True(f.mnuBerikutnya.Enabled)

            f.mnuBerikutnya.PerformClick()
            Assert.Equal("Budi", f.txtfNamaSubjek.Text)
        End Using
    End Sub

    <Fact>
    Public Sub InputMenyimpanSubjekBaru()
        Using f = BukaDengan("S1", "Andi")
            f.mnuInput.PerformClick()
            ' The padded code " S2 " is stored and shown as "S2", which the lookup by exact code
            ' confirms.
            Isi(f, " S2 ", "Budi")
            Assert.True(f.btnSimpan.Visible AndAlso f.btnTidak.Visible)
            f.btnSimpan.PerformClick()

            Assert.Equal("Budi", Sql("SELECT fNamaSubjek FROM TblSubjek WHERE fKodeSubjek = @p0", "S2"))
            Assert.Equal("S2", f.txtfKodesubjek.Text)
            Assert.False(f.btnSimpan.Visible)
            Assert.True(f.mnuInput.Enabled)
            Assert.Empty(Pesan)
        End Using
    End Sub

    <Fact>
    Public Sub InputMenolakKodeKosongNamaKosongDanKodeGanda()
        Using f = BukaDengan("S1", "Andi")
            f.mnuInput.PerformClick()
            ' A code of only spaces counts as empty.
            Isi(f, "   ", "Budi")
            f.btnSimpan.PerformClick()
            f.txtfKodesubjek.Text = "S2"
            f.txtfNamaSubjek.Text = ""
            f.btnSimpan.PerformClick()
            f.txtfKodesubjek.Text = "S1"
            f.txtfNamaSubjek.Text = "Budi"
            ' The duplicate S1 is refused. Only the original row stays, and Simpan remains visible
            ' so the input can be corrected.
            f.btnSimpan.PerformClick()

            Assert.Equal({"Simpan: Kode Subjek belum diisi.", "Simpan: Nama Subjek belum diisi.", "Simpan: Kode Subjek 'S1' sudah ada."}, Pesan)
            Assert.Equal(1L, Jumlah())
            Assert.True(f.btnSimpan.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub EditMengubahBarisYangSama()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi")
            ' Rowid identifies the row whatever its code, so the checks show S2's own row was
            ' changed and no S9 row was added.
            Dim rowid = Sql("SELECT rowid FROM TblSubjek WHERE fKodeSubjek = @p0", "S2")
            f.mnuEdit.PerformClick()
            Isi(f, "S9", "Budiman")
            f.btnSimpan.PerformClick()

            Assert.Equal("S9", Sql("SELECT fKodeSubjek FROM TblSubjek WHERE rowid = @p0", rowid))
            Assert.Equal("Budiman", Sql("SELECT fNamaSubjek FROM TblSubjek WHERE rowid = @p0", rowid))
            Assert.Equal(2L, Jumlah())
            Assert.Equal("Budiman", f.txtfNamaSubjek.Text)
            Assert.False(f.btnSimpan.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub EditMenolakKodeRecordLainTetapiMenerimaKodeSendiri()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi")
            f.mnuEdit.PerformClick()
            ' Edit starts on S2, the newest. Taking S1 is refused because another row owns it,
            ' while keeping S2 is accepted.
            Isi(f, "S1", "Budi")
            f.btnSimpan.PerformClick()
            Assert.Equal({"Edit: Kode Subjek 'S1' sudah digunakan record lain."}, Pesan)
            Assert.Equal("Budi", Sql("SELECT fNamaSubjek FROM TblSubjek WHERE fKodeSubjek = @p0", "S2"))

            Isi(f, "S2", "Budi Santoso")
            f.btnSimpan.PerformClick()
            Assert.Single(Pesan)
            Assert.Equal("Budi Santoso", Sql("SELECT fNamaSubjek FROM TblSubjek WHERE fKodeSubjek = @p0", "S2"))
        End Using
    End Sub

    <Fact>
    Public Sub CariMenelusuriHanyaHasilnya()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi", "S3", "Andika")
            f.mnuCari.PerformClick()
            Assert.True(f.pnlCari.Visible)
            ' "ndi" matches Andi and Andika but not Budi. Browsing then covers only those two,
            ' starting from Andika and stopping at Andi.
            f.txtCariNama.Text = "ndi"
            Tekan(f.txtCariNama, Keys.Enter)

            Assert.False(f.pnlCari.Visible)
            Assert.Equal("Andika", f.txtfNamaSubjek.Text)
            f.mnuSebelumnya.PerformClick()
            Assert.Equal("Andi", f.txtfNamaSubjek.Text)
            Assert.False(f.mnuSebelumnya.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CariTanpaHasilAtauKosongDanEscape()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi")
            f.mnuCari.PerformClick()
            ' Enter with both search boxes empty.
            Tekan(f.txtCariNama, Keys.Enter)
            f.txtCariKode.Text = "S"
            f.txtCariNama.Text = "Zaki"
            ' S is in every code, yet nothing is found, so the name term is applied as well.
            Tekan(f.txtCariNama, Keys.Enter)
            Assert.Equal({"Cari: Masukkan Kode Subjek atau Nama Subjek.", "Cari: Data yang dicari tidak ditemukan."}, Pesan)
            Assert.True(f.pnlCari.Visible)
            ' A failed search keeps the panel open and the current record, Budi.
            Assert.Equal("Budi", f.txtfNamaSubjek.Text)

            ' Escape goes to the form itself. It closes the panel and browsing goes back to all
            ' rows, so Previous reaches Andi.
            Tekan(f, Keys.Escape)
            Assert.False(f.pnlCari.Visible)
            Assert.True(f.mnuInput.Enabled)
            f.mnuSebelumnya.PerformClick()
            Assert.Equal("Andi", f.txtfNamaSubjek.Text)
        End Using
    End Sub

    <Fact>
    Public Sub HapusMenghapusSetelahKonfirmasi()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi", "S3", "Citra")
            ' Steps back from Citra to Budi, so the deleted record is a middle one.
            f.mnuSebelumnya.PerformClick()
            f.mnuHapus.PerformClick()
            Assert.True(f.btnHapus.Visible AndAlso f.btnBatal.Visible)
            ' The queued Yes is the button pressed on the confirmation box.
            Jawaban.Enqueue("Yes")
            f.btnHapus.PerformClick()

            Assert.Null(Sql("SELECT rowid FROM TblSubjek WHERE fKodeSubjek = @p0", "S2"))
            ' After the middle record is removed, the older neighbour, Andi, is shown.
            Assert.Equal("Andi", f.txtfNamaSubjek.Text)
            Assert.False(f.btnHapus.Visible)
            Assert.StartsWith("Konfirmasi Hapus: Hapus Subjek berikut?", Pesan.Single())
        End Using
    End Sub

    <Fact>
    Public Sub HapusTidakBatalEscapeDanRecordTerakhir()
        Using f = BukaDengan("S1", "Andi", "S2", "Budi")
            f.mnuHapus.PerformClick()
            ' No on the confirmation leaves both rows.
            Jawaban.Enqueue("No")
            f.btnHapus.PerformClick()
            Assert.Equal(2L, Jumlah())

            f.btnBatal.PerformClick()
            Assert.False(f.btnHapus.Visible)
            Assert.True(f.mnuInput.Enabled)

            f.mnuHapus.PerformClick()
            Tekan(f, Keys.Escape)
            Assert.False(f.btnBatal.Visible)
            Assert.True(f.mnuHapus.Enabled)

            ' Deleting the oldest record, the last in the list, shows the one that is now last.
            f.mnuSebelumnya.PerformClick()
            f.mnuHapus.PerformClick()
            Jawaban.Enqueue("Yes")
            f.btnHapus.PerformClick()
            Assert.Equal(1L, Jumlah())
            Assert.Equal("Budi", f.txtfNamaSubjek.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TidakDanEscapeMembatalkanTanpaMenulis()
        Using f = BukaDengan("S1", "Andi")
            f.mnuInput.PerformClick()
            Isi(f, "S2", "Budi")
            ' Tidak writes nothing and brings back the record shown before the input.
            f.btnTidak.PerformClick()
            Assert.Equal(1L, Jumlah())
            Assert.Equal("Andi", f.txtfNamaSubjek.Text)
            Assert.True(f.mnuInput.Enabled)

            f.mnuEdit.PerformClick()
            Isi(f, "S9", "Zaki")
            ' Escape during edit puts the saved code and name back in the boxes without writing.
            Tekan(f, Keys.Escape)
            Assert.Equal("S1", f.txtfKodesubjek.Text)
            Assert.Equal("Andi", f.txtfNamaSubjek.Text)
            Assert.Equal("S1", Sql("SELECT fKodeSubjek FROM TblSubjek"))
            Assert.False(f.btnSimpan.Visible)
        End Using
    End Sub

End Class
