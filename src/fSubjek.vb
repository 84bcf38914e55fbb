' Keeps code-and-name records of TblSubjek in a local SQLite file next to the executable, all from
' one form. LoadData reads every row newest-first into DaftarSubjek, and PosisiSekarang indexes
' into that list for display and navigation. Each insert, update or delete writes to the database,
' reloads the list and then picks the position again. ModeSekarang records whether the form is in
' input, edit, search or delete-confirm state; entering a state disables the menu items, and
' SetNormalMode or TutupPencarian turns them back on. A successful search replaces the list with
' the filtered rows until LoadData runs again.
Imports System.IO
Imports System.Data.SQLite

Public Class fSubjek

    ''' <summary>
    ''' DbFile is used only for the existence check and its warning in LoadData, while
    ''' ConnectionString opens every connection; both name the same file.
    ''' </summary>
    Private ReadOnly DbFile As String = Path.Combine(Application.StartupPath, "dbadministrasi.sqlite")
    Private ReadOnly ConnectionString As String = "Data Source=" & Path.Combine(Application.StartupPath, "dbadministrasi.sqlite") & ";Version=3;"

    ''' <summary>
    ''' The current mode decides what Enter in the name field, Simpan, Tidak and Escape do; for
    ''' example, btnSimpan_Click dispatches to insert or update by comparing it with InputBaru and
    ''' EditData.
    ''' </summary>
    Private Enum ModeForm
        Normal = 0
        InputBaru = 1
        EditData = 2
        CariData = 3
        KonfirmasiHapus = 4
    End Enum

    ''' <summary>
    ''' RowId is SQLite's implicit rowid, and update and delete are keyed on it rather than on the
    ''' code.
    ''' </summary>
    Private Class SubjekRecord
        Public RowId As Long
        Public Kode As String
        Public Nama As String
    End Class

    ''' <summary>
    ''' Index 0 is the newest row because both loading and searching order by rowid descending;
    ''' PosisiSekarang is -1 when no record is shown, otherwise an index into this list.
    ''' </summary>
    Private DaftarSubjek As New List(Of SubjekRecord)
    Private PosisiSekarang As Integer = -1
    Private ModeSekarang As ModeForm = ModeForm.Normal

    Private Sub fSubjek_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' KeyPreview lets fSubjek_KeyDown see Escape while one of the text boxes has focus, which
        ' the cancel handling relies on.
        Me.KeyPreview = True

        ' The form starts in the read-only browse state, the same state SetNormalMode restores
        ' later.
        txtfKodesubjek.Enabled = False
        txtfNamaSubjek.Enabled = False
        btnSimpan.Visible = False
        btnTidak.Visible = False
        btnHapus.Visible = False
        btnBatal.Visible = False
        pnlCari.Visible = False

        LoadData()
    End Sub

    Private Sub LoadData()
        ' Clearing first means neither the missing-file path nor a failed query leaves rows from
        ' an earlier load in the list.
        DaftarSubjek.Clear()

        If Not IO.File.Exists(DbFile) Then
            MessageBox.Show("Database tidak ditemukan:" & Environment.NewLine & DbFile,
                            "Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PosisiSekarang = -1
            ClearText()
            UpdateNavigation()
            Exit Sub
        End If

        Try
            Using conn As New SQLiteConnection(ConnectionString)
                conn.Open()
                ' Descending order puts the newest row first; for example rowids 3, 5 and 7 load
                ' as 7, 5, 3, so position 0 shows rowid 7.
                Dim sql As String = "SELECT rowid, fKodeSubjek, fNamaSubjek FROM TblSubjek ORDER BY rowid DESC"
                Using cmd As New SQLiteCommand(sql, conn)
                    Using dr As SQLiteDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            Dim rec As New SubjekRecord()
                            rec.RowId = Convert.ToInt64(dr("rowid"))
                            ' NULL columns become empty strings, so the text boxes and the delete
                            ' confirmation text never receive DBNull.
                            rec.Kode = If(IsDBNull(dr("fKodeSubjek")), "", Convert.ToString(dr("fKodeSubjek")))
                            rec.Nama = If(IsDBNull(dr("fNamaSubjek")), "", Convert.ToString(dr("fNamaSubjek")))
                            DaftarSubjek.Add(rec)
                        End While
                    End Using
                End Using
            End Using
            ' Default tampilkan record pertama (terakhir diinput)
            If DaftarSubjek.Count > 0 Then
                PosisiSekarang = 0
                TampilkanRecord()
            Else
                PosisiSekarang = -1
                ClearText()
            End If

            UpdateNavigation()

        Catch ex As Exception
            MessageBox.Show("Gagal membaca data TblSubjek." & Environment.NewLine & Environment.NewLine & ex.Message,
                            "Kesalahan", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub TampilkanRecord()
        ' The guard covers -1 for an empty list and any position left past the end after the list
        ' shrinks.
        If PosisiSekarang < 0 OrElse PosisiSekarang >= DaftarSubjek.Count Then
            ClearText()
            Exit Sub
        End If

        Dim rec As SubjekRecord = DaftarSubjek(PosisiSekarang)
        txtfKodesubjek.Text = rec.Kode
        txtfNamaSubjek.Text = rec.Nama

        ' Displaying always re-locks the fields, so calling this to cancel an edit also throws
        ' away typed changes by overwriting them with the stored values.
        txtfKodesubjek.Enabled = False
        txtfNamaSubjek.Enabled = False

        UpdateNavigation()
    End Sub

    Private Sub ClearText()
        txtfKodesubjek.Clear()
        txtfNamaSubjek.Clear()
    End Sub

    Private Sub UpdateNavigation()
        If DaftarSubjek.Count = 0 Then
            mnuSebelumnya.Enabled = False
            mnuBerikutnya.Enabled = False
            Exit Sub
        End If

        ' Sebelumnya moves to a higher index, which is an older row since the newest is at 0; with
        ' 3 rows at position 0, Sebelumnya is enabled (0 < 2) and Berikutnya is disabled, and at
        ' position 2 it is the reverse.
        mnuSebelumnya.Enabled = (PosisiSekarang < DaftarSubjek.Count - 1)
        mnuBerikutnya.Enabled = (PosisiSekarang > 0)
    End Sub

    Private Sub SetNormalMode()
        ModeSekarang = ModeForm.Normal
        txtfKodesubjek.Enabled = False
        txtfNamaSubjek.Enabled = False
        btnSimpan.Visible = False
        btnTidak.Visible = False
        btnHapus.Visible = False
        btnBatal.Visible = False
        pnlCari.Visible = False

        ' All menus are enabled unconditionally and UpdateNavigation below then narrows the two
        ' navigation items; swapping the order would leave both navigation items on at either end
        ' of the list.
        mnuInput.Enabled = True
        mnuEdit.Enabled = True
        mnuCari.Enabled = True
        mnuSebelumnya.Enabled = True
        mnuBerikutnya.Enabled = True
        mnuHapus.Enabled = True

        UpdateNavigation()
    End Sub


#Region " --- Input & Edit Data --- "

    Private Sub mnuInput_Click(sender As Object, e As EventArgs) Handles mnuInput.Click
        ' Simpan and Tidak stay hidden until Enter is pressed in the name field
        ' (TampilkanTombolSimpan), the only place that makes them visible.
        ModeSekarang = ModeForm.InputBaru
        ' Only the text boxes are cleared; PosisiSekarang still points at the record shown before,
        ' which btnTidak_Click redisplays on cancel.
        ClearText()
        txtfKodesubjek.Enabled = True
        txtfNamaSubjek.Enabled = True
        btnSimpan.Visible = False
        btnTidak.Visible = False
        mnuInput.Enabled = False
        mnuEdit.Enabled = False
        mnuCari.Enabled = False
        mnuSebelumnya.Enabled = False
        mnuBerikutnya.Enabled = False
        mnuHapus.Enabled = False
        txtfKodesubjek.Focus()
    End Sub

    Private Sub mnuEdit_Click(sender As Object, e As EventArgs) Handles mnuEdit.Click
        ' Editing needs a displayed record because UpdateData takes the rowid from the current
        ' position.
        If PosisiSekarang < 0 OrElse PosisiSekarang >= DaftarSubjek.Count Then
            MessageBox.Show("Tidak ada record yang dapat diedit.", "Edit",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The text boxes keep the current values so the user edits them in place.
        ModeSekarang = ModeForm.EditData
        txtfKodesubjek.Enabled = True
        txtfNamaSubjek.Enabled = True
        btnSimpan.Visible = False
        btnTidak.Visible = False

        mnuInput.Enabled = False
        mnuEdit.Enabled = False
        mnuCari.Enabled = False
        mnuSebelumnya.Enabled = False
        mnuBerikutnya.Enabled = False
        mnuHapus.Enabled = False

        txtfKodesubjek.Focus()
    End Sub

    Private Sub txtfKodesubjek_KeyDown(sender As Object, e As KeyEventArgs) Handles txtfKodesubjek.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The Enter is consumed here and only moves focus, so it is not passed on to the text
            ' box.
            e.SuppressKeyPress = True
            e.Handled = True
            txtfNamaSubjek.Focus()
        End If
    End Sub

    Private Sub txtfNamaSubjek_KeyDown(sender As Object, e As KeyEventArgs) Handles txtfNamaSubjek.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            TampilkanTombolSimpan()
        End If
    End Sub

    Private Sub TampilkanTombolSimpan()
        ' The mode check keeps Enter from revealing the save buttons in any other state.
        If ModeSekarang = ModeForm.InputBaru OrElse ModeSekarang = ModeForm.EditData Then
            btnSimpan.Visible = True
            btnTidak.Visible = True
            btnSimpan.Focus()
        End If
    End Sub

    Private Sub btnSimpan_Click(sender As Object, e As EventArgs) Handles btnSimpan.Click
        ' Trimming makes whitespace-only input count as empty, and stored values carry no leading
        ' or trailing spaces.
        Dim kode As String = txtfKodesubjek.Text.Trim()
        Dim nama As String = txtfNamaSubjek.Text.Trim()

        If kode = "" Then
            MessageBox.Show("Kode Subjek belum diisi.", "Simpan",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtfKodesubjek.Focus()
            Exit Sub
        End If

        If nama = "" Then
            MessageBox.Show("Nama Subjek belum diisi.", "Simpan",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtfNamaSubjek.Focus()
            Exit Sub
        End If

        ' In any other mode the click does nothing.
        If ModeSekarang = ModeForm.InputBaru Then
            SimpanDataBaru(kode, nama)
        ElseIf ModeSekarang = ModeForm.EditData Then
            UpdateData(kode, nama)
        End If
    End Sub

    Private Sub SimpanDataBaru(kode As String, nama As String)
        Try
            Using conn As New SQLiteConnection(ConnectionString)
                conn.Open()
                ' An exact match on the code blocks the insert; leaving through Exit Sub still
                ' disposes the command and connection through the Using blocks.
                Dim sqlCek As String = "SELECT COUNT(*) FROM TblSubjek WHERE fKodeSubjek = @kode"
                Using cmdCek As New SQLiteCommand(sqlCek, conn)
                    cmdCek.Parameters.AddWithValue("@kode", kode)
                    Dim count As Integer = Convert.ToInt32(cmdCek.ExecuteScalar())
                    If count > 0 Then
                        MessageBox.Show("Kode Subjek '" & kode & "' sudah ada.", "Simpan",
                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtfKodesubjek.Focus()
                        Exit Sub
                    End If
                End Using

                Dim sqlInsert As String = "INSERT INTO TblSubjek (fKodeSubjek, fNamaSubjek) VALUES (@kode, @nama)"
                Using cmd As New SQLiteCommand(sqlInsert, conn)
                    cmd.Parameters.AddWithValue("@kode", kode)
                    cmd.Parameters.AddWithValue("@nama", nama)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' Muat ulang dan posisikan ke record yang baru disimpan (terakhir)
            LoadData()
            ' LoadData has already chosen position 0 when rows exist; that row is the new one
            ' whenever its rowid is the largest in the table.
            If DaftarSubjek.Count > 0 Then
                PosisiSekarang = 0
                TampilkanRecord()
            End If
            ' The record is shown first, then SetNormalMode resets mode and menus, and its
            ' UpdateNavigation uses the new position.
            SetNormalMode()

        Catch ex As Exception
            MessageBox.Show("Gagal menyimpan data." & Environment.NewLine & Environment.NewLine & ex.Message,
                            "Kesalahan", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub UpdateData(kode As String, nama As String)
        If PosisiSekarang < 0 OrElse PosisiSekarang >= DaftarSubjek.Count Then Exit Sub

        ' The rowid is captured before anything else because LoadData later replaces the list,
        ' possibly a filtered search list, with the full table.
        Dim rowId As Long = DaftarSubjek(PosisiSekarang).RowId

        Try
            Using conn As New SQLiteConnection(ConnectionString)
                conn.Open()

                ' Excluding the record's own rowid lets it keep its code; editing only the name of
                ' a record coded MT01 finds zero other rows and goes ahead.
                Dim sqlCek As String = "SELECT COUNT(*) FROM TblSubjek WHERE fKodeSubjek = @kode AND rowid <> @rowid"
                Using cmdCek As New SQLiteCommand(sqlCek, conn)
                    cmdCek.Parameters.AddWithValue("@kode", kode)
                    cmdCek.Parameters.AddWithValue("@rowid", rowId)
                    Dim count As Integer = Convert.ToInt32(cmdCek.ExecuteScalar())
                    If count > 0 Then
                        MessageBox.Show("Kode Subjek '" & kode & "' sudah digunakan record lain.", "Edit",
                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtfKodesubjek.Focus()
                        Exit Sub
                    End If
                End Using

                Dim sqlUpdate As String = "UPDATE TblSubjek SET fKodeSubjek = @kode, fNamaSubjek = @nama WHERE rowid = @rowid"
                Using cmd As New SQLiteCommand(sqlUpdate, conn)
                    cmd.Parameters.AddWithValue("@kode", kode)
                    cmd.Parameters.AddWithValue("@nama", nama)
                    cmd.Parameters.AddWithValue("@rowid", rowId)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            LoadData()
            ' The edited row is found again by rowid rather than by its old index, since a record
            ' edited from search results can sit at a different index in the full list; if it is
            ' not found, the position stays where LoadData put it (0 or -1).
            Dim idx As Integer = -1
            For i As Integer = 0 To DaftarSubjek.Count - 1
                If DaftarSubjek(i).RowId = rowId Then
                    idx = i
                    Exit For
                End If
            Next
            If idx >= 0 Then
                PosisiSekarang = idx
                TampilkanRecord()
            End If
            SetNormalMode()

        Catch ex As Exception
            MessageBox.Show("Gagal mengubah data." & Environment.NewLine & Environment.NewLine & ex.Message,
                            "Kesalahan", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnTidak_Click(sender As Object, e As EventArgs) Handles btnTidak.Click
        ' In edit mode, redisplaying restores the stored values and drops the changes; in input
        ' mode the position still refers to the record shown before input, so that record comes
        ' back, or the boxes are cleared when the list is empty.
        If ModeSekarang = ModeForm.EditData Then
            TampilkanRecord()
        ElseIf ModeSekarang = ModeForm.InputBaru Then
            If DaftarSubjek.Count > 0 Then
                TampilkanRecord()
            Else
                ClearText()
            End If
        End If
        SetNormalMode()
    End Sub

#End Region

#Region " --- Navigasi Pencet Menu Combo --- "

    Private Sub mnuSebelumnya_Click(sender As Object, e As EventArgs) Handles mnuSebelumnya.Click
        ' Example with 3 rows: at position 1, pressing this moves to 2, the oldest row; at 2
        ' nothing happens, matching the disabled menu item.
        If DaftarSubjek.Count = 0 Then Exit Sub
        If PosisiSekarang < DaftarSubjek.Count - 1 Then
            PosisiSekarang += 1
            TampilkanRecord()
        End If
    End Sub

    Private Sub mnuBerikutnya_Click(sender As Object, e As EventArgs) Handles mnuBerikutnya.Click
        If DaftarSubjek.Count = 0 Then Exit Sub
        ' Moves toward index 0, the newest row; at 0 nothing happens.
        If PosisiSekarang > 0 Then
            PosisiSekarang -= 1
            TampilkanRecord()
        End If
    End Sub

#End Region

#Region " --- Cari Data --- "

    Private Sub mnuCari_Click(sender As Object, e As EventArgs) Handles mnuCari.Click
        ' The list and position stay untouched until a search finds something, so closing the
        ' panel leaves the current record in place.
        ModeSekarang = ModeForm.CariData
        pnlCari.Visible = True
        txtCariKode.Clear()
        txtCariNama.Clear()
        mnuInput.Enabled = False
        mnuEdit.Enabled = False
        mnuCari.Enabled = False
        mnuSebelumnya.Enabled = False
        mnuBerikutnya.Enabled = False
        mnuHapus.Enabled = False
        txtCariKode.Focus()
    End Sub

    Private Sub txtCariKode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCariKode.KeyDown
        ' Enter moves on to the name criterion and Escape closes the search; the form-level
        ' handler also reacts to Escape in search mode.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            txtCariNama.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            e.Handled = True
            TutupPencarian()
        End If
    End Sub

    Private Sub txtCariNama_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCariNama.KeyDown
        ' Enter in the name box runs the search with whatever both boxes contain.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            e.Handled = True
            CariData()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            e.Handled = True
            TutupPencarian()
        End If
    End Sub

    Private Sub CariData()
        Dim kodeValue As String = txtCariKode.Text.Trim()
        Dim namaValue As String = txtCariNama.Text.Trim()

        ' At least one criterion is required; otherwise the query would return every row.
        If kodeValue = "" AndAlso namaValue = "" Then
            MessageBox.Show("Masukkan Kode Subjek atau Nama Subjek.", "Cari",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtCariKode.Focus()
            Exit Sub
        End If

        Try
            Using conn As New SQLiteConnection(ConnectionString)
                conn.Open()

                ' WHERE 1=1 lets each optional condition be appended as "AND ..." whether or not
                ' the other is present; a name-only search yields "... WHERE 1=1 AND fNamaSubjek
                ' LIKE @nama ORDER BY rowid DESC".
                Dim sql As String = "SELECT rowid, fKodeSubjek, fNamaSubjek FROM TblSubjek WHERE 1=1 "
                If kodeValue <> "" Then sql &= "AND fKodeSubjek LIKE @kode "
                If namaValue <> "" Then sql &= "AND fNamaSubjek LIKE @nama "
                sql &= "ORDER BY rowid DESC"

                Using cmd As New SQLiteCommand(sql, conn)
                    ' Each parameter is added only when its condition was appended, keeping SQL
                    ' and parameters in step; the surrounding % makes a substring match, so "MT"
                    ' finds both "MTK01" and "XMT".
                    If kodeValue <> "" Then cmd.Parameters.AddWithValue("@kode", "%" & kodeValue & "%")
                    If namaValue <> "" Then cmd.Parameters.AddWithValue("@nama", "%" & namaValue & "%")

                    Dim hasilCari As New List(Of SubjekRecord)
                    Using dr As SQLiteDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            Dim rec As New SubjekRecord()
                            rec.RowId = Convert.ToInt64(dr("rowid"))
                            rec.Kode = If(IsDBNull(dr("fKodeSubjek")), "", Convert.ToString(dr("fKodeSubjek")))
                            rec.Nama = If(IsDBNull(dr("fNamaSubjek")), "", Convert.ToString(dr("fNamaSubjek")))
                            hasilCari.Add(rec)
                        End While
                    End Using

                    ' With no match, the previous list, position and open panel all stay, so the
                    ' user can change the criteria and try again.
                    If hasilCari.Count = 0 Then
                        MessageBox.Show("Data yang dicari tidak ditemukan.", "Cari",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtCariKode.Focus()
                        Exit Sub
                    End If

                    ' From here navigation, edit and delete work only within the matching rows
                    ' until LoadData runs again after a save or delete.
                    DaftarSubjek = hasilCari
                    PosisiSekarang = 0
                End Using
            End Using

            ' The panel is closed and the menus are restored here by hand; UpdateNavigation then
            ' sets the two navigation items for the result list.
            pnlCari.Visible = False
            ModeSekarang = ModeForm.Normal
            TampilkanRecord()
            mnuInput.Enabled = True
            mnuEdit.Enabled = True
            mnuCari.Enabled = True
            mnuHapus.Enabled = True
            UpdateNavigation()

        Catch ex As Exception
            MessageBox.Show("Gagal melakukan pencarian." & Environment.NewLine & Environment.NewLine & ex.Message,
                            "Kesalahan", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub TutupPencarian()
        ' The list and position are left as they were, so the record shown before the search stays
        ' on screen.
        pnlCari.Visible = False
        ModeSekarang = ModeForm.Normal
        mnuInput.Enabled = True
        mnuEdit.Enabled = True
        mnuCari.Enabled = True
        mnuHapus.Enabled = True
        UpdateNavigation()
    End Sub

#End Region


#Region " --- Hapus Data --- "

    Private Sub mnuHapus_Click(sender As Object, e As EventArgs) Handles mnuHapus.Click
        ' Deleting needs a displayed record because btnHapus_Click deletes by the current record's
        ' rowid.
        If PosisiSekarang < 0 OrElse PosisiSekarang >= DaftarSubjek.Count Then
            MessageBox.Show("Tidak ada record yang dapat dihapus.", "Hapus",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Deletion takes two steps: this menu only reveals Hapus and Batal, and btnHapus_Click
        ' asks again with a Yes/No box.
        ModeSekarang = ModeForm.KonfirmasiHapus
        btnHapus.Visible = True
        btnBatal.Visible = True
        mnuInput.Enabled = False
        mnuEdit.Enabled = False
        mnuCari.Enabled = False
        mnuSebelumnya.Enabled = False
        mnuBerikutnya.Enabled = False
        mnuHapus.Enabled = False
        btnHapus.Focus()
    End Sub

    Private Sub btnHapus_Click(sender As Object, e As EventArgs) Handles btnHapus.Click
        If PosisiSekarang < 0 OrElse PosisiSekarang >= DaftarSubjek.Count Then Exit Sub

        Dim rec As SubjekRecord = DaftarSubjek(PosisiSekarang)
        ' The code and name are shown so the user can check which row goes; the delete itself is
        ' keyed by rowid.
        Dim dr As DialogResult = MessageBox.Show(
            "Hapus Subjek berikut?" & Environment.NewLine &
            Environment.NewLine & "Kode : " & rec.Kode &
            Environment.NewLine & "Nama : " & rec.Nama,
            "Konfirmasi Hapus", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Choosing No leaves the form in KonfirmasiHapus with Hapus and Batal still shown, so
        ' Batal or Escape is still needed to leave that state.
        If dr = DialogResult.Yes Then
            Try
                Using conn As New SQLiteConnection(ConnectionString)
                    conn.Open()
                    Dim sql As String = "DELETE FROM TblSubjek WHERE rowid = @rowid"
                    Using cmd As New SQLiteCommand(sql, conn)
                        cmd.Parameters.AddWithValue("@rowid", rec.RowId)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using

                ' The index is kept across the reload so the row that took the deleted one's place
                ' is shown; deleting index 2 of 3 leaves 2 rows, and since 2 is not below 2 the
                ' position becomes 1, while deleting index 0 shows the former index 1, now at 0.
                Dim idxHapus As Integer = PosisiSekarang
                LoadData()

                If DaftarSubjek.Count = 0 Then
                    PosisiSekarang = -1
                    ClearText()
                Else
                    If idxHapus < DaftarSubjek.Count Then
                        PosisiSekarang = idxHapus
                    Else
                        PosisiSekarang = DaftarSubjek.Count - 1
                    End If
                    TampilkanRecord()
                End If

                SetNormalMode()

            Catch ex As Exception
                MessageBox.Show("Gagal menghapus data." & Environment.NewLine & Environment.NewLine & ex.Message,
                                "Kesalahan", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub btnBatal_Click(sender As Object, e As EventArgs) Handles btnBatal.Click
        ' SetNormalMode hides the confirmation buttons and restores the menus; the unchanged
        ' record is then shown again through the same display path.
        SetNormalMode()
        ' Tampilkan kembali record yang diminta batal dihapus.
        If PosisiSekarang >= 0 Then
            TampilkanRecord()
        End If
    End Sub

#End Region

#Region " --- Event ESC  --- "

    Private Sub fSubjek_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Because of KeyPreview this runs while a text box has focus; Escape is dispatched by mode
        ' and does nothing in the normal browse state.
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            e.Handled = True
            If ModeSekarang = ModeForm.CariData Then
                TutupPencarian()
            ElseIf ModeSekarang = ModeForm.InputBaru OrElse ModeSekarang = ModeForm.EditData Then
                ' Escape goes through the same handlers as the buttons so cancelling behaves
                ' identically by keyboard and mouse. The handler is called directly, because Tidak
                ' is still hidden before Enter in the name field and PerformClick ignores it then.
                btnTidak_Click(btnTidak, EventArgs.Empty)
            ElseIf ModeSekarang = ModeForm.KonfirmasiHapus Then
                ' Batal is visible in this mode, so PerformClick reaches btnBatal_Click and
                ' cancelling matches the mouse path.
                btnBatal.PerformClick()
            End If
        End If
    End Sub

#End Region

End Class
