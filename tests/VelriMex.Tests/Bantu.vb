Imports System.Data.SQLite
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a fresh copy of the empty database for each test, SQL on it with
''' parameters, keys sent through the controls' own handlers, and a timer that answers the
''' message boxes the forms show and keeps their texts.
''' </summary>
Friend Module Bantu

    Public ReadOnly DbFile As String = Path.Combine(Application.StartupPath, "dbadministrasi.sqlite")
    ''' <summary>
    ''' Every message box shown since the last DatabaseBaru, as "caption: text".
    ''' </summary>
    Public ReadOnly Pesan As New List(Of String)
    ''' <summary>
    ''' The buttons to press on the next message boxes, in order; "OK" when none is left.
    ''' </summary>
    Public ReadOnly Jawaban As New Queue(Of String)
    Private Penjawab As Timer

    Public Sub DatabaseBaru()
        File.Copy(Path.Combine(Application.StartupPath, "dbkosong.sqlite"), DbFile, True)
        Pesan.Clear()
        Jawaban.Clear()
        ' A WinForms timer ticks on the thread that made it, so each test makes its own.
        Penjawab?.Dispose()
        Penjawab = New Timer With {.Interval = 50}
        AddHandler Penjawab.Tick, AddressOf JawabPesan
        Penjawab.Start()
    End Sub

    Private Sub JawabPesan(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Dim teks = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            Pesan.Add(f.Text & ": " & teks)
            Dim tombol = If(Jawaban.Count > 0, Jawaban.Dequeue(), "OK")
            f.Controls.OfType(Of Button)().First(Function(b) b.Text = tombol).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Runs one statement with @p0, @p1, ... bound to the values and returns the first column of
    ''' the first row.
    ''' </summary>
    Public Function Sql(perintah As String, ParamArray nilai() As Object) As Object
        Using conn As New SQLiteConnection("Data Source=" & DbFile & ";Version=3;")
            conn.Open()
            Using cmd As New SQLiteCommand(perintah, conn)
                For i = 0 To nilai.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, nilai(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Subjek(kode As String, nama As String)
        Sql("INSERT INTO TblSubjek (fKodeSubjek, fNamaSubjek) VALUES (@p0, @p1)", kode, nama)
    End Sub

    Public Sub Transaksi(id As Long, nama As String, jumlah As Object, status As String, tanggal As String, penerima As String)
        Sql("INSERT INTO TblTransaksi (id, fKodeSubjek, fNamaSubjek, fjumlah, fStatus, fTanggal, fJam, fKeterangan, fPenerima) " &
            "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)", id, "K-" & nama, nama, jumlah, status, tanggal, "10:00:00", "Ket " & id, penerima)
    End Sub

    ''' <summary>
    ''' Sends a key to a control (or a form, for its KeyPreview handler) as its message loop would.
    ''' </summary>
    Public Sub Tekan(c As Control, kunci As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(kunci)})
    End Sub

    ''' <summary>
    ''' Types into a text box: each character goes through its KeyPress handler, and what that
    ''' handler does not refuse is added to the text.
    ''' </summary>
    Public Sub Ketik(c As TextBox, teks As String)
        For Each ch In teks
            Dim e As New KeyPressEventArgs(ch)
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
            If Not e.Handled Then c.AppendText(ch)
        Next
    End Sub

    ''' <summary>
    ''' Runs the steps in the Indonesian culture, whose decimal separator is the comma, then
    ''' restores the culture.
    ''' </summary>
    Public Sub BudayaIndonesia(langkah As Action)
        Dim budaya = Globalization.CultureInfo.CurrentCulture
        Globalization.CultureInfo.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("id-ID")
        Try
            langkah()
        Finally
            Globalization.CultureInfo.CurrentCulture = budaya
        End Try
    End Sub

    ''' <summary>
    ''' Shows a new form and lets it finish loading.
    ''' </summary>
    Public Function Buka(Of T As {Form, New})() As T
        Dim f As New T()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Module
