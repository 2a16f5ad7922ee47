<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class konfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblKanaly As System.Windows.Forms.Label
    Friend WithEvents lstKanaly As System.Windows.Forms.ListView
    Friend WithEvents lblNazwa As System.Windows.Forms.Label
    Friend WithEvents txtNazwa As System.Windows.Forms.TextBox
    Friend WithEvents lblAdres As System.Windows.Forms.Label
    Friend WithEvents txtAdres As System.Windows.Forms.TextBox
    Friend WithEvents btnDodaj As System.Windows.Forms.Button
    Friend WithEvents btnUsun As System.Windows.Forms.Button
    Friend WithEvents chkNaWierzchu As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutostart As System.Windows.Forms.CheckBox
    Friend WithEvents lblKrycie As System.Windows.Forms.Label
    Friend WithEvents numKrycie As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblInterwal As System.Windows.Forms.Label
    Friend WithEvents numInterwal As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkNewsPokaz As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewsNaWierzchu As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewsOpis As System.Windows.Forms.CheckBox
    Friend WithEvents lblNewsKrycie As System.Windows.Forms.Label
    Friend WithEvents numNewsKrycie As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkNewsZnikanie As System.Windows.Forms.CheckBox
    Friend WithEvents numNewsCzas As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAnuluj As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblKanaly = New System.Windows.Forms.Label()
        Me.lstKanaly = New System.Windows.Forms.ListView()
        Me.lblNazwa = New System.Windows.Forms.Label()
        Me.txtNazwa = New System.Windows.Forms.TextBox()
        Me.lblAdres = New System.Windows.Forms.Label()
        Me.txtAdres = New System.Windows.Forms.TextBox()
        Me.btnDodaj = New System.Windows.Forms.Button()
        Me.btnUsun = New System.Windows.Forms.Button()
        Me.chkNaWierzchu = New System.Windows.Forms.CheckBox()
        Me.chkAutostart = New System.Windows.Forms.CheckBox()
        Me.lblKrycie = New System.Windows.Forms.Label()
        Me.numKrycie = New System.Windows.Forms.NumericUpDown()
        Me.lblInterwal = New System.Windows.Forms.Label()
        Me.numInterwal = New System.Windows.Forms.NumericUpDown()
        Me.chkNewsPokaz = New System.Windows.Forms.CheckBox()
        Me.chkNewsNaWierzchu = New System.Windows.Forms.CheckBox()
        Me.chkNewsOpis = New System.Windows.Forms.CheckBox()
        Me.lblNewsKrycie = New System.Windows.Forms.Label()
        Me.numNewsKrycie = New System.Windows.Forms.NumericUpDown()
        Me.chkNewsZnikanie = New System.Windows.Forms.CheckBox()
        Me.numNewsCzas = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAnuluj = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblKanaly
        '
        Me.lblKanaly.Location = New System.Drawing.Point(8, 8)
        Me.lblKanaly.Name = "lblKanaly"
        Me.lblKanaly.Size = New System.Drawing.Size(340, 16)
        Me.lblKanaly.TabIndex = 0
        Me.lblKanaly.Text = "Kanały (zaznaczone są aktywne):"
        '
        'lstKanaly
        '
        Me.lstKanaly.CheckBoxes = True
        Me.lstKanaly.Columns.Add("Nazwa", 120)
        Me.lstKanaly.Columns.Add("Adres", 200)
        Me.lstKanaly.FullRowSelect = True
        Me.lstKanaly.MultiSelect = False
        Me.lstKanaly.View = System.Windows.Forms.View.Details
        Me.lstKanaly.Location = New System.Drawing.Point(8, 26)
        Me.lstKanaly.Name = "lstKanaly"
        Me.lstKanaly.Size = New System.Drawing.Size(340, 120)
        Me.lstKanaly.TabIndex = 1
        '
        'lblNazwa
        '
        Me.lblNazwa.Location = New System.Drawing.Point(8, 155)
        Me.lblNazwa.Name = "lblNazwa"
        Me.lblNazwa.Size = New System.Drawing.Size(52, 16)
        Me.lblNazwa.TabIndex = 2
        Me.lblNazwa.Text = "Nazwa:"
        '
        'txtNazwa
        '
        Me.txtNazwa.Location = New System.Drawing.Point(60, 152)
        Me.txtNazwa.Name = "txtNazwa"
        Me.txtNazwa.Size = New System.Drawing.Size(288, 20)
        Me.txtNazwa.TabIndex = 3
        '
        'lblAdres
        '
        Me.lblAdres.Location = New System.Drawing.Point(8, 181)
        Me.lblAdres.Name = "lblAdres"
        Me.lblAdres.Size = New System.Drawing.Size(52, 16)
        Me.lblAdres.TabIndex = 4
        Me.lblAdres.Text = "Adres:"
        '
        'txtAdres
        '
        Me.txtAdres.Location = New System.Drawing.Point(60, 178)
        Me.txtAdres.Name = "txtAdres"
        Me.txtAdres.Size = New System.Drawing.Size(288, 20)
        Me.txtAdres.TabIndex = 5
        '
        'btnDodaj
        '
        Me.btnDodaj.Location = New System.Drawing.Point(192, 204)
        Me.btnDodaj.Name = "btnDodaj"
        Me.btnDodaj.Size = New System.Drawing.Size(75, 23)
        Me.btnDodaj.TabIndex = 6
        Me.btnDodaj.Text = "Dodaj"
        '
        'btnUsun
        '
        Me.btnUsun.Location = New System.Drawing.Point(273, 204)
        Me.btnUsun.Name = "btnUsun"
        Me.btnUsun.Size = New System.Drawing.Size(75, 23)
        Me.btnUsun.TabIndex = 7
        Me.btnUsun.Text = "Usuń"
        '
        'chkNaWierzchu
        '
        Me.chkNaWierzchu.Location = New System.Drawing.Point(8, 240)
        Me.chkNaWierzchu.Name = "chkNaWierzchu"
        Me.chkNaWierzchu.Size = New System.Drawing.Size(340, 18)
        Me.chkNaWierzchu.TabIndex = 8
        Me.chkNaWierzchu.Text = "Okno zawsze na wierzchu"
        '
        'chkAutostart
        '
        Me.chkAutostart.Location = New System.Drawing.Point(8, 262)
        Me.chkAutostart.Name = "chkAutostart"
        Me.chkAutostart.Size = New System.Drawing.Size(340, 18)
        Me.chkAutostart.TabIndex = 9
        Me.chkAutostart.Text = "Uruchamiaj przy starcie systemu"
        '
        'lblKrycie
        '
        Me.lblKrycie.Location = New System.Drawing.Point(8, 288)
        Me.lblKrycie.Name = "lblKrycie"
        Me.lblKrycie.Size = New System.Drawing.Size(190, 16)
        Me.lblKrycie.TabIndex = 10
        Me.lblKrycie.Text = "Krycie okna (%):"
        '
        'numKrycie
        '
        Me.numKrycie.Minimum = New Decimal(20)
        Me.numKrycie.Maximum = New Decimal(100)
        Me.numKrycie.Location = New System.Drawing.Point(200, 286)
        Me.numKrycie.Name = "numKrycie"
        Me.numKrycie.Size = New System.Drawing.Size(60, 20)
        Me.numKrycie.TabIndex = 11
        '
        'lblInterwal
        '
        Me.lblInterwal.Location = New System.Drawing.Point(8, 314)
        Me.lblInterwal.Name = "lblInterwal"
        Me.lblInterwal.Size = New System.Drawing.Size(190, 16)
        Me.lblInterwal.TabIndex = 12
        Me.lblInterwal.Text = "Aktualizuj kanały co (minuty):"
        '
        'numInterwal
        '
        Me.numInterwal.Minimum = New Decimal(1)
        Me.numInterwal.Maximum = New Decimal(1440)
        Me.numInterwal.Location = New System.Drawing.Point(200, 312)
        Me.numInterwal.Name = "numInterwal"
        Me.numInterwal.Size = New System.Drawing.Size(60, 20)
        Me.numInterwal.TabIndex = 13
        '
        'chkNewsPokaz
        '
        Me.chkNewsPokaz.Location = New System.Drawing.Point(8, 342)
        Me.chkNewsPokaz.Name = "chkNewsPokaz"
        Me.chkNewsPokaz.Size = New System.Drawing.Size(340, 18)
        Me.chkNewsPokaz.TabIndex = 14
        Me.chkNewsPokaz.Text = "Pokazuj okienka z nowościami"
        '
        'chkNewsNaWierzchu
        '
        Me.chkNewsNaWierzchu.Location = New System.Drawing.Point(8, 364)
        Me.chkNewsNaWierzchu.Name = "chkNewsNaWierzchu"
        Me.chkNewsNaWierzchu.Size = New System.Drawing.Size(340, 18)
        Me.chkNewsNaWierzchu.TabIndex = 15
        Me.chkNewsNaWierzchu.Text = "Okienka zawsze na wierzchu"
        '
        'chkNewsOpis
        '
        Me.chkNewsOpis.Location = New System.Drawing.Point(8, 386)
        Me.chkNewsOpis.Name = "chkNewsOpis"
        Me.chkNewsOpis.Size = New System.Drawing.Size(340, 18)
        Me.chkNewsOpis.TabIndex = 16
        Me.chkNewsOpis.Text = "Pokazuj opis nowości"
        '
        'lblNewsKrycie
        '
        Me.lblNewsKrycie.Location = New System.Drawing.Point(8, 412)
        Me.lblNewsKrycie.Name = "lblNewsKrycie"
        Me.lblNewsKrycie.Size = New System.Drawing.Size(190, 16)
        Me.lblNewsKrycie.TabIndex = 17
        Me.lblNewsKrycie.Text = "Krycie okienek (%):"
        '
        'numNewsKrycie
        '
        Me.numNewsKrycie.Minimum = New Decimal(20)
        Me.numNewsKrycie.Maximum = New Decimal(100)
        Me.numNewsKrycie.Location = New System.Drawing.Point(200, 410)
        Me.numNewsKrycie.Name = "numNewsKrycie"
        Me.numNewsKrycie.Size = New System.Drawing.Size(60, 20)
        Me.numNewsKrycie.TabIndex = 18
        '
        'chkNewsZnikanie
        '
        Me.chkNewsZnikanie.Location = New System.Drawing.Point(8, 436)
        Me.chkNewsZnikanie.Name = "chkNewsZnikanie"
        Me.chkNewsZnikanie.Size = New System.Drawing.Size(190, 18)
        Me.chkNewsZnikanie.TabIndex = 19
        Me.chkNewsZnikanie.Text = "Zamykaj okienka po (sekundy):"
        '
        'numNewsCzas
        '
        Me.numNewsCzas.Minimum = New Decimal(1)
        Me.numNewsCzas.Maximum = New Decimal(3600)
        Me.numNewsCzas.Location = New System.Drawing.Point(200, 436)
        Me.numNewsCzas.Name = "numNewsCzas"
        Me.numNewsCzas.Size = New System.Drawing.Size(60, 20)
        Me.numNewsCzas.TabIndex = 20
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(192, 470)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "OK"
        '
        'btnAnuluj
        '
        Me.btnAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnuluj.Location = New System.Drawing.Point(273, 470)
        Me.btnAnuluj.Name = "btnAnuluj"
        Me.btnAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.btnAnuluj.TabIndex = 22
        Me.btnAnuluj.Text = "Anuluj"
        '
        'konfig
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnAnuluj
        Me.ClientSize = New System.Drawing.Size(356, 502)
        Me.Controls.Add(Me.btnAnuluj)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.numNewsCzas)
        Me.Controls.Add(Me.chkNewsZnikanie)
        Me.Controls.Add(Me.numNewsKrycie)
        Me.Controls.Add(Me.lblNewsKrycie)
        Me.Controls.Add(Me.chkNewsOpis)
        Me.Controls.Add(Me.chkNewsNaWierzchu)
        Me.Controls.Add(Me.chkNewsPokaz)
        Me.Controls.Add(Me.numInterwal)
        Me.Controls.Add(Me.lblInterwal)
        Me.Controls.Add(Me.numKrycie)
        Me.Controls.Add(Me.lblKrycie)
        Me.Controls.Add(Me.chkAutostart)
        Me.Controls.Add(Me.chkNaWierzchu)
        Me.Controls.Add(Me.btnUsun)
        Me.Controls.Add(Me.btnDodaj)
        Me.Controls.Add(Me.txtAdres)
        Me.Controls.Add(Me.lblAdres)
        Me.Controls.Add(Me.txtNazwa)
        Me.Controls.Add(Me.lblNazwa)
        Me.Controls.Add(Me.lstKanaly)
        Me.Controls.Add(Me.lblKanaly)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "konfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Smerfetka - konfiguracja"
        Me.ResumeLayout(False)

    End Sub

End Class
