<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fLaporan
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Friend WithEvents menuStripLaporan As MenuStrip
    Friend WithEvents menuTampilkan As ToolStripMenuItem
    Friend WithEvents menuConvertExcel As ToolStripMenuItem
    Friend WithEvents menuConvertPDF As ToolStripMenuItem
    Friend WithEvents menuCetak As ToolStripMenuItem
    Friend WithEvents lblTanggalMulai As Label
    Friend WithEvents lblTanggalAkhir As Label
    Friend WithEvents lblSubjekMulai As Label
    Friend WithEvents lblStatusMulai As Label
    Friend WithEvents lblStatusAkhir As Label
    Friend WithEvents txtTanggalMulai As TextBox
    Friend WithEvents txtTanggalAkhir As TextBox
    Friend WithEvents txtSubjekMulai As TextBox
    Friend WithEvents txtStatusMulai As TextBox
    Friend WithEvents txtStatusAkhir As TextBox
    Friend WithEvents dgvLaporan As DataGridView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        menuStripLaporan = New MenuStrip()
        menuTampilkan = New ToolStripMenuItem()
        menuConvertExcel = New ToolStripMenuItem()
        menuConvertPDF = New ToolStripMenuItem()
        menuCetak = New ToolStripMenuItem()
        lblTanggalMulai = New Label()
        lblTanggalAkhir = New Label()
        lblSubjekMulai = New Label()
        lblStatusMulai = New Label()
        lblStatusAkhir = New Label()
        txtTanggalMulai = New TextBox()
        txtTanggalAkhir = New TextBox()
        txtSubjekMulai = New TextBox()
        txtStatusMulai = New TextBox()
        txtStatusAkhir = New TextBox()
        dgvLaporan = New DataGridView()
        lblSubjekAkhir = New Label()
        Txtsubjekakhir = New TextBox()
        Cmbsubjekmulai = New ComboBox()
        Cmbsubjekakhir = New ComboBox()
        cmbstatusmulai = New ComboBox()
        cmbstatusakhir = New ComboBox()
        menuStripLaporan.SuspendLayout()
        CType(dgvLaporan, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' menuStripLaporan
        ' 
        menuStripLaporan.Items.AddRange(New ToolStripItem() {menuTampilkan, menuConvertExcel, menuConvertPDF, menuCetak})
        menuStripLaporan.Location = New Point(0, 0)
        menuStripLaporan.Name = "menuStripLaporan"
        menuStripLaporan.Size = New Size(1100, 24)
        menuStripLaporan.TabIndex = 0
        ' 
        ' menuTampilkan
        ' 
        menuTampilkan.Name = "menuTampilkan"
        menuTampilkan.Size = New Size(73, 20)
        menuTampilkan.Text = "Tampilkan"
        ' 
        ' menuConvertExcel
        ' 
        menuConvertExcel.Name = "menuConvertExcel"
        menuConvertExcel.Size = New Size(91, 20)
        menuConvertExcel.Text = "Convert Excel"
        ' 
        ' menuConvertPDF
        ' 
        menuConvertPDF.Name = "menuConvertPDF"
        menuConvertPDF.Size = New Size(85, 20)
        menuConvertPDF.Text = "Convert PDF"
        ' 
        ' menuCetak
        ' 
        menuCetak.Name = "menuCetak"
        menuCetak.Size = New Size(49, 20)
        menuCetak.Text = "Cetak"
        ' 
        ' lblTanggalMulai
        ' 
        lblTanggalMulai.AutoSize = True
        lblTanggalMulai.Location = New Point(20, 45)
        lblTanggalMulai.Name = "lblTanggalMulai"
        lblTanggalMulai.Size = New Size(81, 15)
        lblTanggalMulai.TabIndex = 15
        lblTanggalMulai.Text = "Tanggal Mulai"
        ' 
        ' lblTanggalAkhir
        ' 
        lblTanggalAkhir.AutoSize = True
        lblTanggalAkhir.Location = New Point(22, 87)
        lblTanggalAkhir.Name = "lblTanggalAkhir"
        lblTanggalAkhir.Size = New Size(79, 15)
        lblTanggalAkhir.TabIndex = 14
        lblTanggalAkhir.Text = "Tanggal Akhir"
        ' 
        ' lblSubjekMulai
        ' 
        lblSubjekMulai.AutoSize = True
        lblSubjekMulai.Location = New Point(268, 45)
        lblSubjekMulai.Name = "lblSubjekMulai"
        lblSubjekMulai.Size = New Size(75, 15)
        lblSubjekMulai.TabIndex = 13
        lblSubjekMulai.Text = "Subjek Mulai"
        ' 
        ' lblStatusMulai
        ' 
        lblStatusMulai.AutoSize = True
        lblStatusMulai.Location = New Point(745, 45)
        lblStatusMulai.Name = "lblStatusMulai"
        lblStatusMulai.Size = New Size(72, 15)
        lblStatusMulai.TabIndex = 11
        lblStatusMulai.Text = "Status Mulai"
        ' 
        ' lblStatusAkhir
        ' 
        lblStatusAkhir.AutoSize = True
        lblStatusAkhir.Location = New Point(745, 87)
        lblStatusAkhir.Name = "lblStatusAkhir"
        lblStatusAkhir.Size = New Size(70, 15)
        lblStatusAkhir.TabIndex = 10
        lblStatusAkhir.Text = "Status Akhir"
        ' 
        ' txtTanggalMulai
        ' 
        txtTanggalMulai.Location = New Point(110, 45)
        txtTanggalMulai.Name = "txtTanggalMulai"
        txtTanggalMulai.Size = New Size(110, 23)
        txtTanggalMulai.TabIndex = 1
        ' 
        ' txtTanggalAkhir
        ' 
        txtTanggalAkhir.Location = New Point(110, 87)
        txtTanggalAkhir.Name = "txtTanggalAkhir"
        txtTanggalAkhir.Size = New Size(110, 23)
        txtTanggalAkhir.TabIndex = 2
        ' 
        ' txtSubjekMulai
        ' 
        txtSubjekMulai.Location = New Point(501, 45)
        txtSubjekMulai.Name = "txtSubjekMulai"
        txtSubjekMulai.Size = New Size(180, 23)
        txtSubjekMulai.TabIndex = 3
        ' 
        ' txtStatusMulai
        ' 
        txtStatusMulai.Location = New Point(950, 45)
        txtStatusMulai.Name = "txtStatusMulai"
        txtStatusMulai.Size = New Size(110, 23)
        txtStatusMulai.TabIndex = 5
        ' 
        ' txtStatusAkhir
        ' 
        txtStatusAkhir.Location = New Point(950, 87)
        txtStatusAkhir.Name = "txtStatusAkhir"
        txtStatusAkhir.Size = New Size(110, 23)
        txtStatusAkhir.TabIndex = 6
        ' 
        ' dgvLaporan
        ' 
        dgvLaporan.AllowUserToAddRows = False
        dgvLaporan.AllowUserToDeleteRows = False
        dgvLaporan.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvLaporan.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvLaporan.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvLaporan.Location = New Point(20, 135)
        dgvLaporan.MultiSelect = False
        dgvLaporan.Name = "dgvLaporan"
        dgvLaporan.ReadOnly = True
        dgvLaporan.RowHeadersVisible = False
        dgvLaporan.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvLaporan.Size = New Size(1040, 470)
        dgvLaporan.TabIndex = 9
        ' 
        ' lblSubjekAkhir
        ' 
        lblSubjekAkhir.AutoSize = True
        lblSubjekAkhir.Location = New Point(268, 87)
        lblSubjekAkhir.Name = "lblSubjekAkhir"
        lblSubjekAkhir.Size = New Size(70, 15)
        lblSubjekAkhir.TabIndex = 16
        lblSubjekAkhir.Text = "Subek Akhir"
        ' 
        ' Txtsubjekakhir
        ' 
        Txtsubjekakhir.Location = New Point(501, 87)
        Txtsubjekakhir.Name = "Txtsubjekakhir"
        Txtsubjekakhir.Size = New Size(180, 23)
        Txtsubjekakhir.TabIndex = 17
        ' 
        ' Cmbsubjekmulai
        ' 
        Cmbsubjekmulai.FormattingEnabled = True
        Cmbsubjekmulai.Location = New Point(371, 45)
        Cmbsubjekmulai.Name = "Cmbsubjekmulai"
        Cmbsubjekmulai.Size = New Size(115, 23)
        Cmbsubjekmulai.TabIndex = 18
        ' 
        ' Cmbsubjekakhir
        ' 
        Cmbsubjekakhir.FormattingEnabled = True
        Cmbsubjekakhir.Location = New Point(371, 87)
        Cmbsubjekakhir.Name = "Cmbsubjekakhir"
        Cmbsubjekakhir.Size = New Size(113, 23)
        Cmbsubjekakhir.TabIndex = 19
        ' 
        ' cmbstatusmulai
        ' 
        cmbstatusmulai.FormattingEnabled = True
        cmbstatusmulai.Location = New Point(836, 45)
        cmbstatusmulai.Name = "cmbstatusmulai"
        cmbstatusmulai.Size = New Size(108, 23)
        cmbstatusmulai.TabIndex = 20
        ' 
        ' cmbstatusakhir
        ' 
        cmbstatusakhir.FormattingEnabled = True
        cmbstatusakhir.Location = New Point(834, 87)
        cmbstatusakhir.Name = "cmbstatusakhir"
        cmbstatusakhir.Size = New Size(110, 23)
        cmbstatusakhir.TabIndex = 21
        ' 
        ' fLaporan
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1100, 625)
        Controls.Add(cmbstatusakhir)
        Controls.Add(cmbstatusmulai)
        Controls.Add(Cmbsubjekakhir)
        Controls.Add(Cmbsubjekmulai)
        Controls.Add(Txtsubjekakhir)
        Controls.Add(lblSubjekAkhir)
        Controls.Add(dgvLaporan)
        Controls.Add(txtStatusAkhir)
        Controls.Add(txtStatusMulai)
        Controls.Add(txtSubjekMulai)
        Controls.Add(txtTanggalAkhir)
        Controls.Add(txtTanggalMulai)
        Controls.Add(lblStatusAkhir)
        Controls.Add(lblStatusMulai)
        Controls.Add(lblSubjekMulai)
        Controls.Add(lblTanggalAkhir)
        Controls.Add(lblTanggalMulai)
        Controls.Add(menuStripLaporan)
        MainMenuStrip = menuStripLaporan
        Name = "fLaporan"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Laporan Transaksi"
        menuStripLaporan.ResumeLayout(False)
        menuStripLaporan.PerformLayout()
        CType(dgvLaporan, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents lblSubjekAkhir As Label
    Friend WithEvents Txtsubjekakhir As TextBox
    Friend WithEvents Cmbsubjekmulai As ComboBox
    Friend WithEvents Cmbsubjekakhir As ComboBox
    Friend WithEvents cmbstatusmulai As ComboBox
    Friend WithEvents cmbstatusakhir As ComboBox

End Class
