<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fTransaksi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.menuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.menuInput = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuCari = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSebelumnya = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuBerikutnya = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHapus = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblJudul = New System.Windows.Forms.Label()
        Me.lblNomorCaption = New System.Windows.Forms.Label()
        Me.lblNomor = New System.Windows.Forms.Label()
        Me.lblSubjek = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblJumlah = New System.Windows.Forms.Label()
        Me.lblTanggal = New System.Windows.Forms.Label()
        Me.lblJam = New System.Windows.Forms.Label()
        Me.lblKeterangan = New System.Windows.Forms.Label()
        Me.lblPenerima = New System.Windows.Forms.Label()
        Me.cmbSubjek = New System.Windows.Forms.ComboBox()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.txtKodeSubjek = New System.Windows.Forms.TextBox()
        Me.txtSubjek = New System.Windows.Forms.TextBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.txtJumlah = New System.Windows.Forms.TextBox()
        Me.txtTanggal = New System.Windows.Forms.TextBox()
        Me.txtJam = New System.Windows.Forms.TextBox()
        Me.txtKeterangan = New System.Windows.Forms.TextBox()
        Me.txtPenerima = New System.Windows.Forms.TextBox()
        Me.btnSimpan = New System.Windows.Forms.Button()
        Me.btnTidak = New System.Windows.Forms.Button()
        Me.btnHapusKonfirmasi = New System.Windows.Forms.Button()
        Me.btnBatalHapus = New System.Windows.Forms.Button()
        Me.panelCari = New System.Windows.Forms.Panel()
        Me.lblCariNomor = New System.Windows.Forms.Label()
        Me.txtCariNomor = New System.Windows.Forms.TextBox()
        Me.lblCariPenerima = New System.Windows.Forms.Label()
        Me.txtCariPenerima = New System.Windows.Forms.TextBox()
        Me.btnCariOK = New System.Windows.Forms.Button()
        Me.btnCariBatal = New System.Windows.Forms.Button()
        Me.menuStrip1.SuspendLayout()
        Me.panelCari.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuStrip1
        '
        Me.menuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuInput, Me.menuEdit, Me.menuCari, Me.menuSebelumnya, Me.menuBerikutnya, Me.menuHapus})
        Me.menuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip1.Name = "menuStrip1"
        Me.menuStrip1.Size = New System.Drawing.Size(875, 24)
        Me.menuStrip1.TabIndex = 0
        '
        'menuInput
        '
        Me.menuInput.Name = "menuInput"
        Me.menuInput.Size = New System.Drawing.Size(47, 20)
        Me.menuInput.Text = "Input"
        '
        'menuEdit
        '
        Me.menuEdit.Name = "menuEdit"
        Me.menuEdit.Size = New System.Drawing.Size(39, 20)
        Me.menuEdit.Text = "Edit"
        '
        'menuCari
        '
        Me.menuCari.Name = "menuCari"
        Me.menuCari.Size = New System.Drawing.Size(40, 20)
        Me.menuCari.Text = "Cari"
        '
        'menuSebelumnya
        '
        Me.menuSebelumnya.Name = "menuSebelumnya"
        Me.menuSebelumnya.Size = New System.Drawing.Size(84, 20)
        Me.menuSebelumnya.Text = "Sebelumnya"
        '
        'menuBerikutnya
        '
        Me.menuBerikutnya.Name = "menuBerikutnya"
        Me.menuBerikutnya.Size = New System.Drawing.Size(75, 20)
        Me.menuBerikutnya.Text = "Berikutnya"
        '
        'menuHapus
        '
        Me.menuHapus.Name = "menuHapus"
        Me.menuHapus.Size = New System.Drawing.Size(53, 20)
        Me.menuHapus.Text = "Hapus"
        '
        'lblJudul
        '
        Me.lblJudul.AutoSize = True
        Me.lblJudul.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblJudul.Location = New System.Drawing.Point(25, 48)
        Me.lblJudul.Name = "lblJudul"
        Me.lblJudul.Size = New System.Drawing.Size(132, 30)
        Me.lblJudul.TabIndex = 44
        Me.lblJudul.Text = "TRANSAKSI"
        '
        'lblNomorCaption
        '
        Me.lblNomorCaption.AutoSize = True
        Me.lblNomorCaption.Location = New System.Drawing.Point(28, 95)
        Me.lblNomorCaption.Name = "lblNomorCaption"
        Me.lblNomorCaption.Size = New System.Drawing.Size(45, 15)
        Me.lblNomorCaption.TabIndex = 43
        Me.lblNomorCaption.Text = "Nomor"
        '
        'lblNomor
        '
        Me.lblNomor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNomor.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblNomor.Location = New System.Drawing.Point(145, 89)
        Me.lblNomor.Name = "lblNomor"
        Me.lblNomor.Size = New System.Drawing.Size(150, 27)
        Me.lblNomor.TabIndex = 42
        Me.lblNomor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSubjek
        '
        Me.lblSubjek.AutoSize = True
        Me.lblSubjek.Location = New System.Drawing.Point(28, 137)
        Me.lblSubjek.Name = "lblSubjek"
        Me.lblSubjek.Size = New System.Drawing.Size(42, 15)
        Me.lblSubjek.TabIndex = 41
        Me.lblSubjek.Text = "Subjek"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(28, 182)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 15)
        Me.lblStatus.TabIndex = 37
        Me.lblStatus.Text = "Status"
        '
        'lblJumlah
        '
        Me.lblJumlah.AutoSize = True
        Me.lblJumlah.Location = New System.Drawing.Point(28, 244)
        Me.lblJumlah.Name = "lblJumlah"
        Me.lblJumlah.Size = New System.Drawing.Size(45, 15)
        Me.lblJumlah.TabIndex = 34
        Me.lblJumlah.Text = "Jumlah"
        '
        'lblTanggal
        '
        Me.lblTanggal.AutoSize = True
        Me.lblTanggal.Location = New System.Drawing.Point(28, 286)
        Me.lblTanggal.Name = "lblTanggal"
        Me.lblTanggal.Size = New System.Drawing.Size(48, 15)
        Me.lblTanggal.TabIndex = 32
        Me.lblTanggal.Text = "Tanggal"
        '
        'lblJam
        '
        Me.lblJam.AutoSize = True
        Me.lblJam.Location = New System.Drawing.Point(325, 286)
        Me.lblJam.Name = "lblJam"
        Me.lblJam.Size = New System.Drawing.Size(28, 15)
        Me.lblJam.TabIndex = 30
        Me.lblJam.Text = "Jam"
        '
        'lblKeterangan
        '
        Me.lblKeterangan.AutoSize = True
        Me.lblKeterangan.Location = New System.Drawing.Point(28, 329)
        Me.lblKeterangan.Name = "lblKeterangan"
        Me.lblKeterangan.Size = New System.Drawing.Size(67, 15)
        Me.lblKeterangan.TabIndex = 28
        Me.lblKeterangan.Text = "Keterangan"
        '
        'lblPenerima
        '
        Me.lblPenerima.AutoSize = True
        Me.lblPenerima.Location = New System.Drawing.Point(28, 412)
        Me.lblPenerima.Name = "lblPenerima"
        Me.lblPenerima.Size = New System.Drawing.Size(57, 15)
        Me.lblPenerima.TabIndex = 26
        Me.lblPenerima.Text = "Penerima"
        '
        'cmbSubjek
        '
        Me.cmbSubjek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubjek.FormattingEnabled = True
        Me.cmbSubjek.Location = New System.Drawing.Point(145, 137)
        Me.cmbSubjek.Name = "cmbSubjek"
        Me.cmbSubjek.Size = New System.Drawing.Size(150, 23)
        Me.cmbSubjek.TabIndex = 40
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(145, 176)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(150, 23)
        Me.cmbStatus.TabIndex = 36
        '
        'txtKodeSubjek
        '
        Me.txtKodeSubjek.Location = New System.Drawing.Point(301, 88)
        Me.txtKodeSubjek.Name = "txtKodeSubjek"
        Me.txtKodeSubjek.ReadOnly = True
        Me.txtKodeSubjek.Size = New System.Drawing.Size(249, 23)
        Me.txtKodeSubjek.TabIndex = 39
        Me.txtKodeSubjek.Visible = False
        '
        'txtSubjek
        '
        Me.txtSubjek.Location = New System.Drawing.Point(301, 137)
        Me.txtSubjek.Name = "txtSubjek"
        Me.txtSubjek.ReadOnly = True
        Me.txtSubjek.Size = New System.Drawing.Size(249, 23)
        Me.txtSubjek.TabIndex = 38
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(301, 174)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(249, 23)
        Me.txtStatus.TabIndex = 35
        '
        'txtJumlah
        '
        Me.txtJumlah.Location = New System.Drawing.Point(145, 236)
        Me.txtJumlah.Name = "txtJumlah"
        Me.txtJumlah.Size = New System.Drawing.Size(150, 23)
        Me.txtJumlah.TabIndex = 33
        Me.txtJumlah.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTanggal
        '
        Me.txtTanggal.Location = New System.Drawing.Point(145, 280)
        Me.txtTanggal.Name = "txtTanggal"
        Me.txtTanggal.ReadOnly = True
        Me.txtTanggal.Size = New System.Drawing.Size(150, 23)
        Me.txtTanggal.TabIndex = 31
        '
        'txtJam
        '
        Me.txtJam.Location = New System.Drawing.Point(365, 280)
        Me.txtJam.Name = "txtJam"
        Me.txtJam.ReadOnly = True
        Me.txtJam.Size = New System.Drawing.Size(150, 23)
        Me.txtJam.TabIndex = 29
        '
        'txtKeterangan
        '
        Me.txtKeterangan.Location = New System.Drawing.Point(145, 323)
        Me.txtKeterangan.Multiline = True
        Me.txtKeterangan.Name = "txtKeterangan"
        Me.txtKeterangan.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtKeterangan.Size = New System.Drawing.Size(405, 65)
        Me.txtKeterangan.TabIndex = 27
        '
        'txtPenerima
        '
        Me.txtPenerima.Location = New System.Drawing.Point(145, 406)
        Me.txtPenerima.Name = "txtPenerima"
        Me.txtPenerima.Size = New System.Drawing.Size(405, 23)
        Me.txtPenerima.TabIndex = 25
        '
        'btnSimpan
        '
        Me.btnSimpan.Location = New System.Drawing.Point(145, 450)
        Me.btnSimpan.Name = "btnSimpan"
        Me.btnSimpan.Size = New System.Drawing.Size(110, 38)
        Me.btnSimpan.TabIndex = 24
        Me.btnSimpan.Text = "Simpan"
        Me.btnSimpan.UseVisualStyleBackColor = True
        Me.btnSimpan.Visible = False
        '
        'btnTidak
        '
        Me.btnTidak.Location = New System.Drawing.Point(265, 450)
        Me.btnTidak.Name = "btnTidak"
        Me.btnTidak.Size = New System.Drawing.Size(110, 38)
        Me.btnTidak.TabIndex = 23
        Me.btnTidak.Text = "Tidak"
        Me.btnTidak.UseVisualStyleBackColor = True
        Me.btnTidak.Visible = False
        '
        'btnHapusKonfirmasi
        '
        Me.btnHapusKonfirmasi.Location = New System.Drawing.Point(145, 450)
        Me.btnHapusKonfirmasi.Name = "btnHapusKonfirmasi"
        Me.btnHapusKonfirmasi.Size = New System.Drawing.Size(110, 38)
        Me.btnHapusKonfirmasi.TabIndex = 22
        Me.btnHapusKonfirmasi.Text = "Hapus"
        Me.btnHapusKonfirmasi.UseVisualStyleBackColor = True
        Me.btnHapusKonfirmasi.Visible = False
        '
        'btnBatalHapus
        '
        Me.btnBatalHapus.Location = New System.Drawing.Point(265, 450)
        Me.btnBatalHapus.Name = "btnBatalHapus"
        Me.btnBatalHapus.Size = New System.Drawing.Size(110, 38)
        Me.btnBatalHapus.TabIndex = 21
        Me.btnBatalHapus.Text = "Batal"
        Me.btnBatalHapus.UseVisualStyleBackColor = True
        Me.btnBatalHapus.Visible = False
        '
        'panelCari
        '
        Me.panelCari.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelCari.Controls.Add(Me.lblCariNomor)
        Me.panelCari.Controls.Add(Me.txtCariNomor)
        Me.panelCari.Controls.Add(Me.lblCariPenerima)
        Me.panelCari.Controls.Add(Me.txtCariPenerima)
        Me.panelCari.Controls.Add(Me.btnCariOK)
        Me.panelCari.Controls.Add(Me.btnCariBatal)
        Me.panelCari.Location = New System.Drawing.Point(575, 75)
        Me.panelCari.Name = "panelCari"
        Me.panelCari.Size = New System.Drawing.Size(270, 230)
        Me.panelCari.TabIndex = 20
        Me.panelCari.Visible = False
        '
        'lblCariNomor
        '
        Me.lblCariNomor.AutoSize = True
        Me.lblCariNomor.Location = New System.Drawing.Point(15, 20)
        Me.lblCariNomor.Name = "lblCariNomor"
        Me.lblCariNomor.Size = New System.Drawing.Size(45, 15)
        Me.lblCariNomor.TabIndex = 0
        Me.lblCariNomor.Text = "Nomor"
        '
        'txtCariNomor
        '
        Me.txtCariNomor.Location = New System.Drawing.Point(15, 42)
        Me.txtCariNomor.Name = "txtCariNomor"
        Me.txtCariNomor.Size = New System.Drawing.Size(235, 23)
        Me.txtCariNomor.TabIndex = 1
        '
        'lblCariPenerima
        '
        Me.lblCariPenerima.AutoSize = True
        Me.lblCariPenerima.Location = New System.Drawing.Point(15, 78)
        Me.lblCariPenerima.Name = "lblCariPenerima"
        Me.lblCariPenerima.Size = New System.Drawing.Size(57, 15)
        Me.lblCariPenerima.TabIndex = 2
        Me.lblCariPenerima.Text = "Penerima"
        '
        'txtCariPenerima
        '
        Me.txtCariPenerima.Location = New System.Drawing.Point(15, 100)
        Me.txtCariPenerima.Name = "txtCariPenerima"
        Me.txtCariPenerima.Size = New System.Drawing.Size(235, 23)
        Me.txtCariPenerima.TabIndex = 3
        '
        'btnCariOK
        '
        Me.btnCariOK.Location = New System.Drawing.Point(15, 145)
        Me.btnCariOK.Name = "btnCariOK"
        Me.btnCariOK.Size = New System.Drawing.Size(100, 35)
        Me.btnCariOK.TabIndex = 4
        Me.btnCariOK.Text = "Cari"
        Me.btnCariOK.UseVisualStyleBackColor = True
        '
        'btnCariBatal
        '
        Me.btnCariBatal.Location = New System.Drawing.Point(130, 145)
        Me.btnCariBatal.Name = "btnCariBatal"
        Me.btnCariBatal.Size = New System.Drawing.Size(100, 35)
        Me.btnCariBatal.TabIndex = 5
        Me.btnCariBatal.Text = "Batal"
        Me.btnCariBatal.UseVisualStyleBackColor = True
        '
        'fTransaksi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(875, 525)
        Me.Controls.Add(Me.panelCari)
        Me.Controls.Add(Me.btnBatalHapus)
        Me.Controls.Add(Me.btnHapusKonfirmasi)
        Me.Controls.Add(Me.btnTidak)
        Me.Controls.Add(Me.btnSimpan)
        Me.Controls.Add(Me.txtPenerima)
        Me.Controls.Add(Me.lblPenerima)
        Me.Controls.Add(Me.txtKeterangan)
        Me.Controls.Add(Me.lblKeterangan)
        Me.Controls.Add(Me.txtJam)
        Me.Controls.Add(Me.lblJam)
        Me.Controls.Add(Me.txtTanggal)
        Me.Controls.Add(Me.lblTanggal)
        Me.Controls.Add(Me.txtJumlah)
        Me.Controls.Add(Me.lblJumlah)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.cmbStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtSubjek)
        Me.Controls.Add(Me.txtKodeSubjek)
        Me.Controls.Add(Me.cmbSubjek)
        Me.Controls.Add(Me.lblSubjek)
        Me.Controls.Add(Me.lblNomor)
        Me.Controls.Add(Me.lblNomorCaption)
        Me.Controls.Add(Me.lblJudul)
        Me.Controls.Add(Me.menuStrip1)
        Me.MainMenuStrip = Me.menuStrip1
        Me.Name = "fTransaksi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transaksi"
        Me.menuStrip1.ResumeLayout(False)
        Me.menuStrip1.PerformLayout()
        Me.panelCari.ResumeLayout(False)
        Me.panelCari.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents menuStrip1 As MenuStrip
    Friend WithEvents menuInput As ToolStripMenuItem
    Friend WithEvents menuEdit As ToolStripMenuItem
    Friend WithEvents menuCari As ToolStripMenuItem
    Friend WithEvents menuSebelumnya As ToolStripMenuItem
    Friend WithEvents menuBerikutnya As ToolStripMenuItem
    Friend WithEvents menuHapus As ToolStripMenuItem
    Friend WithEvents lblJudul As Label
    Friend WithEvents lblNomorCaption As Label
    Friend WithEvents lblNomor As Label
    Friend WithEvents lblSubjek As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents lblJumlah As Label
    Friend WithEvents lblTanggal As Label
    Friend WithEvents lblJam As Label
    Friend WithEvents lblKeterangan As Label
    Friend WithEvents lblPenerima As Label
    Friend WithEvents cmbSubjek As ComboBox
    Friend WithEvents cmbStatus As ComboBox
    Friend WithEvents txtKodeSubjek As TextBox
    Friend WithEvents txtSubjek As TextBox
    Friend WithEvents txtStatus As TextBox
    Friend WithEvents txtJumlah As TextBox
    Friend WithEvents txtTanggal As TextBox
    Friend WithEvents txtJam As TextBox
    Friend WithEvents txtKeterangan As TextBox
    Friend WithEvents txtPenerima As TextBox
    Friend WithEvents btnSimpan As Button
    Friend WithEvents btnTidak As Button
    Friend WithEvents btnHapusKonfirmasi As Button
    Friend WithEvents btnBatalHapus As Button
    Friend WithEvents panelCari As Panel
    Friend WithEvents lblCariNomor As Label
    Friend WithEvents lblCariPenerima As Label
    Friend WithEvents txtCariNomor As TextBox
    Friend WithEvents txtCariPenerima As TextBox
    Friend WithEvents btnCariOK As Button
    Friend WithEvents btnCariBatal As Button
End Class
