<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSubjek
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuInput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCari = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSebelumnya = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBerikutnya = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHapus = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblKodeSubjek = New System.Windows.Forms.Label()
        Me.lblNamaSubjek = New System.Windows.Forms.Label()
        Me.txtfKodesubjek = New System.Windows.Forms.TextBox()
        Me.txtfNamaSubjek = New System.Windows.Forms.TextBox()
        Me.btnSimpan = New System.Windows.Forms.Button()
        Me.btnTidak = New System.Windows.Forms.Button()
        Me.btnHapus = New System.Windows.Forms.Button()
        Me.btnBatal = New System.Windows.Forms.Button()
        Me.pnlCari = New System.Windows.Forms.Panel()
        Me.lblCariKode = New System.Windows.Forms.Label()
        Me.lblCariNama = New System.Windows.Forms.Label()
        Me.txtCariKode = New System.Windows.Forms.TextBox()
        Me.txtCariNama = New System.Windows.Forms.TextBox()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlCari.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInput, Me.mnuEdit, Me.mnuCari, Me.mnuSebelumnya, Me.mnuBerikutnya, Me.mnuHapus})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(650, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuInput
        '
        Me.mnuInput.Name = "mnuInput"
        Me.mnuInput.Size = New System.Drawing.Size(45, 20)
        Me.mnuInput.Text = "Input"
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuCari
        '
        Me.mnuCari.Name = "mnuCari"
        Me.mnuCari.Size = New System.Drawing.Size(41, 20)
        Me.mnuCari.Text = "Cari"
        '
        'mnuSebelumnya
        '
        Me.mnuSebelumnya.Name = "mnuSebelumnya"
        Me.mnuSebelumnya.Size = New System.Drawing.Size(82, 20)
        Me.mnuSebelumnya.Text = "Sebelumnya"
        '
        'mnuBerikutnya
        '
        Me.mnuBerikutnya.Name = "mnuBerikutnya"
        Me.mnuBerikutnya.Size = New System.Drawing.Size(76, 20)
        Me.mnuBerikutnya.Text = "Berikutnya"
        '
        'mnuHapus
        '
        Me.mnuHapus.Name = "mnuHapus"
        Me.mnuHapus.Size = New System.Drawing.Size(49, 20)
        Me.mnuHapus.Text = "Hapus"
        '
        'lblKodeSubjek
        '
        Me.lblKodeSubjek.AutoSize = True
        Me.lblKodeSubjek.Location = New System.Drawing.Point(35, 65)
        Me.lblKodeSubjek.Name = "lblKodeSubjek"
        Me.lblKodeSubjek.Size = New System.Drawing.Size(76, 15)
        Me.lblKodeSubjek.Text = "Kode Subjek"
        '
        'lblNamaSubjek
        '
        Me.lblNamaSubjek.AutoSize = True
        Me.lblNamaSubjek.Location = New System.Drawing.Point(35, 105)
        Me.lblNamaSubjek.Name = "lblNamaSubjek"
        Me.lblNamaSubjek.Size = New System.Drawing.Size(78, 15)
        Me.lblNamaSubjek.Text = "Nama Subjek"
        '
        'txtfKodesubjek
        '
        Me.txtfKodesubjek.Location = New System.Drawing.Point(135, 61)
        Me.txtfKodesubjek.Name = "txtfKodesubjek"
        Me.txtfKodesubjek.Size = New System.Drawing.Size(230, 23)
        Me.txtfKodesubjek.TabIndex = 1
        '
        'txtfNamaSubjek
        '
        Me.txtfNamaSubjek.Location = New System.Drawing.Point(135, 101)
        Me.txtfNamaSubjek.Name = "txtfNamaSubjek"
        Me.txtfNamaSubjek.Size = New System.Drawing.Size(400, 23)
        Me.txtfNamaSubjek.TabIndex = 2
        '
        'btnSimpan
        '
        Me.btnSimpan.Location = New System.Drawing.Point(135, 145)
        Me.btnSimpan.Name = "btnSimpan"
        Me.btnSimpan.Size = New System.Drawing.Size(90, 32)
        Me.btnSimpan.TabIndex = 3
        Me.btnSimpan.Text = "Simpan"
        Me.btnSimpan.UseVisualStyleBackColor = True
        Me.btnSimpan.Visible = False
        '
        'btnTidak
        '
        Me.btnTidak.Location = New System.Drawing.Point(235, 145)
        Me.btnTidak.Name = "btnTidak"
        Me.btnTidak.Size = New System.Drawing.Size(90, 32)
        Me.btnTidak.TabIndex = 4
        Me.btnTidak.Text = "Tidak"
        Me.btnTidak.UseVisualStyleBackColor = True
        Me.btnTidak.Visible = False
        '
        'btnHapus
        '
        Me.btnHapus.Location = New System.Drawing.Point(335, 145)
        Me.btnHapus.Name = "btnHapus"
        Me.btnHapus.Size = New System.Drawing.Size(90, 32)
        Me.btnHapus.TabIndex = 5
        Me.btnHapus.Text = "Hapus"
        Me.btnHapus.UseVisualStyleBackColor = True
        Me.btnHapus.Visible = False
        '
        'btnBatal
        '
        Me.btnBatal.Location = New System.Drawing.Point(435, 145)
        Me.btnBatal.Name = "btnBatal"
        Me.btnBatal.Size = New System.Drawing.Size(90, 32)
        Me.btnBatal.TabIndex = 6
        Me.btnBatal.Text = "Batal"
        Me.btnBatal.UseVisualStyleBackColor = True
        Me.btnBatal.Visible = False
        '
        'pnlCari
        '
        Me.pnlCari.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCari.Controls.Add(Me.lblCariKode)
        Me.pnlCari.Controls.Add(Me.lblCariNama)
        Me.pnlCari.Controls.Add(Me.txtCariKode)
        Me.pnlCari.Controls.Add(Me.txtCariNama)
        Me.pnlCari.Location = New System.Drawing.Point(35, 195)
        Me.pnlCari.Name = "pnlCari"
        Me.pnlCari.Size = New System.Drawing.Size(500, 110)
        Me.pnlCari.TabIndex = 7
        Me.pnlCari.Visible = False
        '
        'lblCariKode
        '
        Me.lblCariKode.AutoSize = True
        Me.lblCariKode.Location = New System.Drawing.Point(15, 18)
        Me.lblCariKode.Name = "lblCariKode"
        Me.lblCariKode.Size = New System.Drawing.Size(72, 15)
        Me.lblCariKode.Text = "Cari Kode"
        '
        'lblCariNama
        '
        Me.lblCariNama.AutoSize = True
        Me.lblCariNama.Location = New System.Drawing.Point(15, 55)
        Me.lblCariNama.Name = "lblCariNama"
        Me.lblCariNama.Size = New System.Drawing.Size(73, 15)
        Me.lblCariNama.Text = "Cari Nama"
        '
        'txtCariKode
        '
        Me.txtCariKode.Location = New System.Drawing.Point(100, 14)
        Me.txtCariKode.Name = "txtCariKode"
        Me.txtCariKode.Size = New System.Drawing.Size(350, 23)
        Me.txtCariKode.TabIndex = 8
        '
        'txtCariNama
        '
        Me.txtCariNama.Location = New System.Drawing.Point(100, 51)
        Me.txtCariNama.Name = "txtCariNama"
        Me.txtCariNama.Size = New System.Drawing.Size(350, 23)
        Me.txtCariNama.TabIndex = 9
        '
        'fSubjek
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 340)
        Me.Controls.Add(Me.pnlCari)
        Me.Controls.Add(Me.btnBatal)
        Me.Controls.Add(Me.btnHapus)
        Me.Controls.Add(Me.btnTidak)
        Me.Controls.Add(Me.btnSimpan)
        Me.Controls.Add(Me.txtfNamaSubjek)
        Me.Controls.Add(Me.txtfKodesubjek)
        Me.Controls.Add(Me.lblNamaSubjek)
        Me.Controls.Add(Me.lblKodeSubjek)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "fSubjek"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Subjek"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlCari.ResumeLayout(False)
        Me.pnlCari.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuInput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCari As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSebelumnya As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBerikutnya As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHapus As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents lblKodeSubjek As System.Windows.Forms.Label
    Friend WithEvents lblNamaSubjek As System.Windows.Forms.Label

    Friend WithEvents txtfKodesubjek As System.Windows.Forms.TextBox
    Friend WithEvents txtfNamaSubjek As System.Windows.Forms.TextBox

    Friend WithEvents btnSimpan As System.Windows.Forms.Button
    Friend WithEvents btnTidak As System.Windows.Forms.Button
    Friend WithEvents btnHapus As System.Windows.Forms.Button
    Friend WithEvents btnBatal As System.Windows.Forms.Button

    Friend WithEvents pnlCari As System.Windows.Forms.Panel
    Friend WithEvents lblCariKode As System.Windows.Forms.Label
    Friend WithEvents lblCariNama As System.Windows.Forms.Label
    Friend WithEvents txtCariKode As System.Windows.Forms.TextBox
    Friend WithEvents txtCariNama As System.Windows.Forms.TextBox
End Class
