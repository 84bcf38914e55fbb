' Windows form for browsing, adding, editing, deleting and searching rows of TblTransaksi, one
' record at a time, in a SQLite file stored next to the executable. Every database operation opens
' its own short-lived connection. Reads fill the shared DataTable dtTransaksi, and PosisiSekarang
' indexes the row shown in the text boxes. ModeForm tracks whether the form is viewing, inputting,
' editing or deleting, and SetModeLihat is the common route back to viewing. After each insert,
' update or delete the full table is reloaded and the display is repositioned by id, because row
' positions can shift.
Imports System.Data.SQLite
Imports System.IO
Imports System.Globalization

Public Class fTransaksi

    ''' <summary>
    ''' The path is resolved against the executable's folder, not the current working directory, so
    ''' the same file is used however the program is started.
    ''' </summary>
    Private ReadOnly DbFile As String = Path.Combine(Application.StartupPath, "dbadministrasi.sqlite")
    ''' <summary>
    ''' This field is ReadOnly, so it can only be assigned in the constructor. That is why the
    ''' string is built in New rather than here beside DbFile.
    ''' </summary>
    Private ReadOnly ConnString As String

    ''' <summary>
    ''' This holds the rows currently browsable. After a successful search it is replaced by the
    ''' filtered result, so Sebelumnya/Berikutnya then walk only the matches until the next full
    ''' reload.
    ''' </summary>
    Private dtTransaksi As New DataTable
    ''' <summary>
    ''' This is the zero-based index into dtTransaksi of the displayed row. It is -1 when nothing is
    ''' loaded or after the last row is deleted.
    ''' </summary>
    Private PosisiSekarang As Integer = -1
    ''' <summary>
    ''' The value is "" for viewing, "INPUT", "EDIT" or "DELETE". btnSimpan_Click relies on the
    ''' exact "INPUT"/"EDIT" strings to choose between insert and update.
    ''' </summary>
    Private ModeForm As String = ""
    ''' <summary>
    ''' This is a snapshot of the text box values taken when editing starts, keyed by short field
    ''' names. PulihkanDataAwal uses it to undo unsaved edits when Tidak is pressed.
    ''' </summary>
    Private OriginalData As New Dictionary(Of String, String)

    ' Class untuk menyimpan item combobox subjek (text=Nama, value=Kode)
    Private Class SubjekItem
        Public Property Kode As String
        Public Property Nama As String

        Public Sub New(kode As String, nama As String)
            Me.Kode = kode
            Me.Nama = nama
        End Sub

        ' Ditampilkan di combobox menggunakan Nama
        Public Overrides Function ToString() As String
            Return Nama
        End Function
    End Class

    Public Sub New()
        InitializeComponent()
        ' "Version=3" selects the SQLite 3 file format in the System.Data.SQLite connection
        ' string. The path is concatenated without quoting.
        ConnString = "Data Source=" & DbFile & ";Version=3;"
    End Sub

    ''' <summary>
    ''' A new connection is created on each call. Every caller wraps it in Using, so it is closed as
    ''' soon as that operation ends.
    ''' </summary>
    Private Function GetConnection() As SQLiteConnection
        Return New SQLiteConnection(ConnString)
    End Function

    Private Sub fTransaksi_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A missing database only produces a warning here. Loading continues, and the later
        ' queries show their own error messages if they fail.
        CekDatabase()

        cmbSubjek.DropDownStyle = ComboBoxStyle.DropDownList
        cmbStatus.DropDownStyle = ComboBoxStyle.DropDownList

        ' The combo boxes are filled before any record is shown, so the subject list is ready when
        ' Input or Edit opens it.
        IsiComboSubjek()
        IsiComboStatus()

        SetModeLihat()
        LoadSemuaTransaksi()

        If dtTransaksi.Rows.Count > 0 Then
            ' The rows are ordered by id ascending, so the last index is the highest id. For
            ' example, with ids 1, 2 and 7 the form opens on id 7.
            PosisiSekarang = dtTransaksi.Rows.Count - 1
            TampilkanRecord(PosisiSekarang)
        Else
            KosongkanForm()
        End If

    End Sub

    Private Sub CekDatabase()
        If Not File.Exists(DbFile) Then
            MessageBox.Show("Database tidak ditemukan:" & vbCrLf & DbFile,
                            "Database",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub LoadSemuaTransaksi()

        ' The table is cleared first so that Fill replaces the rows instead of appending
        ' duplicates. If the query then fails, the table stays empty.
        dtTransaksi.Clear()

        Try
            Using conn = GetConnection()
                conn.Open()

                Dim sql = "SELECT id, fKodeSubjek, fNamaSubjek, fjumlah, fStatus, " &
                          "fTanggal, fJam, fKeterangan, fPenerima " &
                          "FROM TblTransaksi ORDER BY id ASC"

                ' The adapter opens no connection of its own here because conn is already open.
                ' Column names in dtTransaksi come from this SELECT list, and the rest of the form
                ' indexes rows by those names.
                Using da As New SQLiteDataAdapter(sql, conn)
                    da.Fill(dtTransaksi)
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Gagal membaca TblTransaksi." & vbCrLf & ex.Message,
                            "Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub IsiComboSubjek()

        cmbSubjek.Items.Clear()

        Try
            Using conn = GetConnection()
                conn.Open()

                Dim sql = "SELECT fKodeSubjek, fNamaSubjek FROM TblSubjek ORDER BY fNamaSubjek"

                Using cmd As New SQLiteCommand(sql, conn)
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            ' Each item carries both the code and the name. ToString makes the
                            ' combo display the name, while ProsesPilihanSubjek reads both into
                            ' the text boxes.
                            cmbSubjek.Items.Add(
                                New SubjekItem(rd("fKodeSubjek").ToString,
                                               rd("fNamaSubjek").ToString)
                            )
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Gagal membaca TblSubjek." & vbCrLf & ex.Message,
                            "Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub IsiComboStatus()

        cmbStatus.Items.Clear()
        ' These two labels are the only values StatusKeNilai accepts, so the combo box can only
        ' produce a valid status.
        cmbStatus.Items.Add("Masuk")
        cmbStatus.Items.Add("Keluar")

    End Sub

    Private Sub TampilkanRecord(posisi As Integer)

        If dtTransaksi.Rows.Count = 0 Then
            KosongkanForm()
            Return
        End If

        ' The position is clamped into range rather than rejected. For example, with 3 rows a
        ' request for 5 shows index 2, and -4 shows index 0. The clamped value becomes
        ' PosisiSekarang.
        If posisi < 0 Then posisi = 0
        If posisi >= dtTransaksi.Rows.Count Then
            posisi = dtTransaksi.Rows.Count - 1
        End If

        PosisiSekarang = posisi

        Dim row = dtTransaksi.Rows(PosisiSekarang)

        lblNomor.Text = row("id").ToString
        txtKodeSubjek.Text = row("fKodeSubjek").ToString
        txtSubjek.Text = row("fNamaSubjek").ToString
        ' Tampilkan sebagai integer (tanpa desimal)
        txtJumlah.Text = FormatJumlah(row("fjumlah"))

        ' A NULL status shows as empty. Other stored values are translated to a label, so older
        ' numeric codes still display as Masuk/Keluar.
        If row("fStatus") Is DBNull.Value Then
            txtStatus.Text = ""
        Else
            txtStatus.Text = StatusDariNilai(row("fStatus").ToString)
        End If

        txtTanggal.Text = row("fTanggal").ToString
        txtJam.Text = row("fJam").ToString
        txtKeterangan.Text = row("fKeterangan").ToString
        txtPenerima.Text = row("fPenerima").ToString

        ' Clearing the combo selections raises SelectedIndexChanged. With index -1,
        ' ProsesPilihanSubjek only disables cmbStatus, so the displayed text boxes keep the
        ' record's values.
        cmbSubjek.SelectedIndex = -1
        cmbStatus.SelectedIndex = -1

    End Sub

    ' Format jumlah tanpa desimal (0 = tampilkan bulat)
    Private Function FormatJumlah(nilai As Object) As String
        ' NULL or missing amounts are shown as an empty box, not as 0.
        If nilai Is Nothing OrElse nilai Is DBNull.Value Then
            Return ""
        End If
        Dim nilaiDecimal As Decimal
        ' The value is turned into invariant text and parsed with the same culture, so the decimal
        ' point is read consistently. Truncate drops the fraction toward zero: 1500.75 shows
        ' "1500" and -2.7 shows "-2". Text that does not parse is shown unchanged.
        If Decimal.TryParse(Convert.ToString(nilai, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, nilaiDecimal) Then
            Return Decimal.Truncate(nilaiDecimal).ToString("0")
        End If
        Return nilai.ToString
    End Function

    ' Konversi nilai database (1/0, teks lama) ke label status
    Private Function StatusDariNilai(nilai As String) As String
        ' Matching is case-insensitive after trimming, so " keluar " becomes "Keluar".
        Dim t = nilai.Trim
        If t.Equals("Masuk", StringComparison.OrdinalIgnoreCase) Then Return "Masuk"
        If t.Equals("Keluar", StringComparison.OrdinalIgnoreCase) Then Return "Keluar"
        Dim nilaiDouble As Double
        ' Numeric codes are mapped with 1 to Masuk and 0 to Keluar, and "1.0" also counts as 1.
        ' Any other number, such as "2", falls through and is returned as the trimmed text.
        If Double.TryParse(t, NumberStyles.Any, CultureInfo.InvariantCulture, nilaiDouble) Then
            If nilaiDouble = 1 Then Return "Masuk"
            If nilaiDouble = 0 Then Return "Keluar"
        End If
        Return t
    End Function

    ' Konversi label status ke nilai database (Masuk/Keluar)
    Private Function StatusKeNilai(status As String) As String
        ' Only the two labels are accepted. An empty result is what ValidasiInput uses to reject
        ' the status, so numeric codes are never written back.
        Dim t = status.Trim
        If t.Equals("Masuk", StringComparison.OrdinalIgnoreCase) Then Return "Masuk"
        If t.Equals("Keluar", StringComparison.OrdinalIgnoreCase) Then Return "Keluar"
        Return ""
    End Function

    Private Sub KosongkanForm()

        lblNomor.Text = ""
        txtKodeSubjek.Clear()
        txtSubjek.Clear()
        txtJumlah.Clear()
        txtStatus.Clear()
        txtTanggal.Clear()
        txtJam.Clear()
        txtKeterangan.Clear()
        txtPenerima.Clear()

        cmbSubjek.SelectedIndex = -1
        cmbStatus.SelectedIndex = -1

        ' Both combos end up disabled, so an emptied form accepts no selection until Input or Edit
        ' enables cmbSubjek again.
        cmbSubjek.Enabled = False
        cmbStatus.Enabled = False

    End Sub

    Private Sub SetModeLihat()

        ModeForm = ""

        SetInputEnabled(False)

        btnSimpan.Visible = False
        btnTidak.Visible = False
        btnHapusKonfirmasi.Visible = False
        btnBatalHapus.Visible = False

        panelCari.Visible = False

        menuInput.Enabled = True
        menuEdit.Enabled = True
        menuCari.Enabled = True
        menuSebelumnya.Enabled = True
        menuBerikutnya.Enabled = True
        menuHapus.Enabled = True

    End Sub

    Private Sub SetInputEnabled(status As Boolean)

        ' Subject code, name, status, date and time are always read-only, whatever the status
        ' flag. They are filled only by code: from the combos or the clock.
        txtKodeSubjek.Enabled = False
        txtSubjek.Enabled = False
        txtJumlah.Enabled = status
        txtKeterangan.Enabled = status
        txtPenerima.Enabled = status

        txtStatus.Enabled = False
        txtTanggal.Enabled = False
        txtJam.Enabled = False

        cmbSubjek.Enabled = status
        ' cmbStatus stays disabled even in edit-capable states. ProsesPilihanSubjek enables it
        ' only after a subject is chosen, which enforces the subject-then-status order.
        cmbStatus.Enabled = False

    End Sub


    Private Sub menuInput_Click(sender As Object, e As EventArgs) Handles menuInput.Click

        ModeForm = "INPUT"
        OriginalData.Clear()
        ' KosongkanForm also disables both combos, so cmbSubjek is enabled again explicitly below.
        KosongkanForm()

        ' The number is reserved only on screen. The insert later writes this same value as the
        ' explicit id.
        lblNomor.Text = NomorBaru().ToString
        ' The date and time are stored as the text written here, formatted as day-month-year and
        ' 24-hour time.
        txtTanggal.Text = Date.Now.ToString("dd-MM-yyyy")
        txtJam.Text = Date.Now.ToString("HH:mm:ss")

        txtJumlah.Enabled = True
        txtKeterangan.Enabled = True
        txtPenerima.Enabled = True
        cmbSubjek.Enabled = True
        cmbStatus.Enabled = False

        ' Simpan and Tidak stay hidden until Enter is pressed in txtPenerima, at the end of the
        ' keyboard chain.
        btnSimpan.Visible = False
        btnTidak.Visible = False
        ' The menus stay off until Simpan or Tidak, whose SetModeLihat turns them back on.
        menuInput.Enabled = False
        menuEdit.Enabled = False
        menuCari.Enabled = False
        menuSebelumnya.Enabled = False
        menuBerikutnya.Enabled = False
        menuHapus.Enabled = False

        cmbSubjek.Focus()
        If cmbSubjek.Items.Count > 0 Then cmbSubjek.DroppedDown = True

    End Sub

    Private Function NomorBaru() As Integer

        Try
            Using conn = GetConnection()
                conn.Open()

                ' With no rows, MAX returns NULL, COALESCE turns it into 0, and the result is 1.
                ' With ids 1, 2 and 5 the result is 6, so gaps left by deletions are not reused.
                Dim sql = "SELECT COALESCE(MAX(id),0) + 1 FROM TblTransaksi"

                Using cmd As New SQLiteCommand(sql, conn)
                    Return Convert.ToInt32(cmd.ExecuteScalar())
                End Using

            End Using
        Catch ex As Exception
            MessageBox.Show("Gagal menentukan nomor transaksi." & vbCrLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On failure the form still gets 1 as the proposed number.
            Return 1
        End Try

    End Function

    Private Sub cmbSubjek_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSubjek.SelectedIndexChanged
        ProsesPilihanSubjek()
    End Sub

    Private Sub ProsesPilihanSubjek()

        ' An index of -1 comes from TampilkanRecord and KosongkanForm resetting the combo. Status
        ' is then blocked until a real subject is chosen.
        If cmbSubjek.SelectedIndex < 0 Then
            cmbStatus.Enabled = False
            Return
        End If

        Dim item = TryCast(cmbSubjek.SelectedItem, SubjekItem)

        If item Is Nothing Then
            cmbStatus.Enabled = False
            Return
        End If

        ' Copying into the read-only boxes is what ValidasiInput checks. Choosing a subject is the
        ' only way to fill them during input.
        txtKodeSubjek.Text = item.Kode
        txtSubjek.Text = item.Nama

        cmbStatus.Enabled = True

    End Sub

    Private Sub cmbSubjek_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbSubjek.KeyDown

        If e.KeyCode = Keys.Enter Then

            ' Suppressing the key stops the Enter from reaching the combo and producing a beep.
            e.SuppressKeyPress = True
            e.Handled = True

            If cmbSubjek.SelectedIndex < 0 Then
                MessageBox.Show("Silakan pilih subjek terlebih dahulu.",
                                "Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmbSubjek.Focus()
                If cmbSubjek.Items.Count > 0 Then cmbSubjek.DroppedDown = True
                Return
            End If

            ' The selection is processed again so the code, name and status enablement are certain
            ' to be current before focus moves on.
            ProsesPilihanSubjek()

            cmbStatus.Focus()
            If cmbStatus.Items.Count > 0 Then cmbStatus.DroppedDown = True

        End If

    End Sub

    Private Sub cmbStatus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStatus.SelectedIndexChanged

        If cmbStatus.SelectedIndex >= 0 Then
            ' txtStatus, not the combo, holds the status that is validated and saved. The combo is
            ' reset to -1 whenever a record is displayed.
            txtStatus.Text = cmbStatus.SelectedItem.ToString
        End If

    End Sub

    Private Sub cmbStatus_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbStatus.KeyDown

        If e.KeyCode = Keys.Enter Then

            e.SuppressKeyPress = True
            e.Handled = True

            If cmbStatus.SelectedIndex < 0 Then
                MessageBox.Show("Silakan pilih status terlebih dahulu.",
                                "Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmbStatus.Focus()
                If cmbStatus.Items.Count > 0 Then cmbStatus.DroppedDown = True
                Return
            End If

            txtStatus.Text = cmbStatus.SelectedItem.ToString
            txtJumlah.Focus()

        End If

    End Sub

    ' Jumlah hanya menerima angka (integer, tanpa desimal)
    Private Sub txtJumlah_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtJumlah.KeyPress
        ' Typed characters other than digits and control keys such as Backspace are discarded, so
        ' a minus sign or decimal point cannot be keyed in.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtJumlah_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJumlah.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtKeterangan.Focus()
        End If
    End Sub

    Private Sub txtKeterangan_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKeterangan.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtPenerima.Focus()
        End If
    End Sub

    Private Sub txtPenerima_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPenerima.KeyDown

        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            ' Enter here is the only place that reveals Simpan and Tidak during input or edit.
            btnSimpan.Visible = True
            btnTidak.Visible = True
            btnSimpan.Focus()
        End If

    End Sub

    Private Sub btnSimpan_Click(sender As Object, e As EventArgs) Handles btnSimpan.Click

        If Not ValidasiInput() Then Return

        ' When ModeForm is neither value, the click does nothing after validation.
        If ModeForm = "INPUT" Then
            SimpanRecordBaru()
        ElseIf ModeForm = "EDIT" Then
            UpdateRecord()
        End If

    End Sub

    Private Function ValidasiInput() As Boolean

        ' The checks run in a fixed order and stop at the first failure. Each failure focuses the
        ' control that fixes it, where one exists, because date, time and number are filled by
        ' code and cannot be edited.
        If lblNomor.Text.Trim = "" Then
            MessageBox.Show("Nomor transaksi tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        If txtKodeSubjek.Text.Trim = "" Then
            MessageBox.Show("Kode subjek tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbSubjek.Focus()
            Return False
        End If

        If txtSubjek.Text.Trim = "" Then
            MessageBox.Show("Subjek tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbSubjek.Focus()
            Return False
        End If

        If txtStatus.Text.Trim = "" Then
            MessageBox.Show("Status tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' cmbStatus may still be disabled at this point, so it is enabled before focusing, to
            ' let the user correct the status directly.
            cmbStatus.Enabled = True
            cmbStatus.Focus()
            If cmbStatus.Items.Count > 0 Then cmbStatus.DroppedDown = True
            Return False
        End If

        ' This rejects a status that is present but not a recognised label, such as a numeric code
        ' restored from an older record.
        If StatusKeNilai(txtStatus.Text) = "" Then
            MessageBox.Show("Status harus Masuk atau Keluar.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbStatus.Enabled = True
            cmbStatus.Focus()
            If cmbStatus.Items.Count > 0 Then cmbStatus.DroppedDown = True
            Return False
        End If

        If txtJumlah.Text.Trim = "" Then
            MessageBox.Show("Jumlah tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtJumlah.Focus()
            Return False
        End If

        Dim nilaiJumlah As Decimal
        ' This check uses the current culture, while the insert and update convert with
        ' Convert.ToDecimal, also under the current culture, so both read the text the same way.
        If Not Decimal.TryParse(txtJumlah.Text.Trim, nilaiJumlah) Then
            MessageBox.Show("Jumlah harus berupa angka.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtJumlah.Focus()
            Return False
        End If

        If txtTanggal.Text.Trim = "" Then
            MessageBox.Show("Tanggal tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        If txtJam.Text.Trim = "" Then
            MessageBox.Show("Jam tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        If txtKeterangan.Text.Trim = "" Then
            MessageBox.Show("Keterangan tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtKeterangan.Focus()
            Return False
        End If

        If txtPenerima.Text.Trim = "" Then
            MessageBox.Show("Penerima tidak boleh kosong.",
                            "Validasi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtPenerima.Focus()
            Return False
        End If

        Return True

    End Function

    Private Sub SimpanRecordBaru()

        Try
            Using conn = GetConnection()
                conn.Open()

                Dim sql = "INSERT INTO TblTransaksi (id, fKodeSubjek, fNamaSubjek, " &
                          "fjumlah, fStatus, fTanggal, fJam, fKeterangan, fPenerima) " &
                          "VALUES (@id, @kode, @nama, @jumlah, @status, @tanggal, " &
                          "@jam, @keterangan, @penerima)"

                Using cmd As New SQLiteCommand(sql, conn)
                    ' The id is taken from the label that NomorBaru filled when Input was chosen,
                    ' not generated by the database.
                    cmd.Parameters.AddWithValue("@id", Convert.ToInt32(lblNomor.Text))
                    cmd.Parameters.AddWithValue("@kode", txtKodeSubjek.Text.Trim)
                    cmd.Parameters.AddWithValue("@nama", txtSubjek.Text.Trim)
                    cmd.Parameters.AddWithValue("@jumlah", Convert.ToDecimal(txtJumlah.Text))
                    ' The status is stored as the label text, Masuk or Keluar, which
                    ' StatusDariNilai reads back.
                    cmd.Parameters.AddWithValue("@status", StatusKeNilai(txtStatus.Text))
                    cmd.Parameters.AddWithValue("@tanggal", txtTanggal.Text.Trim)
                    cmd.Parameters.AddWithValue("@jam", txtJam.Text.Trim)
                    cmd.Parameters.AddWithValue("@keterangan", txtKeterangan.Text.Trim)
                    cmd.Parameters.AddWithValue("@penerima", txtPenerima.Text.Trim)

                    cmd.ExecuteNonQuery()
                End Using

            End Using

            MessageBox.Show("Transaksi berhasil disimpan.",
                            "Simpan", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The id is captured before reloading. After LoadSemuaTransaksi, the row positions are
            ' rebuilt, so the new record is found by id rather than by index.
            Dim idTarget = Convert.ToInt32(lblNomor.Text)

            LoadSemuaTransaksi()
            ' CariPosisiDenganId returns -1 if the row is not found. In that case the display is
            ' not refreshed, but the form still returns to view mode.
            PosisiSekarang = CariPosisiDenganId(idTarget)

            If PosisiSekarang >= 0 Then
                TampilkanRecord(PosisiSekarang)
            End If

            SetModeLihat()

        Catch ex As Exception
            MessageBox.Show("Gagal menyimpan transaksi." & vbCrLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnTidak_Click(sender As Object, e As EventArgs) Handles btnTidak.Click

        ' In edit mode the snapshot is restored. In input mode the form was cleared, so the record
        ' at PosisiSekarang is shown again, or the form stays empty if there are no rows.
        If ModeForm = "EDIT" Then
            PulihkanDataAwal()
        ElseIf dtTransaksi.Rows.Count > 0 Then
            TampilkanRecord(PosisiSekarang)
        Else
            KosongkanForm()
        End If

        SetModeLihat()

    End Sub

    Private Sub menuEdit_Click(sender As Object, e As EventArgs) Handles menuEdit.Click

        If dtTransaksi.Rows.Count = 0 Then
            MessageBox.Show("Belum ada transaksi.",
                            "Edit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ModeForm = "EDIT"

        ' The snapshot must be taken before any field changes, because Tidak restores exactly
        ' these values.
        SimpanDataAwal()

        ' ID tidak boleh diedit
        txtJumlah.Enabled = True
        txtKeterangan.Enabled = True
        txtPenerima.Enabled = True
        cmbSubjek.Enabled = True
        cmbStatus.Enabled = False

        ' Date and time keep the values they were created with, and the update writes them back
        ' unchanged.
        txtTanggal.Enabled = False
        txtJam.Enabled = False
        btnSimpan.Visible = False
        btnTidak.Visible = False
        menuInput.Enabled = False
        menuEdit.Enabled = False
        menuCari.Enabled = False
        menuSebelumnya.Enabled = False
        menuBerikutnya.Enabled = False
        menuHapus.Enabled = False

        cmbSubjek.Focus()
        If cmbSubjek.Items.Count > 0 Then cmbSubjek.DroppedDown = True

    End Sub

    Private Sub SimpanDataAwal()

        OriginalData.Clear()

        ' Every key written here is read by PulihkanDataAwal. Adding a field means adding it to
        ' both methods.
        OriginalData("id") = lblNomor.Text
        OriginalData("kode") = txtKodeSubjek.Text
        OriginalData("nama") = txtSubjek.Text
        OriginalData("jumlah") = txtJumlah.Text
        OriginalData("status") = txtStatus.Text
        OriginalData("tanggal") = txtTanggal.Text
        OriginalData("jam") = txtJam.Text
        OriginalData("keterangan") = txtKeterangan.Text
        OriginalData("penerima") = txtPenerima.Text

    End Sub

    Private Sub PulihkanDataAwal()

        ' An empty snapshot means editing was never started, so nothing is restored.
        If OriginalData.Count = 0 Then Return

        lblNomor.Text = OriginalData("id")
        txtKodeSubjek.Text = OriginalData("kode")
        txtSubjek.Text = OriginalData("nama")
        txtJumlah.Text = OriginalData("jumlah")
        txtStatus.Text = OriginalData("status")
        txtTanggal.Text = OriginalData("tanggal")
        txtJam.Text = OriginalData("jam")
        txtKeterangan.Text = OriginalData("keterangan")
        txtPenerima.Text = OriginalData("penerima")

    End Sub

    Private Sub UpdateRecord()

        Try
            Using conn = GetConnection()
                conn.Open()

                Dim sql = "UPDATE TblTransaksi SET fKodeSubjek=@kode, " &
                          "fNamaSubjek=@nama, fjumlah=@jumlah, fStatus=@status, " &
                          "fTanggal=@tanggal, fJam=@jam, fKeterangan=@keterangan, " &
                          "fPenerima=@penerima WHERE id=@id"

                Using cmd As New SQLiteCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@kode", txtKodeSubjek.Text.Trim)
                    cmd.Parameters.AddWithValue("@nama", txtSubjek.Text.Trim)
                    cmd.Parameters.AddWithValue("@jumlah", Convert.ToDecimal(txtJumlah.Text))
                    cmd.Parameters.AddWithValue("@status", StatusKeNilai(txtStatus.Text))
                    cmd.Parameters.AddWithValue("@tanggal", txtTanggal.Text.Trim)
                    cmd.Parameters.AddWithValue("@jam", txtJam.Text.Trim)
                    cmd.Parameters.AddWithValue("@keterangan", txtKeterangan.Text.Trim)
                    cmd.Parameters.AddWithValue("@penerima", txtPenerima.Text.Trim)
                    ' The id is only used in the WHERE clause. Since lblNomor is never editable,
                    ' the update always targets the displayed record.
                    cmd.Parameters.AddWithValue("@id", Convert.ToInt32(lblNomor.Text))

                    cmd.ExecuteNonQuery()
                End Using

            End Using

            MessageBox.Show("Transaksi berhasil diperbarui.",
                            "Edit", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' As after an insert, the reload replaces any search-filtered table with all rows, and
            ' the edited record is found again by id.
            Dim idTarget = Convert.ToInt32(lblNomor.Text)

            LoadSemuaTransaksi()
            PosisiSekarang = CariPosisiDenganId(idTarget)

            If PosisiSekarang >= 0 Then
                TampilkanRecord(PosisiSekarang)
            End If

            SetModeLihat()

        Catch ex As Exception
            MessageBox.Show("Gagal memperbarui transaksi." & vbCrLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub menuCari_Click(sender As Object, e As EventArgs) Handles menuCari.Click

        ' Opening search does not change ModeForm, and the menus stay enabled. Batal only hides
        ' the panel.
        panelCari.Visible = True
        txtCariNomor.Clear()
        txtCariPenerima.Clear()
        txtCariNomor.Focus()

    End Sub

    Private Sub txtCariNomor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCariNomor.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            CariTransaksi()
        End If
    End Sub

    Private Sub txtCariPenerima_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCariPenerima.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            CariTransaksi()
        End If
    End Sub

    Private Sub btnCariOK_Click(sender As Object, e As EventArgs) Handles btnCariOK.Click
        CariTransaksi()
    End Sub

    Private Sub btnCariBatal_Click(sender As Object, e As EventArgs) Handles btnCariBatal.Click
        panelCari.Visible = False
    End Sub

    Private Sub CariTransaksi()

        Dim nomor = txtCariNomor.Text.Trim
        Dim penerima = txtCariPenerima.Text.Trim

        ' At least one criterion is required. When both are filled, they are combined with AND.
        If nomor = "" AndAlso penerima = "" Then
            MessageBox.Show("Isi nomor atau penerima yang ingin dicari.",
                            "Cari", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Try
            Using conn = GetConnection()
                conn.Open()

                Dim sql = "SELECT id, fKodeSubjek, fNamaSubjek, fjumlah, fStatus, " &
                          "fTanggal, fJam, fKeterangan, fPenerima " &
                          "FROM TblTransaksi WHERE 1=1 "

                ' "WHERE 1=1" lets each optional filter be appended with AND without tracking
                ' whether it is the first. The id is cast to text so it can be matched as a
                ' substring.
                If nomor <> "" Then sql &= "AND CAST(id AS TEXT) LIKE @nomor "
                If penerima <> "" Then sql &= "AND fPenerima LIKE @penerima "

                sql &= "ORDER BY id ASC"

                Using cmd As New SQLiteCommand(sql, conn)
                    If nomor <> "" Then
                        ' The term is wrapped in % wildcards, so it matches anywhere in the value.
                        ' For example, nomor "1" matches ids 1, 10 and 21.
                        cmd.Parameters.AddWithValue("@nomor", "%" & nomor & "%")
                    End If

                    If penerima <> "" Then
                        cmd.Parameters.AddWithValue("@penerima", "%" & penerima & "%")
                    End If

                    Using da As New SQLiteDataAdapter(cmd)
                        Dim hasil As New DataTable
                        da.Fill(hasil)

                        If hasil.Rows.Count = 0 Then
                            MessageBox.Show("Data tidak ditemukan.",
                                            "Cari", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' When nothing matches, dtTransaksi and the displayed record are left
                            ' unchanged, and the panel stays open.
                            Return
                        End If

                        ' The filtered table replaces the browsing table, and browsing starts at
                        ' its first (lowest) id.
                        dtTransaksi = hasil
                        PosisiSekarang = 0
                        TampilkanRecord(PosisiSekarang)
                        panelCari.Visible = False
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Terjadi kesalahan saat mencari." & vbCrLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub menuSebelumnya_Click(sender As Object, e As EventArgs) Handles menuSebelumnya.Click

        If dtTransaksi.Rows.Count = 0 Then Return

        ' Navigation stops at the ends with a message instead of wrapping around.
        If PosisiSekarang > 0 Then
            PosisiSekarang -= 1
            TampilkanRecord(PosisiSekarang)
        Else
            MessageBox.Show("Sudah berada pada record pertama.",
                            "Navigasi", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub menuBerikutnya_Click(sender As Object, e As EventArgs) Handles menuBerikutnya.Click

        If dtTransaksi.Rows.Count = 0 Then Return

        If PosisiSekarang < dtTransaksi.Rows.Count - 1 Then
            PosisiSekarang += 1
            TampilkanRecord(PosisiSekarang)
        Else
            MessageBox.Show("Sudah berada pada record terakhir.",
                            "Navigasi", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub menuHapus_Click(sender As Object, e As EventArgs) Handles menuHapus.Click

        If dtTransaksi.Rows.Count = 0 Then Return

        ModeForm = "DELETE"

        ' Entering delete mode only locks the form and shows the confirmation buttons. The row is
        ' removed in btnHapusKonfirmasi_Click.
        SetInputEnabled(False)

        menuInput.Enabled = False
        menuEdit.Enabled = False
        menuCari.Enabled = False
        menuSebelumnya.Enabled = False
        menuBerikutnya.Enabled = False
        menuHapus.Enabled = False

        btnHapusKonfirmasi.Visible = True
        btnBatalHapus.Visible = True
        btnHapusKonfirmasi.Focus()

    End Sub

    Private Sub btnHapusKonfirmasi_Click(sender As Object, e As EventArgs) Handles btnHapusKonfirmasi.Click

        If lblNomor.Text.Trim = "" Then Return

        ' The id comes from the displayed label, so the deleted row is always the one on screen.
        Dim nomor As Integer = Convert.ToInt32(lblNomor.Text)

        Try
            Using conn = GetConnection()
                conn.Open()

                Dim sql = "DELETE FROM TblTransaksi WHERE id=@id"

                Using cmd As New SQLiteCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@id", nomor)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            MessageBox.Show("Transaksi nomor " & nomor & " berhasil dihapus.",
                            "Hapus", MessageBoxButtons.OK, MessageBoxIcon.Information)

            LoadSemuaTransaksi()

            If dtTransaksi.Rows.Count = 0 Then
                KosongkanForm()
                PosisiSekarang = -1
            Else
                ' The view moves to the next higher id. With ids 3, 5 and 8, deleting 5 shows 8.
                ' Deleting 8 finds no higher id, so the last row is shown.
                Dim posisiBaru As Integer = CariPosisiSetelahId(nomor)

                If posisiBaru = -1 Then
                    posisiBaru = dtTransaksi.Rows.Count - 1
                End If

                PosisiSekarang = posisiBaru
                TampilkanRecord(PosisiSekarang)
            End If

            SetModeLihat()

        Catch ex As Exception
            MessageBox.Show("Gagal menghapus transaksi." & vbCrLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' View mode is restored on failure as well, so the form is never left locked in delete
            ' mode.
            SetModeLihat()
        End Try

    End Sub

    Private Sub btnBatalHapus_Click(sender As Object, e As EventArgs) Handles btnBatalHapus.Click
        SetModeLihat()
    End Sub

    Private Function CariPosisiDenganId(id As Integer) As Integer

        ' This is a linear scan over the current table. It returns the first index whose id equals
        ' the argument, or -1 if none does.
        For i As Integer = 0 To dtTransaksi.Rows.Count - 1
            If Convert.ToInt32(dtTransaksi.Rows(i)("id")) = id Then
                Return i
            End If
        Next

        Return -1

    End Function

    Private Function CariPosisiSetelahId(id As Integer) As Integer

        For i As Integer = 0 To dtTransaksi.Rows.Count - 1
            ' This returns the index of the first id greater than the argument. It gives the next
            ' id only because LoadSemuaTransaksi orders rows by id ascending.
            If Convert.ToInt32(dtTransaksi.Rows(i)("id")) > id Then
                Return i
            End If
        Next

        Return -1

    End Function

End Class
