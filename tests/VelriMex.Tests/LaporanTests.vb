Imports System.Diagnostics
Imports System.Drawing.Printing
Imports System.Reflection
Imports ClosedXML.Excel
Imports VelriMex

Public Class LaporanTests

    ''' <summary>
    ''' Opens the report on Andi, Budi, Budiman and Citra with six transactions, two of them outside
    ''' 01-12-2026 to 10-12-2026.
    ''' </summary>
    Private Shared Function BukaLaporan() As fLaporan
        ' Each test starts from a fresh copy of the empty database with no recorded messages and
        ' no queued answers, so the rows inserted below are the only data the report can see.
        DatabaseBaru()
        For Each nama In {"Andi", "Budi", "Budiman", "Citra"}
            Subjek("K-" & nama, nama)
        Next
        ' Transactions 5 (30-11) and 6 (11-12) sit one day either side of the 01-12 to 10-12
        ' window, so a date filter that let in one extra day would show them.
        Transaksi(1, "Andi", 1500, "Masuk", "01-12-2026", "Eko")
        Transaksi(2, "Budi", 2000000, "Masuk", "03-12-2026", "Bank")
        Transaksi(3, "Budi", 350000, "Keluar", "05-12-2026", "Toko")
        Transaksi(4, "Citra", 125000, "Keluar", "10-12-2026", "Warung")
        Transaksi(5, "Andi", 50000, "Masuk", "30-11-2026", "Lama")
        Transaksi(6, "Budiman", 7000, "Masuk", "11-12-2026", "Baru")
        ' Buka pumps the message queue once, so whatever the form does on load has run before the
        ' test reads or sets its controls.
        Return Buka(Of fLaporan)()
    End Function

    ''' <summary>
    ''' Sets the six filter boxes directly and clicks the show menu, skipping the combo-and-Enter
    ''' chain that the first test walks through.
    ''' </summary>
    Private Shared Sub Tampilkan(f As fLaporan, mulai As String, akhir As String, subjekMulai As String, subjekAkhir As String, statusMulai As String, statusAkhir As String)
        f.txtTanggalMulai.Text = mulai
        f.txtTanggalAkhir.Text = akhir
        f.txtSubjekMulai.Text = subjekMulai
        f.Txtsubjekakhir.Text = subjekAkhir
        f.txtStatusMulai.Text = statusMulai
        f.txtStatusAkhir.Text = statusAkhir
        f.menuTampilkan.PerformClick()
    End Sub

    ''' <summary>
    ''' The grid's rows, each as its seven cells joined with "|".
    ''' </summary>
    Private Shared Function Baris(f As fLaporan) As String()
        ' Convert.ToString turns an empty cell into "", so a subtotal or total row, whose first
        ' cell is empty, becomes a string that starts with "|".
        Return f.dgvLaporan.Rows.Cast(Of DataGridViewRow)().Select(
            Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)))).ToArray()
    End Function

    ''' <summary>
    ''' The Keterangan of the transaction rows, which tell them apart.
    ''' </summary>
    Private Shared Function Keterangan(f As fLaporan) As String()
        ' The Sub Saldo and TOTAL rows are dropped. The sixth cell, index 5, is the Keterangan, as
        ' in "1|01-12-2026|Andi|Masuk|1.500|Ket 1|Eko".
        Return Baris(f).Where(Function(b) Not b.StartsWith("|")).Select(Function(b) b.Split("|"c)(5)).ToArray()
    End Function

    ''' <summary>
    ''' Rows are grouped by subject, and the numbering restarts at 1 in each group. Keluar
    ''' subtracts: Budi's 2.000.000 − 350.000 = 1.650.000, and the total is 1.500 + 1.650.000 −
    ''' 125.000 = 1.526.500. Budiman falls between Budi and Citra but has no row, because its only
    ''' transaction is dated 11-12.
    ''' </summary>
    Private Shared ReadOnly LaporanDesember As String() = {
        "1|01-12-2026|Andi|Masuk|1.500|Ket 1|Eko",
        "||||Sub Saldo : 1.500||",
        "1|03-12-2026|Budi|Masuk|2.000.000|Ket 2|Bank",
        "2|05-12-2026|Budi|Keluar|350.000|Ket 3|Toko",
        "||||Sub Saldo : 1.650.000||",
        "1|10-12-2026|Citra|Keluar|125.000|Ket 4|Warung",
        "||||Sub Saldo : -125.000||",
        "||||TOTAL SALDO : 1.526.500||"}

    ''' <summary>
    ''' A new empty folder made the Desktop, where the exports are written.
    ''' </summary>
    Private Shared Function DesktopBaru() As String
        ' The random folder name keeps each export folder empty, so
        ' Directory.GetFiles(...).Single() sees only the file the form wrote.
        Dim folder = Path.Combine(Path.GetTempPath(), "desktop-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", folder)
        Return folder
    End Function

    ''' <summary>
    ''' The text of a PDF by Debian's pdftotext; pages are separated by form feeds.
    ''' </summary>
    Private Shared Function TeksPdf(file As String) As String
        ' The quotes keep a path with spaces as one argument, and "-" sends the text to standard
        ' output. It is read to the end before waiting, so the child cannot stall on a full pipe.
        Using p = Process.Start(New ProcessStartInfo("pdftotext", """" & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim teks = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return teks
        End Using
    End Function

    <Fact>
    Public Sub PilihanTerakhirMenampilkanLaporanBersubSaldo()
        Using f = BukaLaporan()
            ' The subject combo is visible as soon as the form opens.
            Assert.True(f.Cmbsubjekmulai.Visible)
            f.txtTanggalMulai.Text = "01-12-2026"
            f.txtTanggalAkhir.Text = "10-12-2026"
            ' Index 0 is Andi and index 3 is Citra, the subjects in their listed order. In the
            ' status combos, 0 is Masuk and 1 is Keluar, as the check on the text boxes shows.
            f.Cmbsubjekmulai.SelectedIndex = 0
            Tekan(f.Cmbsubjekmulai, Keys.Enter)
            f.Cmbsubjekakhir.SelectedIndex = 3
            Tekan(f.Cmbsubjekakhir, Keys.Enter)
            f.cmbstatusmulai.SelectedIndex = 0
            Tekan(f.cmbstatusmulai, Keys.Enter)
            f.cmbstatusakhir.SelectedIndex = 1
            ' No show menu is clicked in this test: Enter on the last status combo is what brings
            ' up the report.
            Tekan(f.cmbstatusakhir, Keys.Enter)

            Assert.Equal({"Andi", "Citra", "Masuk", "Keluar"}, {f.txtSubjekMulai.Text, f.Txtsubjekakhir.Text, f.txtStatusMulai.Text, f.txtStatusAkhir.Text})
            Assert.Equal(LaporanDesember, Baris(f))
            ' An empty Pesan means no validation message box was shown along the way.
            Assert.Empty(Pesan)
        End Using
    End Sub

    <Fact>
    Public Sub FilterSubjekDanStatus()
        Using f = BukaLaporan()
            ' The lowercase "andi" still lets Andi in, so subject bounds ignore case. "Budi" as
            ' the upper bound keeps Budiman (Ket 6) out, because Budiman sorts after Budi.
            Tampilkan(f, "01-11-2026", "31-12-2026", "andi", "Budi", "", "")
            ' Andi's rows come in date order, 30-11 before 01-12.
            Assert.Equal({"Ket 5", "Ket 1", "Ket 2", "Ket 3"}, Keterangan(f))

            ' Leaving the start status empty and setting the end to "Keluar" yields only the two
            ' Keluar rows.
            Tampilkan(f, "01-11-2026", "31-12-2026", "", "", "", "Keluar")
            Assert.Equal({"Ket 3", "Ket 4"}, Keterangan(f))

            Tampilkan(f, "01-11-2026", "31-12-2026", "", "", "Masuk", "Masuk")
            ' The rows are sorted before comparing, so the check does not depend on the group
            ' order (Andi's 5 and 1, then Budi, then Budiman).
            Assert.Equal({"Ket 1", "Ket 2", "Ket 5", "Ket 6"}, Keterangan(f).OrderBy(Function(k) k))
            ' 1.500 + 2.000.000 + 50.000 + 7.000 = 2.058.500; only Masuk rows are in, so nothing
            ' is subtracted.
            Assert.Equal("||||TOTAL SALDO : 2.058.500||", Baris(f).Last())
        End Using
    End Sub

    <Fact>
    Public Sub SaldoMengelompokkanNamaTanpaMembedakanHurufBesar()
        DatabaseBaru()
        Subjek("K-Andi", "Andi")
        Transaksi(1, "Andi", 1000, "Masuk", "01-12-2026", "Eko")
        ' The name differs from the subject only in case, and the amount has a fraction.
        Transaksi(2, "andi", 2500.9, "Keluar", "02-12-2026", "Eko")
        Using f = Buka(Of fLaporan)()
            ' 2500.9 counts as 2500.9 also where the comma is the decimal separator.
            BudayaIndonesia(Sub() Tampilkan(f, "01-12-2026", "31-12-2026", "", "", "", ""))
            ' Rows 1 and 2 are followed by a single Sub Saldo row, so "Andi" and "andi" fall into
            ' one group.
            Assert.Equal({"1", "2", "", ""}, Baris(f).Select(Function(b) b.Split("|"c)(0)))
            ' 1.000 Masuk minus 2.500,9 Keluar is expected as -1.500, showing no fraction and not
            ' -1.501.
            Assert.Equal("||||Sub Saldo : -1.500||", Baris(f)(2))
            Assert.Equal("||||TOTAL SALDO : -1.500||", Baris(f)(3))
        End Using
    End Sub

    <Fact>
    Public Sub TanggalStatusDanRentangKosongDitolak()
        Using f = BukaLaporan()
            ' Each call fails a different check, in order: year-first date, slash separators, end
            ' before start, a bad start status, a bad end status, and a January range that holds
            ' no transactions.
            Tampilkan(f, "2026-12-01", "10-12-2026", "", "", "", "")
            Tampilkan(f, "01-12-2026", "10/12/2026", "", "", "", "")
            Tampilkan(f, "10-12-2026", "09-12-2026", "", "", "", "")
            Tampilkan(f, "01-12-2026", "10-12-2026", "", "", "Lunas", "")
            Tampilkan(f, "01-12-2026", "10-12-2026", "", "", "", "Lunas")
            Tampilkan(f, "01-01-2026", "31-01-2026", "", "", "", "")

            Dim formatSalah = vbCrLf & "Gunakan format dd-MM-yyyy."
            Assert.Equal({"Tanggal: Tanggal mulai tidak valid." & formatSalah,
                          "Tanggal: Tanggal akhir tidak valid." & formatSalah,
                          "Tanggal: Tanggal akhir tidak boleh lebih kecil dari tanggal mulai.",
                          "Status: Status hanya boleh Masuk atau Keluar.",
                          "Status: Status hanya boleh Masuk atau Keluar.",
                          "Laporan: Tidak ada transaksi pada periode dan filter yang dipilih."}, Pesan)
            ' No call succeeded, so the grid was never filled.
            Assert.Empty(Baris(f))
        End Using
    End Sub

    <Fact>
    Public Sub EksporDanCetakDitolakSebelumAdaLaporan()
        Using f = BukaLaporan()
            ' Before any report has been shown, Excel, PDF and print each refuse with their own
            ' caption.
            f.menuConvertExcel.PerformClick()
            f.menuConvertPDF.PerformClick()
            f.menuCetak.PerformClick()
            Tampilkan(f, "01-01-2026", "31-01-2026", "", "", "", "")
            ' A report with no rows counts as no report: after it, Excel gives the same refusal.
            f.menuConvertExcel.PerformClick()
            Assert.Equal({"Excel: Belum ada laporan yang ditampilkan.",
                          "PDF: Belum ada laporan yang ditampilkan.",
                          "Cetak: Belum ada laporan yang ditampilkan.",
                          "Laporan: Tidak ada transaksi pada periode dan filter yang dipilih.",
                          "Excel: Belum ada laporan yang ditampilkan."}, Pesan)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertExcelMenulisLaporanKeDesktop()
        Dim desktop = DesktopBaru()
        Using f = BukaLaporan()
            Tampilkan(f, "01-12-2026", "10-12-2026", "Andi", "Citra", "Masuk", "Keluar")
            f.menuConvertExcel.PerformClick()

            Dim file = Directory.GetFiles(desktop).Single()
            ' The name carries an 8-digit date and a 6-digit time.
            Assert.Matches("Laporan_Transaksi_\d{8}_\d{6}\.xlsx$", file)
            ' The success text ends with the full path of the file, after a blank line.
            Assert.Equal("Excel: Laporan berhasil dikonversi ke Excel." & vbCrLf & vbCrLf & file, Pesan.Single())
            Using wb As New XLWorkbook(file)
                Dim ws = wb.Worksheet(1)
                ' The sheet layout is the title in A1, period, subject and status ranges in B2 to
                ' B4, headers in row 6 (Nama Subjek in C6), and data from row 7.
                Assert.Equal({"LAPORAN TRANSAKSI", "01-12-2026 s/d 10-12-2026", "Andi s/d Citra", "Masuk s/d Keluar", "Nama Subjek"},
                             {ws.Cell(1, 1).GetString(), ws.Cell(2, 2).GetString(), ws.Cell(3, 2).GetString(), ws.Cell(4, 2).GetString(), ws.Cell(6, 3).GetString()})
                ' Rows 7 to 14 are joined cell by cell like Baris, so the grid's expected text
                ' serves for the sheet too.
                Dim isi = Enumerable.Range(7, LaporanDesember.Length).Select(
                    Function(r) String.Join("|", Enumerable.Range(1, 7).Select(Function(c) ws.Cell(r, c).GetString())))
                Assert.Equal(LaporanDesember, isi)
                ' Transaction rows are plain, while the first subtotal (row 8, column E) and the
                ' total row (row 14) are bold.
                Assert.Equal({False, True, True}, {ws.Cell(7, 1).Style.Font.Bold, ws.Cell(8, 5).Style.Font.Bold, ws.Cell(14, 1).Style.Font.Bold})
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ConvertPdfMenulisLaporanKeDesktop()
        Dim desktop = DesktopBaru()
        Using f = BukaLaporan()
            Tampilkan(f, "01-12-2026", "10-12-2026", "Andi", "Citra", "", "")
            f.menuConvertPDF.PerformClick()

            Dim file = Directory.GetFiles(desktop).Single()
            Assert.Matches("Laporan_Transaksi_\d{8}_\d{6}\.pdf$", file)
            ' StartsWith, because the message goes on with the file path.
            Assert.StartsWith("PDF: Laporan berhasil dikonversi ke PDF.", Pesan.Single())
            Dim teks = TeksPdf(file)
            For Each bagian In {"LAPORAN TRANSAKSI", "Periode : 01-12-2026 s/d 10-12-2026", "Subjek : Andi s/d Citra", "Nama Subjek",
                                "2.000.000", "Ket 3", "Sub Saldo : 1.650.000", "TOTAL SALDO", "Total Saldo : 1.526.500"}
                Assert.Contains(bagian, teks)
            Next
            ' With both status boxes empty, the heading has Periode and Subjek lines but no Status
            ' line.
            Assert.DoesNotContain("Status :", teks)
        End Using
    End Sub

    <Fact>
    Public Sub CetakMenampilkanHalamanDanMencetakKePrinter()
        DatabaseBaru()
        Subjek("K-Andi", "Andi")
        ' Forty transactions on one date: 1 to 20 for Andi and 21 to 40 for Budi, who is not in
        ' TblSubjek. Every fourth one is Keluar. This is enough rows to fill two pages.
        For i = 1 To 40
            Transaksi(i, If(i <= 20, "Andi", "Budi"), 1000 * i, If(i Mod 4 = 0, "Keluar", "Masuk"), "05-12-2026", "P" & i)
        Next
        Dim folderPdf = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' One second back, so a file stamped within the same second as the start still counts as
        ' new.
        Dim mulai = Date.Now.AddSeconds(-1)
        ' -1 marks that the preview never appeared, which fails the page-count check below.
        Dim halamanPratinjau = -1
        Using f = Buka(Of fLaporan)()
            Tampilkan(f, "01-12-2026", "31-12-2026", "", "", "", "")
            ' The preview is modal: the menuCetak click does not return until it closes, so this
            ' timer, ticking on the same thread, does the work inside it.
            Using pratinjau As New Timer With {.Interval = 200}
                AddHandler pratinjau.Tick,
                    Sub()
                        For Each d In Application.OpenForms.OfType(Of PrintPreviewDialog)().ToList()
                            ' Stopped first, so a tick during the print below cannot handle the
                            ' same dialog again.
                            pratinjau.Stop()
                            ' The private page_infos array holds the pages the preview has
                            ' rendered; its length is the preview's page count.
                            halamanPratinjau = CType(GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d.PrintPreviewControl), PreviewPageInfo()).Length
                            ' Mono's preview print button only writes "do print here", and the preview
                            ' leaves its own controller on the document, so the print is done here as
                            ' .NET's print button does it.
                            d.Document.PrintController = New StandardPrintController()
                            d.Document.Print()
                            ' Closing the preview lets the menuCetak click return.
                            d.Close()
                        Next
                    End Sub
                pratinjau.Start()
                f.menuCetak.PerformClick()
            End Using
        End Using

        Assert.Equal(2, halamanPratinjau)
        Assert.Empty(Pesan)
        ' The printer stand-in writes the job as a PDF file in ~/PDF.
        Dim teks As String = Nothing
        ' The loop polls up to 120 times at 500 ms each. It stops once exactly one new PDF exists
        ' and its text has a form feed, the page separator pdftotext writes.
        For i = 1 To 120
            Dim baru = If(Directory.Exists(folderPdf), New DirectoryInfo(folderPdf).GetFiles("*.pdf").Where(Function(x) x.LastWriteTime >= mulai).ToArray(), {})
            If baru.Length = 1 Then teks = TeksPdf(baru(0).FullName)
            If teks IsNot Nothing AndAlso teks.Contains(ChrW(12)) Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' RemoveEmptyEntries drops the empty piece after the final form feed, so the count equals
        ' the number of pages.
        Dim halaman = teks.Split({ChrW(12)}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(2, halaman.Length)
        ' Every page repeats the report heading.
        Assert.All(halaman, Sub(h) Assert.Contains("LAPORAN TRANSAKSI", h))
    End Sub

End Class
