Option Explicit On

''' <summary>
''' The dialog copies the channel table KanalyWlasciwosci and the configListy values into its
''' controls on Load. Dodaj and Usun change only the list view. Nothing reaches the shared tables
''' until OK, which rebuilds the channel table from the list and writes each setting back, so
''' closing without OK drops the edits.
''' </summary>
Public Class konfig

    Private Sub konfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As DictionaryEntry
        ' Each entry is keyed by the channel address and holds a Kanal. DodajKanal puts that
        ' address in the second column, which OK later reads back as the key.
        For Each i In KanalyWlasciwosci
            DodajKanal(CType(i.Value, Kanal).PrzyjaznaNazwa, i.Key, CType(i.Value, Kanal).Aktywny)
        Next

        chkNaWierzchu.Checked = configListy("common:mainwindow:alwaysontop")
        chkAutostart.Checked = configListy("common:mainwindow:runatstartup")
        ' A NumericUpDown throws ArgumentOutOfRangeException for a value outside its Minimum and
        ' Maximum, so a stored number beyond the designer limits stops the load here.
        numKrycie.Value = configListy("common:mainwindow:semitransparence")
        numInterwal.Value = configListy("channels:actualizeinterval")
        chkNewsPokaz.Checked = configListy("common:newswindow:show")
        chkNewsNaWierzchu.Checked = configListy("common:newswindow:alwaysontop")
        chkNewsOpis.Checked = configListy("common:newswindow:description")
        numNewsKrycie.Value = configListy("common:newswindow:semitransparence")
        chkNewsZnikanie.Checked = configListy("common:newswindow:autodisappearance")
        numNewsCzas.Value = configListy("common:newswindow:autodisappearancetime")
    End Sub

    'dodaje kanał do listy, albo zastępuje ten o tym samym adresie
    Private Sub DodajKanal(ByVal nazwa As String, ByVal adres As String, ByVal aktywny As Boolean)
        Dim itm As ListViewItem = Nothing
        ' The loop does not stop at a match, so if two rows share an address, the last one is the
        ' row that gets updated.
        For Each i As ListViewItem In lstKanaly.Items
            If i.SubItems(1).Text = adres Then itm = i
        Next
        If itm Is Nothing Then
            itm = lstKanaly.Items.Add(nazwa)
            itm.SubItems.Add(adres)
        End If
        ' For an address already listed, the row is renamed and checked again. Adding a channel a
        ' second time under a new name therefore updates its row instead of adding one.
        itm.Text = nazwa
        itm.Checked = aktywny
    End Sub

    Private Sub btnDodaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDodaj.Click
        If txtNazwa.Text = "" OrElse txtAdres.Text = "" Then Exit Sub
        DodajKanal(txtNazwa.Text, txtAdres.Text, True)
        txtNazwa.Text = ""
        txtAdres.Text = ""
    End Sub

    Private Sub btnUsun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsun.Click
        If lstKanaly.SelectedItems.Count > 0 Then lstKanaly.SelectedItems(0).Remove()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        KanalyWlasciwosci.Clear()
        For Each itm As ListViewItem In lstKanaly.Items
            KanalyWlasciwosci(itm.SubItems(1).Text) = New Kanal(itm.Text, itm.Checked)
        Next

        configListy("common:mainwindow:alwaysontop") = chkNaWierzchu.Checked
        configListy("common:mainwindow:runatstartup") = chkAutostart.Checked
        ' CInt rounds the Decimal to a whole number and sends halves to the even side, so 2.5
        ' gives 2.
        configListy("common:mainwindow:semitransparence") = CInt(numKrycie.Value)
        configListy("channels:actualizeinterval") = CInt(numInterwal.Value)
        configListy("common:newswindow:show") = chkNewsPokaz.Checked
        configListy("common:newswindow:alwaysontop") = chkNewsNaWierzchu.Checked
        configListy("common:newswindow:description") = chkNewsOpis.Checked
        configListy("common:newswindow:semitransparence") = CInt(numNewsKrycie.Value)
        configListy("common:newswindow:autodisappearance") = chkNewsZnikanie.Checked
        configListy("common:newswindow:autodisappearancetime") = CInt(numNewsCzas.Value)

        'skrót w folderze Autostart
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        If chkAutostart.Checked Then
            CreateShortcut(folder, "Smerfetka", Application.ExecutablePath, Application.StartupPath)
        Else
            ' File.Delete raises no error when the shortcut file does not exist, so unchecking
            ' works whether or not a shortcut was made earlier.
            IO.File.Delete(IO.Path.Combine(folder, "Smerfetka.lnk"))
        End If
    End Sub

End Class
