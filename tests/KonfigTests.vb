''' <summary>
''' Drives the settings window end to end: each test writes config.xml and starts the program, then
''' edits the settings window through its controls and closes it with OK or Cancel. The outcome is
''' read back from the main window, from the shared configListy and KanalyWlasciwosci tables, and
''' from the file system.
''' </summary>
Public Class KonfigTests
    Inherits TestSmerfetki

    ''' <summary>
    ''' The window watcher is armed before the main window's button is clicked, so that a settings
    ''' window shown modally is still edited and closed from a timer tick inside its own message
    ''' loop.
    ''' </summary>
    Private Shared Sub Konfiguruj(ByVal frm As frmMain, ByVal zmiany As Action(Of konfig), ByVal przycisk As String)
        WOknie("konfig", Sub(okno)
                             zmiany(DirectCast(okno, konfig))
                             DirectCast(okno.Controls(przycisk), Button).PerformClick()
                         End Sub)
        Zdarzenie(frm.button3, "Click", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub OkAppliesChannelsAndSettings()
        Konfiguracja(Kanal("Stary", Feed("s.xml", "Stary kanał")))
        Dim frm As frmMain = Uruchom()
        Konfiguruj(frm, Sub(k)
                            k.txtNazwa.Text = "Nowy"
                            k.txtAdres.Text = Feed("n.xml", "Nowy kanał", "Wiadomość|http://example.com/")
                            k.btnDodaj.PerformClick()
                            ' Item 0 is the old channel; unchecking it keeps it in
                            ' KanalyWlasciwosci but inactive, as checked at the end.
                            k.lstKanaly.Items(0).Checked = False
                            k.chkNaWierzchu.Checked = True
                            k.numKrycie.Value = 70
                            k.chkNewsPokaz.Checked = True
                            k.numInterwal.Value = 5
                            k.numNewsCzas.Value = 9
                        End Sub, "btnOK")
        ' Only active channels reach group 0 of the list bar, so just the added channel is listed.
        Assert.Equal({"Nowy"}, frm.VsNetListBar1.Groups(0).Items.ConvertAll(Function(i) i.Caption).ToArray())
        ' Row 1 is the first item under the group 0 header, at y = 1 * 20 + 5 = 25.
        KliknijWiersz(frm, 1)
        Assert.Contains("Nowy kanał", frm.Ekranik.Text)
        Assert.True(frm.TopMost)
        Assert.Equal(0.7, frm.Opacity, 2)
        Assert.Equal(True, configListy("common:newswindow:show"))
        Assert.Equal(5, configListy("channels:actualizeinterval"))
        Assert.Equal(9, configListy("common:newswindow:autodisappearancetime"))
        ' Feed returns a full path, so the old channel is keyed by that same full path.
        Assert.False(CType(KanalyWlasciwosci(IO.Path.GetFullPath("s.xml")), Kanal).Aktywny)
    End Sub

    <Fact>
    Public Sub CancelChangesNothing()
        Konfiguracja(Kanal("Stary", "s.xml"))
        Dim frm As frmMain = Uruchom()
        Konfiguruj(frm, Sub(k)
                            k.txtNazwa.Text = "Nowy"
                            k.txtAdres.Text = "n.xml"
                            k.btnDodaj.PerformClick()
                            k.lstKanaly.Items(0).Selected = True
                            k.btnUsun.PerformClick()
                            k.numKrycie.Value = 50
                        End Sub, "btnAnuluj")
        ' Cancel drops both the added and the removed channel, leaving only the address exactly as
        ' written in config.xml.
        Assert.Equal({"s.xml"}, KanalyWlasciwosci.Keys.Cast(Of String).ToArray())
        Assert.Equal(100, configListy("common:mainwindow:semitransparence"))
        Assert.Equal(1.0, frm.Opacity, 2)
    End Sub

    <Fact>
    Public Sub AddingNeedsNameAndAddressAndReplacesTheSameAddress()
        Konfiguracja(Kanal("Stary", "s.xml", False))
        CreateConfigList()
        ReadConfigFile()
        ' No main window runs here: the two calls above fill the shared tables, and the window is
        ' shown modelessly so the clicks below run directly.
        Dim k As New konfig
        k.Show()
        ' A name without an address, then an address without a name: neither adds a channel, since
        ' the count stays at one.
        k.txtNazwa.Text = "Bez adresu"
        k.btnDodaj.PerformClick()
        k.txtNazwa.Text = ""
        k.txtAdres.Text = "bez-nazwy.xml"
        k.btnDodaj.PerformClick()
        k.txtNazwa.Text = "Nowa nazwa"
        k.txtAdres.Text = "s.xml"
        ' Adding an existing address replaces that channel: it takes the new name and becomes
        ' active although it was written inactive.
        k.btnDodaj.PerformClick()
        k.btnOK.PerformClick()
        Assert.Equal(1, KanalyWlasciwosci.Count)
        Assert.Equal("Nowa nazwa", CType(KanalyWlasciwosci("s.xml"), Kanal).PrzyjaznaNazwa)
        Assert.True(CType(KanalyWlasciwosci("s.xml"), Kanal).Aktywny)
    End Sub

    <Fact>
    Public Sub RunAtStartupWritesAndRemovesTheShortcut()
        Konfiguracja("")
        Dim frm As frmMain = Uruchom()
        Dim skrot As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Startup), "Smerfetka.lnk")
        Konfiguruj(frm, Sub(k) k.chkAutostart.Checked = True, "btnOK")
        Assert.Contains("TargetPath=" & Application.ExecutablePath, IO.File.ReadAllText(skrot))
        ' Armed before the tray menu item reopens the settings window; unchecking the box there
        ' must delete the shortcut.
        WOknie("konfig", Sub(k)
                             DirectCast(k, konfig).chkAutostart.Checked = False
                             DirectCast(k, konfig).btnOK.PerformClick()
                         End Sub)
        frm.MenuItem2.PerformClick()  ' "Konfiguracja" in the tray menu
        Assert.False(IO.File.Exists(skrot))
    End Sub

End Class
