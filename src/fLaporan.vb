' Builds a transaction report from a SQLite file stored beside the program. The report is shown in
' a grid grouped by subject, with a sub saldo per subject and a grand total, and it can be
' exported to Excel or PDF or printed. The user picks a date period, a subject range and a status
' range through hidden drop-down lists that open one after another, and the last pick runs the
' report. TampilkanLaporan queries TblTransaksi, filters the rows by date in code into dtLaporan,
' and BuatTampilanLaporan turns them into grid rows and sets TotalSaldo. The Excel and PDF exports
' read the grid back, while printing rebuilds its own rows from dtLaporan, so all three need a
' report to have been shown first.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO

Imports iTextSharp.text
Imports iTextSharp.text.pdf

Imports ClosedXML.Excel

Imports System.Drawing.Printing

Public Class fLaporan

    ''' <summary>
    ''' The database is looked up beside the running executable, not in the working directory.
    ''' </summary>
    Private ReadOnly DbFile As String = Path.Combine(Application.StartupPath, "dbadministrasi.sqlite")
    ''' <summary>
    ''' Built once in the constructor from DbFile. Every query opens its own connection from it
    ''' through GetConnection.
    ''' </summary>
    Private ReadOnly ConnString As String

    ''' <summary>
    ''' Holds the date-filtered rows of the last successful report. The export and print menus treat
    ''' an empty table as no report shown yet, and printing rebuilds its rows from it.
    ''' </summary>
    Private dtLaporan As New DataTable
    ''' <summary>
    ''' Masuk minus Keluar over all rows shown. BuatTampilanLaporan sets it, and the PDF export and
    ''' the print rows read it, so it is only current after a report has been shown.
    ''' </summary>
    Private TotalSaldo As Decimal = 0

    Private PrintDocumentLaporan As New PrintDocument
    Private PrintPreviewLaporan As New PrintPreviewDialog
    ''' <summary>
    ''' Position in PrintRows of the next row to draw. It survives between PrintPage calls, so each
    ''' new page resumes where the last one stopped.
    ''' </summary>
    Private PrintRowIndex As Integer = 0
    ''' <summary>
    ''' Pre-formatted print lines, rebuilt at the start of every print run.
    ''' </summary>
    Private PrintRows As New List(Of PrintItem)

    Private TextBoxTujuanCombo As TextBox = Nothing

    Public Sub New()
        InitializeComponent()

        ' ConnString is ReadOnly, so it can only be assigned here. Version=3 selects the SQLite 3
        ' file format.
        ConnString = "Data Source=" & DbFile & ";Version=3;"

        ' The print document is a plain field rather than WithEvents, so its handlers are attached
        ' by hand. BeginPrint resets the paging state before the first PrintPage of each run.
        AddHandler PrintDocumentLaporan.PrintPage, AddressOf PrintDocumentLaporan_PrintPage
        AddHandler PrintDocumentLaporan.BeginPrint, AddressOf PrintDocumentLaporan_BeginPrint
    End Sub

    Private Sub fLaporan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only warns when the file is missing. Loading goes on, and the subject fill below reports
        ' any read failure itself.
        CekDatabase()

        txtTanggalMulai.Enabled = True
        txtTanggalAkhir.Enabled = True

        ' The default period runs from the first day of the current month to today, written in the
        ' same dd-MM-yyyy form that TampilkanLaporan parses.
        txtTanggalMulai.Text = New Date(Date.Now.Year, Date.Now.Month, 1).ToString("dd-MM-yyyy")
        txtTanggalAkhir.Text = Date.Now.ToString("dd-MM-yyyy")

        txtSubjekMulai.Clear()
        Txtsubjekakhir.Clear()
        txtStatusMulai.Clear()
        txtStatusAkhir.Clear()

        ' The lists are hidden and set up first, then filled. The grid columns must exist before
        ' any rows are cleared or added.
        SiapkanComboBox()
        IsiComboSubjek()
        IsiComboStatus()

        AturGrid()
        dtLaporan.Clear()
        dgvLaporan.Rows.Clear()

        ' Opens the first list of the filter chain so the user can start picking straight away.
        TampilkanComboSubjekMulai()
    End Sub

    ''' <summary>
    ''' All four lists start hidden and act as pop-ups over their text boxes. DropDownList allows
    ''' choosing only existing entries, not typing into the list.
    ''' </summary>
    Private Sub SiapkanComboBox()
        Cmbsubjekmulai.DropDownStyle = ComboBoxStyle.DropDownList
        Cmbsubjekmulai.Visible = False
        Cmbsubjekmulai.Enabled = True

        Cmbsubjekakhir.DropDownStyle = ComboBoxStyle.DropDownList
        Cmbsubjekakhir.Visible = False
        Cmbsubjekakhir.Enabled = True

        cmbstatusmulai.DropDownStyle = ComboBoxStyle.DropDownList
        cmbstatusmulai.Visible = False
        cmbstatusmulai.Enabled = True

        cmbstatusakhir.DropDownStyle = ComboBoxStyle.DropDownList
        cmbstatusakhir.Visible = False
        cmbstatusakhir.Enabled = True
    End Sub

    Private Sub CekDatabase()
        If Not File.Exists(DbFile) Then
            MessageBox.Show("Database tidak ditemukan:" & ControlChars.NewLine & DbFile,
                            "Database",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End If
    End Sub

    Private Function GetConnection() As SQLiteConnection
        Return New SQLiteConnection(ConnString)
    End Function

    ''' <summary>
    ''' Fills both subject lists with the same names in the same order, so both ends of the range
    ''' come from one sorted list. The query leaves out names that are NULL, empty or only spaces.
    ''' On a read error the lists stay empty and a message is shown.
    ''' </summary>
    Private Sub IsiComboSubjek()
        Cmbsubjekmulai.Items.Clear()
        Cmbsubjekakhir.Items.Clear()

        Try
            Using conn As SQLiteConnection = GetConnection()
                conn.Open()

                Dim sql As String =
                    "SELECT fKodesubjek, fNamasubjek " &
                    "FROM TblSubjek " &
                    "WHERE fNamasubjek IS NOT NULL AND TRIM(fNamasubjek) <> '' " &
                    "ORDER BY fNamasubjek COLLATE NOCASE ASC"

                Using cmd As New SQLiteCommand(sql, conn)
                    Using rd As SQLiteDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            Dim kodeSubjek As String = ""
                            Dim namaSubjek As String = ""

                            ' A NULL code becomes an empty string instead of reaching ToString on
                            ' DBNull.
                            If Not rd.IsDBNull(rd.GetOrdinal("fKodesubjek")) Then
                                kodeSubjek = rd("fKodesubjek").ToString()
                            End If

                            If Not rd.IsDBNull(rd.GetOrdinal("fNamasubjek")) Then
                                namaSubjek = rd("fNamasubjek").ToString()
                            End If

                            ' Each list gets its own SubjekItem. Its ToString returns the name,
                            ' which is what the list displays.
                            Dim itemMulai As New SubjekItem(kodeSubjek, namaSubjek)
                            Dim itemAkhir As New SubjekItem(kodeSubjek, namaSubjek)

                            Cmbsubjekmulai.Items.Add(itemMulai)
                            Cmbsubjekakhir.Items.Add(itemAkhir)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Gagal membaca data subjek dari TblSubjek." & ControlChars.NewLine & ex.Message,
                            "Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed values that match the two statuses StatusValid accepts and StatusDariNilai normalises
    ''' to.
    ''' </summary>
    Private Sub IsiComboStatus()
        cmbstatusmulai.Items.Clear()
        cmbstatusakhir.Items.Clear()

        cmbstatusmulai.Items.Add("Masuk")
        cmbstatusmulai.Items.Add("Keluar")

        cmbstatusakhir.Items.Add("Masuk")
        cmbstatusakhir.Items.Add("Keluar")
    End Sub

    ''' <summary>
    ''' Starts the chain. With no subjects loaded it says so and leaves focus in the text box
    ''' instead of showing an empty list.
    ''' </summary>
    Private Sub TampilkanComboSubjekMulai()
        SembunyikanSemuaCombo()

        If Cmbsubjekmulai.Items.Count = 0 Then
            MessageBox.Show("Data subjek pada TblSubjek belum tersedia.",
                            "Subjek",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            txtSubjekMulai.Focus()
            Return
        End If

        Cmbsubjekmulai.Visible = True
        Cmbsubjekmulai.BringToFront()
        Cmbsubjekmulai.Focus()
    End Sub

    ''' <summary>
    ''' Both subject lists come from the same query, so an empty list here was already reported when
    ''' the first list was opened.
    ''' </summary>
    Private Sub TampilkanComboSubjekAkhir()
        SembunyikanSemuaCombo()

        If Cmbsubjekakhir.Items.Count = 0 Then
            Return
        End If

        Cmbsubjekakhir.Visible = True
        Cmbsubjekakhir.BringToFront()
        Cmbsubjekakhir.Focus()
    End Sub

    Private Sub TampilkanComboStatusMulai()
        SembunyikanSemuaCombo()

        If cmbstatusmulai.Items.Count = 0 Then
            Return
        End If

        cmbstatusmulai.Visible = True
        cmbstatusmulai.BringToFront()
        cmbstatusmulai.Focus()
    End Sub

    Private Sub TampilkanComboStatusAkhir()
        SembunyikanSemuaCombo()

        If cmbstatusakhir.Items.Count = 0 Then
            Return
        End If

        cmbstatusakhir.Visible = True
        cmbstatusakhir.BringToFront()
        cmbstatusakhir.Focus()
    End Sub

    ''' <summary>
    ''' Every Tampilkan step calls this first, so only one pop-up list is visible at a time.
    ''' </summary>
    Private Sub SembunyikanSemuaCombo()
        Cmbsubjekmulai.Visible = False
        Cmbsubjekakhir.Visible = False
        cmbstatusmulai.Visible = False
        cmbstatusakhir.Visible = False
    End Sub

    ''' <summary>
    ''' Enter accepts the highlighted entry and moves along the chain. Escape closes the list and
    ''' leaves the text box unchanged. SuppressKeyPress keeps the key from also reaching the control
    ''' as a character.
    ''' </summary>
    Private Sub Cmbsubjekmulai_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmbsubjekmulai.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            PilihSubjekMulai()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Cmbsubjekmulai.Visible = False
            txtSubjekMulai.Focus()
        End If
    End Sub

    Private Sub Cmbsubjekakhir_KeyDown(sender As Object, e As KeyEventArgs) Handles Cmbsubjekakhir.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            PilihSubjekAkhir()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Cmbsubjekakhir.Visible = False
            Txtsubjekakhir.Focus()
        End If
    End Sub

    Private Sub cmbstatusmulai_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbstatusmulai.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            PilihStatusMulai()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            cmbstatusmulai.Visible = False
            txtStatusMulai.Focus()
        End If
    End Sub

    Private Sub cmbstatusakhir_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbstatusakhir.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            PilihStatusAkhir()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            cmbstatusakhir.Visible = False
            txtStatusAkhir.Focus()
        End If
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires when the user commits a choice with the mouse or keyboard,
    ''' not when code changes the selection, so filling the list never advances the chain.
    ''' </summary>
    Private Sub Cmbsubjekmulai_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Cmbsubjekmulai.SelectionChangeCommitted
        PilihSubjekMulai()
    End Sub

    Private Sub Cmbsubjekakhir_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Cmbsubjekakhir.SelectionChangeCommitted
        PilihSubjekAkhir()
    End Sub

    Private Sub cmbstatusmulai_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbstatusmulai.SelectionChangeCommitted
        PilihStatusMulai()
    End Sub

    Private Sub cmbstatusakhir_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbstatusakhir.SelectionChangeCommitted
        PilihStatusAkhir()
    End Sub

    ''' <summary>
    ''' Copies the chosen name into the text box, puts the caret at its end, hides the list and
    ''' opens the end-of-range list. The SelectedIndex check covers Enter pressed with nothing
    ''' chosen.
    ''' </summary>
    Private Sub PilihSubjekMulai()
        If Cmbsubjekmulai.SelectedIndex >= 0 Then
            Dim item As SubjekItem = TryCast(Cmbsubjekmulai.SelectedItem, SubjekItem)

            If Not item Is Nothing Then
                txtSubjekMulai.Text = item.Nama
                Cmbsubjekmulai.Visible = False

                txtSubjekMulai.Focus()
                txtSubjekMulai.SelectionStart = txtSubjekMulai.TextLength

                TampilkanComboSubjekAkhir()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Second step of the chain, handing on to the status-start list.
    ''' </summary>
    Private Sub PilihSubjekAkhir()
        If Cmbsubjekakhir.SelectedIndex >= 0 Then
            Dim item As SubjekItem = TryCast(Cmbsubjekakhir.SelectedItem, SubjekItem)

            If Not item Is Nothing Then
                Txtsubjekakhir.Text = item.Nama
                Cmbsubjekakhir.Visible = False

                Txtsubjekakhir.Focus()
                Txtsubjekakhir.SelectionStart = Txtsubjekakhir.TextLength

                TampilkanComboStatusMulai()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Status items are plain strings, so ToString gives the text directly. Choosing a start status
    ''' opens the end-status list.
    ''' </summary>
    Private Sub PilihStatusMulai()
        If cmbstatusmulai.SelectedIndex >= 0 Then
            txtStatusMulai.Text = cmbstatusmulai.SelectedItem.ToString()
            cmbstatusmulai.Visible = False

            txtStatusMulai.Focus()
            txtStatusMulai.SelectionStart = txtStatusMulai.TextLength

            TampilkanComboStatusAkhir()
        End If
    End Sub

    ''' <summary>
    ''' Last step of the chain: choosing the end status runs the report at once.
    ''' </summary>
    Private Sub PilihStatusAkhir()
        If cmbstatusakhir.SelectedIndex >= 0 Then
            txtStatusAkhir.Text = cmbstatusakhir.SelectedItem.ToString()
            cmbstatusakhir.Visible = False

            txtStatusAkhir.Focus()
            txtStatusAkhir.SelectionStart = txtStatusAkhir.TextLength

            TampilkanLaporan()
        End If
    End Sub

    ''' <summary>
    ''' Enter in a filter text box reopens its own list, so the user can redo one step of the chain.
    ''' </summary>
    Private Sub txtSubjekMulai_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSubjekMulai.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TampilkanComboSubjekMulai()
        End If
    End Sub

    Private Sub txtSubjekAkhir_KeyDown(sender As Object, e As KeyEventArgs) Handles Txtsubjekakhir.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TampilkanComboSubjekAkhir()
        End If
    End Sub

    Private Sub txtStatusMulai_KeyDown(sender As Object, e As KeyEventArgs) Handles txtStatusMulai.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TampilkanComboStatusMulai()
        End If
    End Sub

    Private Sub txtStatusAkhir_KeyDown(sender As Object, e As KeyEventArgs) Handles txtStatusAkhir.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TampilkanComboStatusAkhir()
        End If
    End Sub

    ''' <summary>
    ''' Builds the seven columns by hand with AutoGenerateColumns off, so the grid never takes the
    ''' query's own columns. The column Names are used as cell keys by TambahkanSubSaldo,
    ''' TambahkanTotalSaldo and the PDF export. The Excel export walks the columns by position 0 to
    ''' 6, so renaming or reordering columns here must be matched in those places.
    ''' </summary>
    Private Sub AturGrid()
        dgvLaporan.Columns.Clear()
        dgvLaporan.AutoGenerateColumns = False

        dgvLaporan.AllowUserToAddRows = False
        dgvLaporan.AllowUserToDeleteRows = False
        dgvLaporan.ReadOnly = True
        dgvLaporan.MultiSelect = False
        dgvLaporan.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvLaporan.RowHeadersVisible = False
        dgvLaporan.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        Dim colNomor As New DataGridViewTextBoxColumn
        colNomor.Name = "Nomor"
        colNomor.HeaderText = "Nomor"
        colNomor.Width = 60
        colNomor.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvLaporan.Columns.Add(colNomor)

        Dim colTanggal As New DataGridViewTextBoxColumn
        colTanggal.Name = "Tanggal"
        colTanggal.HeaderText = "Tanggal"
        colTanggal.Width = 100
        dgvLaporan.Columns.Add(colTanggal)

        Dim colSubjek As New DataGridViewTextBoxColumn
        colSubjek.Name = "Subjek"
        colSubjek.HeaderText = "Nama Subjek"
        colSubjek.Width = 180
        dgvLaporan.Columns.Add(colSubjek)

        Dim colStatus As New DataGridViewTextBoxColumn
        colStatus.Name = "Status"
        colStatus.HeaderText = "Status"
        colStatus.Width = 80
        colStatus.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvLaporan.Columns.Add(colStatus)

        Dim colJumlah As New DataGridViewTextBoxColumn
        colJumlah.Name = "Jumlah"
        colJumlah.HeaderText = "Jumlah"
        colJumlah.Width = 220
        colJumlah.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvLaporan.Columns.Add(colJumlah)

        Dim colKet As New DataGridViewTextBoxColumn
        colKet.Name = "Keterangan"
        colKet.HeaderText = "Keterangan"
        colKet.Width = 220
        dgvLaporan.Columns.Add(colKet)

        Dim colPenerima As New DataGridViewTextBoxColumn
        colPenerima.Name = "Penerima"
        colPenerima.HeaderText = "Penerima"
        colPenerima.Width = 150
        dgvLaporan.Columns.Add(colPenerima)
    End Sub

    ''' <summary>
    ''' Runs the report with whatever the filter boxes hold, without going through the lists.
    ''' </summary>
    Private Sub menuTampilkan_Click(sender As Object, e As EventArgs) Handles menuTampilkan.Click
        TampilkanLaporan()
    End Sub

    ''' <summary>
    ''' Validates the inputs, builds the SQL with only the filters that were filled in, loads the
    ''' result, filters it by date in code and redraws the grid. Each failed check shows a message,
    ''' moves focus to the offending box and returns, leaving the previous report in dtLaporan and
    ''' in the grid.
    ''' </summary>
    Private Sub TampilkanLaporan()
        Dim tanggalMulai As Date
        Dim tanggalAkhir As Date

        ' TryParseExact with InvariantCulture accepts only two-digit day and month, dashes and a
        ' four-digit year, so a single-digit day such as 5 instead of 05 is rejected.
        If Not Date.TryParseExact(txtTanggalMulai.Text.Trim(),
                                  "dd-MM-yyyy",
                                  CultureInfo.InvariantCulture,
                                  DateTimeStyles.None,
                                  tanggalMulai) Then

            MessageBox.Show("Tanggal mulai tidak valid." & ControlChars.NewLine &
                            "Gunakan format dd-MM-yyyy.",
                            "Tanggal",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            txtTanggalMulai.Focus()
            Return
        End If

        If Not Date.TryParseExact(txtTanggalAkhir.Text.Trim(),
                                  "dd-MM-yyyy",
                                  CultureInfo.InvariantCulture,
                                  DateTimeStyles.None,
                                  tanggalAkhir) Then

            MessageBox.Show("Tanggal akhir tidak valid." & ControlChars.NewLine &
                            "Gunakan format dd-MM-yyyy.",
                            "Tanggal",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            txtTanggalAkhir.Focus()
            Return
        End If

        ' Equal dates are allowed and give a one-day period.
        If tanggalAkhir.Date < tanggalMulai.Date Then
            MessageBox.Show("Tanggal akhir tidak boleh lebih kecil dari tanggal mulai.",
                            "Tanggal",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            txtTanggalAkhir.Focus()
            Return
        End If

        Dim subjekMulai As String = txtSubjekMulai.Text.Trim()
        Dim subjekAkhir As String = Txtsubjekakhir.Text.Trim()
        Dim statusMulai As String = txtStatusMulai.Text.Trim()
        Dim statusAkhir As String = txtStatusAkhir.Text.Trim()

        ' A blank box is accepted as no filter. Any other value must be Masuk or Keluar, in any
        ' letter case.
        If Not StatusValid(statusMulai) Then
            MessageBox.Show("Status hanya boleh Masuk atau Keluar.",
                            "Status",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            txtStatusMulai.Focus()
            Return
        End If

        If Not StatusValid(statusAkhir) Then
            MessageBox.Show("Status hanya boleh Masuk atau Keluar.",
                            "Status",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            txtStatusAkhir.Focus()
            Return
        End If

        Try
            Using conn As SQLiteConnection = GetConnection()
                conn.Open()

                ' WHERE 1=1 lets each optional condition below start with AND, whichever ones are
                ' added. The SQL has no date condition, because dates are checked after loading in
                ' FilterTanggal.
                Dim sql As String =
                    "SELECT id, fStatus, fKodesubjek, fNamasubjek, fjumlah, fTanggal, fJam, fKeterangan, fPenerima " &
                    "FROM TblTransaksi " &
                    "WHERE 1=1 "

                ' The subject range is an inclusive, case-insensitive text comparison on the full
                ' name. With start Alpha and end Gamma, Beta and Gamma are included but Gamma Two
                ' is not, because it sorts after Gamma.
                If subjekMulai <> "" Then
                    sql &= "AND fNamasubjek COLLATE NOCASE >= @subjekMulai "
                End If

                If subjekAkhir <> "" Then
                    sql &= "AND fNamasubjek COLLATE NOCASE <= @subjekAkhir "
                End If

                ' When both statuses are set and equal, the query filters on that one status. When
                ' both are set and differ, StatusValid has already limited them to Masuk and
                ' Keluar, so the range covers both and needs no parameter. When one side is blank,
                ' the other side alone is used.
                If statusMulai <> "" AndAlso statusAkhir <> "" Then
                    If statusMulai.Equals(statusAkhir, StringComparison.OrdinalIgnoreCase) Then
                        sql &= "AND fStatus = @status "
                    Else
                        sql &= "AND fStatus IN ('Masuk','Keluar') "
                    End If
                ElseIf statusMulai <> "" Then
                    sql &= "AND fStatus = @statusMulai "
                ElseIf statusAkhir <> "" Then
                    sql &= "AND fStatus = @statusAkhir "
                End If

                ' Rows of one subject must come out next to each other, because the grouping
                ' starts a new group whenever the name changes. NOCASE here matches the
                ' case-insensitive name comparison used there. The dd-MM-yyyy date is sorted as
                ' yyyyMMdd. id is the last tie-breaker, so rows with the same date and time keep a
                ' fixed order.
                sql &= "ORDER BY fNamasubjek COLLATE NOCASE ASC, substr(fTanggal,7,4) || substr(fTanggal,4,2) || substr(fTanggal,1,2) ASC, fJam ASC, id ASC"

                ' Parameters are added under exactly the same conditions as the SQL pieces above.
                ' A placeholder without a value, or a value without a placeholder, would break the
                ' query.
                Using cmd As New SQLiteCommand(sql, conn)
                    If subjekMulai <> "" Then
                        cmd.Parameters.AddWithValue("@subjekMulai", subjekMulai)
                    End If

                    If subjekAkhir <> "" Then
                        cmd.Parameters.AddWithValue("@subjekAkhir", subjekAkhir)
                    End If

                    If statusMulai <> "" AndAlso statusAkhir <> "" Then
                        If statusMulai.Equals(statusAkhir, StringComparison.OrdinalIgnoreCase) Then
                            cmd.Parameters.AddWithValue("@status", statusMulai)
                        End If
                    ElseIf statusMulai <> "" Then
                        cmd.Parameters.AddWithValue("@statusMulai", statusMulai)
                    ElseIf statusAkhir <> "" Then
                        cmd.Parameters.AddWithValue("@statusAkhir", statusAkhir)
                    End If

                    Using rd As SQLiteDataReader = cmd.ExecuteReader()
                        Dim dt As New DataTable
                        ' DataTable.Load reads all rows before the reader closes, so the table
                        ' stays usable after the connection is disposed.
                        dt.Load(rd)

                        ' dtLaporan is replaced only after a successful load. If the query throws,
                        ' it keeps the earlier rows.
                        dtLaporan = FilterTanggal(dt, tanggalMulai, tanggalAkhir)
                    End Using
                End Using
            End Using

            ' Runs after the Using block, so the connection is already closed while the grid is
            ' filled.
            BuatTampilanLaporan()

        Catch ex As Exception
            MessageBox.Show("Gagal menampilkan laporan." & ControlChars.NewLine & ex.Message,
                            "Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for blank so that an empty box means no status filter.
    ''' </summary>
    Private Function StatusValid(status As String) As Boolean
        If status = "" Then
            Return True
        ElseIf status.Equals("Masuk", StringComparison.OrdinalIgnoreCase) Then
            Return True
        ElseIf status.Equals("Keluar", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Copies into a new table with the same columns the rows whose fTanggal parses as dd-MM-yyyy
    ''' and falls between the two dates, both ends included. Rows with an unreadable or differently
    ''' formatted date are left out of the report. Rows are imported in their original order, so the
    ''' SQL sort survives.
    ''' </summary>
    Private Function FilterTanggal(sumber As DataTable,
                                   tanggalMulai As Date,
                                   tanggalAkhir As Date) As DataTable
        Dim hasil As DataTable = sumber.Clone()

        For Each row As DataRow In sumber.Rows
            Dim tanggalData As Date

            If Date.TryParseExact(row("fTanggal").ToString().Trim(),
                                  "dd-MM-yyyy",
                                  CultureInfo.InvariantCulture,
                                  DateTimeStyles.None,
                                  tanggalData) Then

                If tanggalData.Date >= tanggalMulai.Date AndAlso tanggalData.Date <= tanggalAkhir.Date Then
                    hasil.ImportRow(row)
                End If
            End If
        Next

        Return hasil
    End Function

    ''' <summary>
    ''' Rebuilds the grid from dtLaporan. Each transaction gets one row, numbered from 1 within its
    ''' subject; each subject ends with a bold Sub Saldo row; a TOTAL SALDO row closes the grid. A
    ''' new group starts whenever the name changes, ignoring case, so the rows must arrive sorted by
    ''' name. TotalSaldo is reset here, so it always matches the rows on screen.
    ''' </summary>
    Private Sub BuatTampilanLaporan()
        dgvLaporan.Rows.Clear()
        TotalSaldo = 0

        ' An empty result leaves the grid empty and TotalSaldo at 0, and the export and print
        ' menus then refuse to run.
        If dtLaporan.Rows.Count = 0 Then
            MessageBox.Show("Tidak ada transaksi pada periode dan filter yang dipilih.",
                            "Laporan",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return
        End If

        Dim subjekAktif As String = ""
        Dim nomor As Integer = 0
        Dim subSaldo As Decimal = 0

        For Each row As DataRow In dtLaporan.Rows
            Dim namaSubjek As String = If(row("fNamasubjek") Is DBNull.Value, "", row("fNamasubjek").ToString())

            ' The first differing name closes the previous group, if there is one, before the
            ' counters restart. For names Alpha, Alpha, Beta the numbers run 1, 2, 1, with one Sub
            ' Saldo row after the second Alpha row.
            If Not namaSubjek.Equals(subjekAktif, StringComparison.OrdinalIgnoreCase) Then
                If subjekAktif <> "" Then
                    TambahkanSubSaldo(subSaldo)
                End If

                subjekAktif = namaSubjek
                nomor = 1
                subSaldo = 0
            Else
                nomor += 1
            End If

            ' A status other than Masuk or Keluar is shown as stored. Its amount is listed but
            ' added to neither total.
            Dim status As String = StatusDariNilai(row("fStatus").ToString())
            Dim nilaiJumlah As Decimal = Me.NilaiJumlah(row("fjumlah"))

            ' Example: Masuk 150000 then Keluar 40000 for one subject gives a sub saldo of 110000,
            ' shown as 110.000.
            If status = "Masuk" Then
                subSaldo += nilaiJumlah
                TotalSaldo += nilaiJumlah
            ElseIf status = "Keluar" Then
                subSaldo -= nilaiJumlah
                TotalSaldo -= nilaiJumlah
            End If

            ' Values are passed in column order, so this list must follow the columns built in
            ' AturGrid.
            dgvLaporan.Rows.Add(
                nomor,
                row("fTanggal").ToString(),
                namaSubjek,
                status,
                FormatJumlah(nilaiJumlah),
                row("fKeterangan").ToString(),
                row("fPenerima").ToString()
            )
        Next

        ' Closes the last group, which the loop itself never closes.
        If subjekAktif <> "" Then
            TambahkanSubSaldo(subSaldo)
        End If

        TambahkanTotalSaldo()
    End Sub

    ''' <summary>
    ''' Adds an empty row and fills it by column name; only Jumlah carries text. The Sub Saldo
    ''' prefix is what the Excel and PDF exports look for to make a row bold, so the label and those
    ''' checks must change together.
    ''' </summary>
    Private Sub TambahkanSubSaldo(saldo As Decimal)
        Dim i As Integer = dgvLaporan.Rows.Add()
        Dim r As DataGridViewRow = dgvLaporan.Rows(i)

        r.Cells("Nomor").Value = ""
        r.Cells("Tanggal").Value = ""
        r.Cells("Subjek").Value = ""
        r.Cells("Status").Value = ""
        r.Cells("Jumlah").Value = "Sub Saldo : " & FormatJumlah(saldo)
        r.Cells("Keterangan").Value = ""
        r.Cells("Penerima").Value = ""

        r.DefaultCellStyle.Font = New System.Drawing.Font(dgvLaporan.Font, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Uses the TotalSaldo built by the loop in BuatTampilanLaporan, so it must run after every row
    ''' has been processed. Its TOTAL SALDO prefix is also matched by the exports.
    ''' </summary>
    Private Sub TambahkanTotalSaldo()
        Dim i As Integer = dgvLaporan.Rows.Add()
        Dim r As DataGridViewRow = dgvLaporan.Rows(i)

        r.Cells("Nomor").Value = ""
        r.Cells("Tanggal").Value = ""
        r.Cells("Subjek").Value = ""
        r.Cells("Status").Value = ""
        r.Cells("Jumlah").Value = "TOTAL SALDO : " & FormatJumlah(TotalSaldo)
        r.Cells("Keterangan").Value = ""
        r.Cells("Penerima").Value = ""

        r.DefaultCellStyle.Font = New System.Drawing.Font(dgvLaporan.Font, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Trims the value and maps either known status, in any letter case, to its canonical spelling,
    ''' so later checks with = work. Anything else comes back trimmed but otherwise unchanged.
    ''' Example: " keluar " becomes "Keluar".
    ''' </summary>
    Private Function StatusDariNilai(nilai As String) As String
        Dim status As String = nilai.Trim()

        If status.Equals("Masuk", StringComparison.OrdinalIgnoreCase) Then
            Return "Masuk"
        ElseIf status.Equals("Keluar", StringComparison.OrdinalIgnoreCase) Then
            Return "Keluar"
        End If

        Return status
    End Function

    ''' <summary>
    ''' Reads an amount from a cell that may hold a number or text. The value is turned into text
    ''' with InvariantCulture and parsed back with NumberStyles.Any, so 150000.5 stored as a real
    ''' gives 150000.5. Nothing, NULL and non-numeric values count as 0 instead of stopping the
    ''' report.
    ''' </summary>
    Private Function NilaiJumlah(nilai As Object) As Decimal
        If nilai Is Nothing OrElse nilai Is DBNull.Value Then Return 0

        Dim result As Decimal

        If Decimal.TryParse(Convert.ToString(nilai, CultureInfo.InvariantCulture),
                            NumberStyles.Any,
                            CultureInfo.InvariantCulture,
                            result) Then
            Return result
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Drops the fraction without rounding and groups thousands with the Indonesian separator, a
    ''' dot: 1250.9 gives 1.250 and -1250.9 gives -1.250. Only the displayed text is cut; the sums
    ''' keep the fractions.
    ''' </summary>
    Private Function FormatJumlah(nilai As Decimal) As String
        Return Decimal.Truncate(nilai).ToString("#,##0", CultureInfo.GetCultureInfo("id-ID"))
    End Function

    ''' <summary>
    ''' Exports what the grid shows, subtotal and total rows included, to a time-stamped .xlsx file
    ''' on the desktop. dtLaporan is used only to check that a report exists.
    ''' </summary>
    Private Sub menuConvertExcel_Click(sender As Object, e As EventArgs) Handles menuConvertExcel.Click
        If dtLaporan.Rows.Count = 0 Then
            MessageBox.Show("Belum ada laporan yang ditampilkan.",
                            "Excel",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return
        End If

        Try
            Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            ' The name holds the time to the second, so exports made in different seconds get
            ' different file names.
            Dim namaFile As String = "Laporan_Transaksi_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".xlsx"
            Dim pathFile As String = Path.Combine(folder, namaFile)

            Using wb As New XLWorkbook()
                Dim ws As IXLWorksheet = wb.Worksheets.Add("Laporan Transaksi")

                ' Rows 1 to 4 hold the title and the filters as typed. Row 5 stays empty, and the
                ' table header goes on row 6.
                ws.Cell(1, 1).Value = "LAPORAN TRANSAKSI"
                ws.Range(1, 1, 1, 7).Merge()
                ws.Cell(1, 1).Style.Font.Bold = True
                ws.Cell(1, 1).Style.Font.FontSize = 16
                ws.Cell(1, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

                ws.Cell(2, 1).Value = "Periode"
                ws.Cell(2, 2).Value = txtTanggalMulai.Text & " s/d " & txtTanggalAkhir.Text

                ws.Cell(3, 1).Value = "Subjek"
                ws.Cell(3, 2).Value = txtSubjekMulai.Text & " s/d " & Txtsubjekakhir.Text

                ws.Cell(4, 1).Value = "Status"
                ws.Cell(4, 2).Value = txtStatusMulai.Text & " s/d " & txtStatusAkhir.Text

                Dim rowIndex As Integer = 6

                ws.Cell(rowIndex, 1).Value = "Nomor"
                ws.Cell(rowIndex, 2).Value = "Tanggal"
                ws.Cell(rowIndex, 3).Value = "Nama Subjek"
                ws.Cell(rowIndex, 4).Value = "Status"
                ws.Cell(rowIndex, 5).Value = "Jumlah"
                ws.Cell(rowIndex, 6).Value = "Keterangan"
                ws.Cell(rowIndex, 7).Value = "Penerima"

                ws.Range(rowIndex, 1, rowIndex, 7).Style.Font.Bold = True

                rowIndex += 1

                ' Cells are read by position 0 to 6, in the order set by AturGrid. Every value is
                ' written as text, so amounts keep the 1.250 form instead of becoming numbers.
                For Each row As DataGridViewRow In dgvLaporan.Rows
                    If row.IsNewRow Then Continue For

                    For col As Integer = 0 To 6
                        ws.Cell(rowIndex, col + 1).Value =
                            Convert.ToString(row.Cells(col).Value)
                    Next

                    Dim namaJumlah As String = Convert.ToString(row.Cells("Jumlah").Value)

                    ' Bold is decided by the text prefix that TambahkanSubSaldo and
                    ' TambahkanTotalSaldo write, not by the grid row's font.
                    If namaJumlah.StartsWith("Sub Saldo") OrElse namaJumlah.StartsWith("TOTAL SALDO") Then
                        ws.Range(rowIndex, 1, rowIndex, 7).Style.Font.Bold = True
                    End If

                    rowIndex += 1
                Next

                ' Auto-fits all columns first, then the fixed widths for the two long text columns
                ' replace the fitted ones.
                ws.Columns().AdjustToContents()
                ws.Column(6).Width = 35
                ws.Column(7).Width = 25

                ' Keeps rows 1 to 6, from the title through the table header, in view while
                ' scrolling.
                ws.SheetView.FreezeRows(6)

                ws.PageSetup.PageOrientation = XLPageOrientation.Landscape
                ws.PageSetup.PaperSize = XLPaperSize.A4Paper

                wb.SaveAs(pathFile)
            End Using

            MessageBox.Show("Laporan berhasil dikonversi ke Excel." & ControlChars.NewLine & ControlChars.NewLine & pathFile,
                            "Excel",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Gagal membuat file Excel." & ControlChars.NewLine & ex.Message,
                            "Excel",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid to a landscape A4 PDF on the desktop as a seven-column table, followed by a
    ''' separate Total Saldo line.
    ''' </summary>
    Private Sub menuConvertPDF_Click(sender As Object, e As EventArgs) Handles menuConvertPDF.Click
        If dtLaporan.Rows.Count = 0 Then
            MessageBox.Show("Belum ada laporan yang ditampilkan.",
                            "PDF",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return
        End If

        Try
            Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Dim namaFile As String = "Laporan_Transaksi_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".pdf"
            Dim pathFile As String = Path.Combine(folder, namaFile)

            ' Rotating A4 gives a landscape page. The four numbers are the margins in points.
            Dim doc As New Document(PageSize.A4.Rotate(), 20, 20, 20, 20)

            Using fs As New FileStream(pathFile, FileMode.Create, FileAccess.Write)
                ' GetInstance binds the document to the file stream. doc.Close below writes out
                ' the content and has to run before the Using disposes the stream.
                PdfWriter.GetInstance(doc, fs)
                doc.Open()

                Dim fontJudul As New iTextSharp.text.Font(FontFactory.GetFont("Helvetica", 16, iTextSharp.text.Font.BOLD))
                Dim fontNormal As New iTextSharp.text.Font(FontFactory.GetFont("Helvetica", 9, iTextSharp.text.Font.NORMAL))
                Dim fontBold As New iTextSharp.text.Font(FontFactory.GetFont("Helvetica", 9, iTextSharp.text.Font.BOLD))

                Dim judul As New Paragraph("LAPORAN TRANSAKSI", fontJudul)
                judul.Alignment = Element.ALIGN_CENTER
                doc.Add(judul)

                doc.Add(New Paragraph("Periode : " & txtTanggalMulai.Text & " s/d " & txtTanggalAkhir.Text, fontNormal))

                ' The subject and status lines are written only when at least one side of that
                ' range has text. The period line is always written.
                If txtSubjekMulai.Text.Trim() <> "" OrElse Txtsubjekakhir.Text.Trim() <> "" Then
                    doc.Add(New Paragraph("Subjek : " & txtSubjekMulai.Text & " s/d " & Txtsubjekakhir.Text, fontNormal))
                End If

                If txtStatusMulai.Text.Trim() <> "" OrElse txtStatusAkhir.Text.Trim() <> "" Then
                    doc.Add(New Paragraph("Status : " & txtStatusMulai.Text & " s/d " & txtStatusAkhir.Text, fontNormal))
                End If

                doc.Add(New Paragraph(" ", fontNormal))

                Dim tblLaporan As New PdfPTable(7)
                tblLaporan.WidthPercentage = 100
                ' Relative widths that add up to 100, so each one is a percentage of the table
                ' width.
                tblLaporan.SetWidths(New Single() {7.0F, 11.0F, 20.0F, 10.0F, 14.0F, 23.0F, 15.0F})

                TambahkanHeaderPDF(tblLaporan, "Nomor", fontBold)
                TambahkanHeaderPDF(tblLaporan, "Tanggal", fontBold)
                TambahkanHeaderPDF(tblLaporan, "Nama Subjek", fontBold)
                TambahkanHeaderPDF(tblLaporan, "Status", fontBold)
                TambahkanHeaderPDF(tblLaporan, "Jumlah", fontBold)
                TambahkanHeaderPDF(tblLaporan, "Keterangan", fontBold)
                TambahkanHeaderPDF(tblLaporan, "Penerima", fontBold)

                ' Cells are read by column name from the grid, so the PDF matches the screen,
                ' subtotal rows included.
                For Each row As DataGridViewRow In dgvLaporan.Rows
                    If row.IsNewRow Then Continue For

                    Dim nomor As String = Convert.ToString(row.Cells("Nomor").Value)
                    Dim tanggal As String = Convert.ToString(row.Cells("Tanggal").Value)
                    Dim subjek As String = Convert.ToString(row.Cells("Subjek").Value)
                    Dim status As String = Convert.ToString(row.Cells("Status").Value)
                    Dim jumlah As String = Convert.ToString(row.Cells("Jumlah").Value)
                    Dim ketPDF As String = Convert.ToString(row.Cells("Keterangan").Value)
                    Dim penerima As String = Convert.ToString(row.Cells("Penerima").Value)

                    Dim fontCell As iTextSharp.text.Font

                    If jumlah.StartsWith("Sub Saldo") OrElse jumlah.StartsWith("TOTAL SALDO") Then
                        fontCell = fontBold
                    Else
                        fontCell = fontNormal
                    End If

                    TambahkanCellPDF(tblLaporan, nomor, fontCell)
                    TambahkanCellPDF(tblLaporan, tanggal, fontCell)
                    TambahkanCellPDF(tblLaporan, subjek, fontCell)
                    TambahkanCellPDF(tblLaporan, status, fontCell)
                    TambahkanCellPDF(tblLaporan, jumlah, fontCell)
                    TambahkanCellPDF(tblLaporan, ketPDF, fontCell)
                    TambahkanCellPDF(tblLaporan, penerima, fontCell)
                Next

                doc.Add(tblLaporan)
                doc.Add(New Paragraph(" ", fontNormal))
                ' Repeats the total below the table, using the TotalSaldo set by the last
                ' BuatTampilanLaporan.
                doc.Add(New Paragraph("Total Saldo : " & FormatJumlah(TotalSaldo), fontBold))

                doc.Close()
            End Using

            MessageBox.Show("Laporan berhasil dikonversi ke PDF." & ControlChars.NewLine & ControlChars.NewLine & pathFile,
                            "PDF",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Gagal membuat file PDF." & ControlChars.NewLine & ex.Message,
                            "PDF",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Header cells are centred and get a little more padding than body cells.
    ''' </summary>
    Private Sub TambahkanHeaderPDF(table As PdfPTable, teks As String, font As iTextSharp.text.Font)
        Dim cell As New PdfPCell(New Phrase(teks, font))
        cell.HorizontalAlignment = Element.ALIGN_CENTER
        cell.VerticalAlignment = Element.ALIGN_MIDDLE
        cell.Padding = 5
        table.AddCell(cell)
    End Sub

    ''' <summary>
    ''' Body cells keep the default left alignment, so amounts are left-aligned here, unlike in the
    ''' grid.
    ''' </summary>
    Private Sub TambahkanCellPDF(table As PdfPTable, teks As String, font As iTextSharp.text.Font)
        Dim cell As New PdfPCell(New Phrase(teks, font))
        cell.VerticalAlignment = Element.ALIGN_MIDDLE
        cell.Padding = 4
        table.AddCell(cell)
    End Sub

    ''' <summary>
    ''' Sets up a landscape Folio page and opens the preview; the drawing itself happens in the
    ''' PrintPage handler.
    ''' </summary>
    Private Sub menuCetak_Click(sender As Object, e As EventArgs) Handles menuCetak.Click
        If dtLaporan.Rows.Count = 0 Then
            MessageBox.Show("Belum ada laporan yang ditampilkan.",
                            "Cetak",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return
        End If

        Try
            ' A fresh PrinterSettings selects the system default printer each time. It is set
            ' first, because setting it replaces the default page settings with the printer's.
            PrintDocumentLaporan.PrinterSettings = New PrinterSettings()

            ' PaperSize dimensions are in hundredths of an inch, so 850 by 1300 is 8.5 by 13
            ' inches. Landscape makes the page 1300 wide, and the 40 margins on each side leave
            ' 1220 for the table.
            PrintDocumentLaporan.DefaultPageSettings.PaperSize =
                New PaperSize("Folio", 850, 1300)

            PrintDocumentLaporan.DefaultPageSettings.Landscape = True
            PrintDocumentLaporan.DefaultPageSettings.Margins =
                New Margins(40, 40, 40, 40)

            PrintPreviewLaporan.Document = PrintDocumentLaporan
            PrintPreviewLaporan.WindowState = FormWindowState.Maximized
            ' ShowDialog runs the document once to draw the preview, and printing from the preview
            ' runs it again, which is why BeginPrint resets the state.
            PrintPreviewLaporan.ShowDialog()

        Catch ex As Exception
            MessageBox.Show("Gagal membuka cetak." & ControlChars.NewLine & ex.Message,
                            "Cetak",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fires at the start of every run, preview or real print, so each run starts from the first
    ''' row with rows built from the current dtLaporan. Without the reset, a second run would begin
    ''' past the end of the list and print only the headers.
    ''' </summary>
    Private Sub PrintDocumentLaporan_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        PrintRowIndex = 0
        PrintRows.Clear()
        BangunDataCetak()
    End Sub

    ''' <summary>
    ''' Repeats the grouping of BuatTampilanLaporan to produce text rows for printing: numbered rows
    ''' per subject, a bold Sub Saldo after each subject and a bold TOTAL SALDO last. It recomputes
    ''' the sub saldos but takes the grand total from TotalSaldo, so both methods must keep the same
    ''' rules for the printout to match the grid.
    ''' </summary>
    Private Sub BangunDataCetak()
        PrintRows.Clear()

        If dtLaporan Is Nothing OrElse dtLaporan.Rows.Count = 0 Then
            Return
        End If

        Dim subjekAktif As String = ""
        Dim nomor As Integer = 0
        Dim subSaldo As Decimal = 0

        For i As Integer = 0 To dtLaporan.Rows.Count - 1
            Dim row As DataRow = dtLaporan.Rows(i)

            Dim namaSubjek As String = If(row("fNamasubjek") Is DBNull.Value, "", row("fNamasubjek").ToString())

            If Not namaSubjek.Equals(subjekAktif, StringComparison.OrdinalIgnoreCase) Then
                If subjekAktif <> "" Then
                    PrintRows.Add(New PrintItem("", "", "", "", "Sub Saldo : " & FormatJumlah(subSaldo), "", "", True))
                End If

                subjekAktif = namaSubjek
                nomor = 1
                subSaldo = 0
            Else
                nomor += 1
            End If

            Dim status As String = StatusDariNilai(row("fStatus").ToString())
            Dim nilaiJumlah As Decimal = Me.NilaiJumlah(row("fjumlah"))

            If status = "Masuk" Then
                subSaldo += nilaiJumlah
            ElseIf status = "Keluar" Then
                subSaldo -= nilaiJumlah
            End If

            PrintRows.Add(New PrintItem(nomor.ToString(),
                                        row("fTanggal").ToString(),
                                        namaSubjek,
                                        status,
                                        FormatJumlah(nilaiJumlah),
                                        row("fKeterangan").ToString(),
                                        row("fPenerima").ToString(),
                                        False))
        Next

        If subjekAktif <> "" Then
            PrintRows.Add(New PrintItem("", "", "", "", "Sub Saldo : " & FormatJumlah(subSaldo), "", "", True))
        End If

        PrintRows.Add(New PrintItem("", "", "", "", "TOTAL SALDO : " & FormatJumlah(TotalSaldo), "", "", True))
    End Sub

    ''' <summary>
    ''' Draws one page: the title and filter lines, the table header, then as many rows as fit,
    ''' starting at PrintRowIndex. The title and header are redrawn on every page. When the next row
    ''' would cross the bottom margin, it sets HasMorePages and returns, and the framework calls it
    ''' again for the next page.
    ''' </summary>
    Private Sub PrintDocumentLaporan_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics

        ' The Finally block disposes these fonts, including on the early return for a new page.
        Dim fontJudul As New System.Drawing.Font("Arial", 14, FontStyle.Bold)
        Dim fontNormal As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim fontBold As New System.Drawing.Font("Arial", 8, FontStyle.Bold)

        Try
            Dim marginKiri As Single = e.MarginBounds.Left
            Dim marginAtas As Single = e.MarginBounds.Top
            Dim y As Single = marginAtas
            Dim x As Single = marginKiri

            g.DrawString("LAPORAN TRANSAKSI", fontJudul, Brushes.Black, x, y)
            ' The steps are fixed, in hundredths of an inch: 30 after the title, 20 after the
            ' period, 18 after each optional filter line and 10 before the table.
            y += 30

            g.DrawString("Periode : " & txtTanggalMulai.Text & " s/d " & txtTanggalAkhir.Text,
                         fontNormal,
                         Brushes.Black,
                         x,
                         y)
            y += 20

            If txtSubjekMulai.Text.Trim() <> "" OrElse Txtsubjekakhir.Text.Trim() <> "" Then
                g.DrawString("Subjek : " & txtSubjekMulai.Text & " s/d " & Txtsubjekakhir.Text,
                             fontNormal,
                             Brushes.Black,
                             x,
                             y)
                y += 18
            End If

            If txtStatusMulai.Text.Trim() <> "" OrElse txtStatusAkhir.Text.Trim() <> "" Then
                g.DrawString("Status : " & txtStatusMulai.Text & " s/d " & txtStatusAkhir.Text,
                             fontNormal,
                             Brushes.Black,
                             x,
                             y)
                y += 18
            End If

            y += 10

            ' Column widths are shares of the printable width that add up to 1. With the 1220
            ' width set up in menuCetak, Nomor gets 73.2 and Keterangan 268.4.
            Dim lebarTabel As Single = e.MarginBounds.Width

            Dim wNomor As Single = lebarTabel * 0.06F
            Dim wTanggal As Single = lebarTabel * 0.11F
            Dim wSubjek As Single = lebarTabel * 0.18F
            Dim wStatus As Single = lebarTabel * 0.1F
            Dim wJumlah As Single = lebarTabel * 0.13F
            Dim wKet As Single = lebarTabel * 0.22F
            Dim wPenerima As Single = lebarTabel * 0.2F
            Dim tinggiHeader As Single = 25

            Dim xCurrent As Single = x

            CetakCellHeader(g, "Nomor", xCurrent, y, wNomor, tinggiHeader)
            xCurrent += wNomor

            CetakCellHeader(g, "Tanggal", xCurrent, y, wTanggal, tinggiHeader)
            xCurrent += wTanggal

            CetakCellHeader(g, "Nama Subjek", xCurrent, y, wSubjek, tinggiHeader)
            xCurrent += wSubjek

            CetakCellHeader(g, "Status", xCurrent, y, wStatus, tinggiHeader)
            xCurrent += wStatus

            CetakCellHeader(g, "Jumlah", xCurrent, y, wJumlah, tinggiHeader)
            xCurrent += wJumlah

            CetakCellHeader(g, "Keterangan", xCurrent, y, wKet, tinggiHeader)
            xCurrent += wKet

            CetakCellHeader(g, "Penerima", xCurrent, y, wPenerima, tinggiHeader)

            y += tinggiHeader

            While PrintRowIndex < PrintRows.Count
                Dim item As PrintItem = PrintRows(PrintRowIndex)

                ' Rows have a fixed height and CetakCell never wraps text, so a row takes 24
                ' units, or 25 for a bold summary row.
                Dim tinggiRow As Single = 24

                If item.IsBold Then
                    tinggiRow = 25
                End If

                ' The check runs before drawing, so a row is never split. PrintRowIndex stays on
                ' that row, and it opens the next page.
                If y + tinggiRow > e.MarginBounds.Bottom Then
                    e.HasMorePages = True
                    Return
                End If

                Dim fontBaris As System.Drawing.Font

                If item.IsBold Then
                    fontBaris = fontBold
                Else
                    fontBaris = fontNormal
                End If

                xCurrent = x

                CetakCell(g, item.Nomor, xCurrent, y, wNomor, tinggiRow, fontBaris)
                xCurrent += wNomor

                CetakCell(g, item.Tanggal, xCurrent, y, wTanggal, tinggiRow, fontBaris)
                xCurrent += wTanggal

                CetakCell(g, item.Subjek, xCurrent, y, wSubjek, tinggiRow, fontBaris)
                xCurrent += wSubjek

                CetakCell(g, item.Status, xCurrent, y, wStatus, tinggiRow, fontBaris)
                xCurrent += wStatus

                CetakCell(g, item.Jumlah, xCurrent, y, wJumlah, tinggiRow, fontBaris)
                xCurrent += wJumlah

                CetakCell(g, item.Keterangan, xCurrent, y, wKet, tinggiRow, fontBaris)
                xCurrent += wKet

                CetakCell(g, item.Penerima, xCurrent, y, wPenerima, tinggiRow, fontBaris)

                y += tinggiRow
                ' Advances only after the row is drawn, so the index always points at the first
                ' row not yet printed.
                PrintRowIndex += 1
            End While

            ' Every row is done, so the run ends on this page.
            e.HasMorePages = False

        Finally
            fontJudul.Dispose()
            fontNormal.Dispose()
            fontBold.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Draws a bordered header cell with the text centred and inset 2 units inside the border. It
    ''' creates its own bold font on each call and disposes it.
    ''' </summary>
    Private Sub CetakCellHeader(g As Graphics, teks As String, x As Single, y As Single, w As Single, h As Single)
        g.DrawRectangle(Pens.Black, x, y, w, h)

        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            Using fontHeader As New System.Drawing.Font("Arial", 8, FontStyle.Bold)
                g.DrawString(teks,
                             fontHeader,
                             Brushes.Black,
                             New RectangleF(x + 2, y + 2, w - 4, h - 4),
                             sf)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Draws a bordered body cell with the text left-aligned, centred vertically and inset 3 units
    ''' at the sides. NoWrap with EllipsisCharacter cuts long text with an ellipsis instead of
    ''' growing the row, which keeps row heights fixed for the paging check.
    ''' </summary>
    Private Sub CetakCell(g As Graphics,
                          teks As String,
                          x As Single,
                          y As Single,
                          w As Single,
                          h As Single,
                          fontSel As System.Drawing.Font)

        g.DrawRectangle(Pens.Black, x, y, w, h)

        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap

            g.DrawString(teks,
                         fontSel,
                         Brushes.Black,
                         New RectangleF(x + 3, y + 2, w - 6, h - 4),
                         sf)
        End Using
    End Sub

    ''' <summary>
    ''' Entry in the subject lists. ToString returns Nama, which is both the text the ComboBox shows
    ''' and the text the Pilih steps copy into the boxes. Kode is set but not read anywhere in this
    ''' form.
    ''' </summary>
    Private Class SubjekItem
        Public Property Kode As String
        Public Property Nama As String

        Public Sub New(kode As String, nama As String)
            Me.Kode = kode
            Me.Nama = nama
        End Sub

        Public Overrides Function ToString() As String
            Return Nama
        End Function
    End Class

    ''' <summary>
    ''' One printed line, already formatted as text. IsBold marks the Sub Saldo and TOTAL SALDO
    ''' lines, which are drawn bold and slightly taller.
    ''' </summary>
    Private Class PrintItem
        Public Property Nomor As String
        Public Property Tanggal As String
        Public Property Subjek As String
        Public Property Status As String
        Public Property Jumlah As String
        Public Property Keterangan As String
        Public Property Penerima As String
        Public Property IsBold As Boolean

        Public Sub New(nomor As String,
                       tanggal As String,
                       subjek As String,
                       status As String,
                       jumlah As String,
                       keterangan As String,
                       penerima As String,
                       isBold As Boolean)

            Me.Nomor = nomor
            Me.Tanggal = tanggal
            Me.Subjek = subjek
            Me.Status = status
            Me.Jumlah = jumlah
            Me.Keterangan = keterangan
            Me.Penerima = penerima
            Me.IsBold = isBold
        End Sub
    End Class

    ''' <summary>
    ''' Enter in a date box jumps to the subject-start list, so a changed date takes effect when the
    ''' chain ends or Tampilkan is clicked.
    ''' </summary>
    Private Sub txtTanggalMulai_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanggalMulai.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Cmbsubjekmulai.Visible = True
            Me.Cmbsubjekmulai.Enabled = True
            Me.Cmbsubjekmulai.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour for the end date, which also leads into the subject-start list.
    ''' </summary>
    Private Sub txtTanggalakhir_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanggalAkhir.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Cmbsubjekmulai.Visible = True
            Me.Cmbsubjekmulai.Enabled = True
            Me.Cmbsubjekmulai.Focus()
        End If
    End Sub

End Class
