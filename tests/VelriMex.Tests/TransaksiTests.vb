Imports VelriMex

Public Class TransaksiTests

    ''' <summary>
    ''' Each transaction belongs to Andi, with amount 1000 × id and Penerima "Penerima " &amp; id.
    ''' Budi is a subject with no transactions.
    ''' </summary>
    Private Shared Function BukaDengan(ParamArray ids() As Long) As fTransaksi
        DatabaseBaru()
        Subjek("K-Andi", "Andi")
        Subjek("K-Budi", "Budi")
        For Each id In ids
            Transaksi(id, "Andi", 1000 * id, "Masuk", "01-12-2026", "Penerima " & id)
        Next
        Return Buka(Of fTransaksi)()
    End Function

    ''' <summary>
    ''' Walks the Enter chain of an input or edit: subject (by combo index, Andi 0, Budi 1), status
    ''' (Masuk 0, Keluar 1), amount, Keterangan and Penerima, which shows Simpan and Tidak.
    ''' </summary>
    Private Shared Sub Isi(f As fTransaksi, subjek As Integer, status As Integer, jumlah As String, keterangan As String, penerima As String)
        f.cmbSubjek.SelectedIndex = subjek
        Tekan(f.cmbSubjek, Keys.Enter)
        f.cmbStatus.SelectedIndex = status
        Tekan(f.cmbStatus, Keys.Enter)
        ' Cleared, then typed, so each character passes the box's KeyPress filter.
        f.txtJumlah.Clear()
        Ketik(f.txtJumlah, jumlah)
        Tekan(f.txtJumlah, Keys.Enter)
        f.txtKeterangan.Text = keterangan
        Tekan(f.txtKeterangan, Keys.Enter)
        f.txtPenerima.Text = penerima
        Tekan(f.txtPenerima, Keys.Enter)
    End Sub

    Private Shared Function Kolom(nama As String, id As Long) As String
        ' Convert.ToString turns Nothing, from a missing row, into "", which the delete test uses
        ' to show an id is gone.
        Return Convert.ToString(Sql("SELECT " & nama & " FROM TblTransaksi WHERE id = @p0", id))
    End Function

    <Fact>
    Public Sub BrowseMulaiDariIdTertinggiDanBerhentiDiUjung()
        DatabaseBaru()
        ' Status is stored here as "1" and "0". Browsing shows "0" (id 2) as Keluar and "1" (id 1)
        ' as Masuk.
        Transaksi(1, "Andi", 1500.75, "1", "01-12-2026", "Citra")
        Transaksi(2, "Budi", 200, "0", "02-12-2026", "Dewi")
        Transaksi(5, "Andi", 300, "Masuk", "03-12-2026", "Eko")
        Using f = Buka(Of fTransaksi)()
            Assert.Equal("5", f.lblNomor.Text)
            f.menuSebelumnya.PerformClick()
            Assert.Equal("Keluar", f.txtStatus.Text)
            f.menuSebelumnya.PerformClick()
            Assert.Equal("1", f.lblNomor.Text)
            ' The stored 1500.75 shows as 1500, not rounded to 1501.
            Assert.Equal("1500", f.txtJumlah.Text)
            ' Where the comma is the decimal separator, the stored 1500.75 still shows as 1500.
            BudayaIndonesia(Sub() f.menuBerikutnya.PerformClick())
            BudayaIndonesia(Sub() f.menuSebelumnya.PerformClick())
            Assert.Equal("1500", f.txtJumlah.Text)
            Assert.Equal("Masuk", f.txtStatus.Text)
            Assert.Equal("Citra", f.txtPenerima.Text)
            ' Previous on id 1 gives the first-record message. Three Nexts then pass 2 and 5, and
            ' the third gives the last-record message.
            f.menuSebelumnya.PerformClick()
            f.menuBerikutnya.PerformClick()
            f.menuBerikutnya.PerformClick()
            f.menuBerikutnya.PerformClick()
            Assert.Equal("5", f.lblNomor.Text)
            Assert.Equal({"Navigasi: Sudah berada pada record pertama.", "Navigasi: Sudah berada pada record terakhir."}, Pesan)
        End Using
    End Sub

    <Fact>
    Public Sub InputMenyimpanDenganNomorBerikutnya()
        Using f = BukaDengan(1, 2, 7)
            f.menuInput.PerformClick()
            ' The new number is the highest id plus one (ids 1, 2, 7 give 8), not the row count
            ' plus one.
            Assert.Equal("8", f.lblNomor.Text)
            Assert.Equal(Date.Now.ToString("dd-MM-yyyy"), f.txtTanggal.Text)
            Assert.Matches("^\d\d:\d\d:\d\d$", f.txtJam.Text)
            ' Typing "-2.5a00" through KeyPress keeps only the digits, so 2500 is stored. Indexes
            ' 1 and 1 pick Budi and Keluar.
            Isi(f, 1, 1, "-2.5a00", "Bayar", "Citra")
            Assert.True(f.btnSimpan.Visible AndAlso f.btnTidak.Visible)
            f.btnSimpan.PerformClick()

            ' The subject code is taken from the chosen subject, K-Budi.
            Assert.Equal({"K-Budi", "Budi", "2500", "Keluar", f.txtTanggal.Text, "Bayar", "Citra"},
                         {Kolom("fKodeSubjek", 8), Kolom("fNamaSubjek", 8), Kolom("fjumlah", 8), Kolom("fStatus", 8), Kolom("fTanggal", 8), Kolom("fKeterangan", 8), Kolom("fPenerima", 8)})
            ' After saving, the form stays on the new record, 8.
            Assert.Equal("8", f.lblNomor.Text)
            Assert.False(f.btnSimpan.Visible)
            Assert.Equal({"Simpan: Transaksi berhasil disimpan."}, Pesan)
        End Using
    End Sub

    <Fact>
    Public Sub InputMenolakTiapIsianKosong()
        Using f = BukaDengan()
            f.menuInput.PerformClick()
            ' With no transactions, the first number is 1.
            Assert.Equal("1", f.lblNomor.Text)
            ' Enter on an unchosen subject or status gives the two Input messages. Enter on
            ' Penerima only brings up Simpan.
            Tekan(f.cmbSubjek, Keys.Enter)
            Tekan(f.cmbStatus, Keys.Enter)
            Tekan(f.txtPenerima, Keys.Enter)
            ' Each Simpan below fills one more field, and the next empty one is reported: code,
            ' status, amount, Keterangan, then Penerima.
            f.btnSimpan.PerformClick()
            f.cmbSubjek.SelectedIndex = 0
            f.btnSimpan.PerformClick()
            f.cmbStatus.SelectedIndex = 0
            f.btnSimpan.PerformClick()
            Ketik(f.txtJumlah, "500")
            f.btnSimpan.PerformClick()
            f.txtKeterangan.Text = "Gaji"
            f.btnSimpan.PerformClick()

            Assert.Equal({"Input: Silakan pilih subjek terlebih dahulu.",
                          "Input: Silakan pilih status terlebih dahulu.",
                          "Validasi: Kode subjek tidak boleh kosong.",
                          "Validasi: Status tidak boleh kosong.",
                          "Validasi: Jumlah tidak boleh kosong.",
                          "Validasi: Keterangan tidak boleh kosong.",
                          "Validasi: Penerima tidak boleh kosong."}, Pesan)
            Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TblTransaksi"))
        End Using
    End Sub

    <Fact>
    Public Sub EditMenyimpanDenganIdYangSamaDanTidakMemulihkan()
        Using f = BukaDengan(3)
            f.menuEdit.PerformClick()
            ' Edit keeps id 3: its columns change and the count stays 1.
            Isi(f, 1, 1, "750", "Ubah", "Dewi")
            f.btnSimpan.PerformClick()
            Assert.Equal({"Budi", "750", "Keluar", "Ubah", "Dewi"},
                         {Kolom("fNamaSubjek", 3), Kolom("fjumlah", 3), Kolom("fStatus", 3), Kolom("fKeterangan", 3), Kolom("fPenerima", 3)})
            Assert.Equal(1L, Sql("SELECT COUNT(*) FROM TblTransaksi"))
            Assert.Equal({"Edit: Transaksi berhasil diperbarui."}, Pesan)

            f.menuEdit.PerformClick()
            Isi(f, 0, 0, "1", "Lain", "Eko")
            ' Tidak after editing shows the saved values again and leaves the row as it was.
            f.btnTidak.PerformClick()
            Assert.Equal({"3", "Budi", "Keluar", "750", "Ubah", "Dewi"},
                         {f.lblNomor.Text, f.txtSubjek.Text, f.txtStatus.Text, f.txtJumlah.Text, f.txtKeterangan.Text, f.txtPenerima.Text})
            Assert.Equal("Dewi", Kolom("fPenerima", 3))
            Assert.False(f.btnSimpan.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CariMenjadikanHasilnyaDaftarYangDitelusuri()
        Using f = BukaDengan(1, 3, 10, 21)
            f.menuCari.PerformClick()
            f.txtCariNomor.Text = "1"
            ' Number "1" matches 1, 10 and 21 but not 3. Browsing walks only those: two Nexts
            ' reach 21, and the third gives the last-record message.
            Tekan(f.txtCariNomor, Keys.Enter)
            Assert.False(f.panelCari.Visible)
            Assert.Equal("1", f.lblNomor.Text)
            f.menuBerikutnya.PerformClick()
            f.menuBerikutnya.PerformClick()
            f.menuBerikutnya.PerformClick()
            Assert.Equal("21", f.lblNomor.Text)
            Assert.Equal({"Navigasi: Sudah berada pada record terakhir."}, Pesan)

            f.menuCari.PerformClick()
            f.txtCariPenerima.Text = "PENERIMA 3"
            ' The search button works like Enter, and "PENERIMA 3" finds "Penerima 3" regardless
            ' of case.
            f.btnCariOK.PerformClick()
            Assert.Equal("3", f.lblNomor.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CariTanpaHasilKosongDanBatal()
        Using f = BukaDengan(1, 2)
            f.menuCari.PerformClick()
            ' Enter with both search boxes empty, then a number that matches no id.
            Tekan(f.txtCariPenerima, Keys.Enter)
            f.txtCariNomor.Text = "9"
            f.btnCariOK.PerformClick()
            Assert.Equal({"Cari: Isi nomor atau penerima yang ingin dicari.", "Cari: Data tidak ditemukan."}, Pesan)
            Assert.True(f.panelCari.Visible)
            ' The panel stays open, and the newest record, 2, is still shown.
            Assert.Equal("2", f.lblNomor.Text)

            ' Cancel closes the panel, and browsing continues over all rows.
            f.btnCariBatal.PerformClick()
            Assert.False(f.panelCari.Visible)
            f.menuSebelumnya.PerformClick()
            Assert.Equal("1", f.lblNomor.Text)
        End Using
    End Sub

    <Fact>
    Public Sub HapusMenghapusDanMenampilkanBerikutnya()
        Using f = BukaDengan(3, 5, 9, 12)
            ' The form opens on 12, and two steps back reach 5.
            f.menuSebelumnya.PerformClick()
            f.menuSebelumnya.PerformClick()
            f.menuHapus.PerformClick()
            ' While the delete buttons are up, Input and Previous are disabled.
            Assert.False(f.menuInput.Enabled OrElse f.menuSebelumnya.Enabled)
            Assert.True(f.btnHapusKonfirmasi.Visible AndAlso f.btnBatalHapus.Visible)
            f.btnHapusKonfirmasi.PerformClick()

            Assert.Equal("", Kolom("id", 5))
            ' After 5 is deleted, the next one up, 9, is shown. The only message box is the
            ' success note, so the confirmation happens through the form's own buttons.
            Assert.Equal("9", f.lblNomor.Text)
            Assert.True(f.menuInput.Enabled)
            Assert.Equal({"Hapus: Transaksi nomor 5 berhasil dihapus."}, Pesan)
        End Using
    End Sub

    <Fact>
    Public Sub HapusBatalYangTerakhirDanYangTersisa()
        Using f = BukaDengan(3, 9)
            f.menuHapus.PerformClick()
            f.btnBatalHapus.PerformClick()
            Assert.Equal(2L, Sql("SELECT COUNT(*) FROM TblTransaksi"))
            Assert.False(f.btnHapusKonfirmasi.Visible)
            Assert.True(f.menuHapus.Enabled)

            f.menuHapus.PerformClick()
            ' The form opened on 9, the newest. With no later record, deleting it shows 3.
            f.btnHapusKonfirmasi.PerformClick()
            Assert.Equal("3", f.lblNomor.Text)

            f.menuHapus.PerformClick()
            f.btnHapusKonfirmasi.PerformClick()
            Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TblTransaksi"))
            ' Deleting the last remaining record leaves the number, subject and Penerima empty.
            Assert.Equal("", f.lblNomor.Text & f.txtSubjek.Text & f.txtPenerima.Text)
        End Using
    End Sub

End Class
