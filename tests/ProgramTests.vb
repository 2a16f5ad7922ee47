<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests share the program's static tables and the process's current folder, which is why
''' parallel test runs are switched off above.
''' </summary>
Public Class ProgramTests
    Inherits TestSmerfetki

    <Fact>
    Public Sub StartReadsConfigBuildsListBarAndShowsWelcomePage()
        Konfiguracja(Kanal("Zeta", Feed("z.xml", "Z")) & Kanal("Alfa", Feed("a.xml", "A")) & Kanal("Wyłączony", "x.xml", False),
                  "common:mainwindow:semitransparence=80", "common:mainwindow:width=300", "common:mainwindow:x=40", "common:mainwindow:y=30",
                  "common:mainwindow:alwaysontop=True")
        Dim frm As frmMain = Uruchom()
        Dim pozycje = frm.VsNetListBar1.Groups(0).Items
        ' Active channels are listed sorted by name; the inactive one is left out.
        Assert.Equal({"Alfa", "Zeta"}, pozycje.ConvertAll(Function(i) i.Caption).ToArray())
        Assert.Equal(5, frm.VsNetListBar1.Groups(1).Items.Count)
        Assert.Contains("Witaj w Smerfetce", frm.Ekranik.Text)
        Assert.True(frm.NotifyIcon1.Visible)
        Assert.Equal(New Rectangle(40, 30, 300, 450), frm.Bounds)
        ' A semitransparence of 80 becomes an Opacity of 0.8.
        Assert.Equal(0.8, frm.Opacity, 2)
        ' Alwaysontop is checked only after an Activated event has been raised.
        Zdarzenie(frm, "Activated", EventArgs.Empty)
        Assert.True(frm.TopMost)
    End Sub

End Class
