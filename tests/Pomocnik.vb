Imports System.Reflection
Imports System.Xml

' Each test starts the program in a folder of its own, with config.xml as shipped and the changes it names.
Public Module Pomocnik

    Public Sub NowyStart(ByVal kanalyXml As String, ParamArray parametry() As String)
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "smerfetka-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim doc As New XmlDocument
        doc.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.xml"))
        doc.DocumentElement("channels").InnerXml = kanalyXml
        For Each p As String In parametry
            Dim i As Integer = p.IndexOf("="c)
            doc.SelectSingleNode("//parameter[@name='" & p.Substring(0, i) & "']").Attributes("value").Value = p.Substring(i + 1)
        Next
        Environment.CurrentDirectory = folder
        doc.Save("config.xml")
        configListy.Clear()
        KanalyWlasciwosci.Clear()
        Kanaly.Clear()
        Strony.Clear()
        DoAktualizacji.Clear()
        notFirstTime = False
        AktualnyKanal = Nothing
    End Sub

    Public Function Kanal(ByVal nazwa As String, ByVal adres As String, Optional ByVal aktywny As Boolean = True) As String
        Return "<channel name='" & nazwa & "' address='" & adres & "' active='" & aktywny & "' />"
    End Function

    ' A feed file in the test's folder; items are title|link|description.
    Public Function Feed(ByVal plik As String, ByVal tytul As String, ParamArray elementy() As String) As String
        Dim xml As String = "<?xml version='1.0' encoding='utf-8'?><rss version='2.0'><channel><title>" & tytul & "</title><link>http://example.com/</link><description>d</description>"
        For Each e As String In elementy
            Dim c() As String = e.Split("|"c)
            xml &= "<item><title>" & c(0) & "</title><link>" & c(1) & "</link>" & If(c.Length > 2, "<description>" & c(2) & "</description>", "") & "</item>"
        Next
        IO.File.WriteAllText(plik, xml & "</channel></rss>")
        Return IO.Path.GetFullPath(plik)
    End Function

    Public Function Uruchom() As frmMain
        Dim frm As New frmMain
        frm.Show()
        CzekajNaAktualizacje(frm)
        Return frm
    End Function

    Public Function Watek(ByVal frm As frmMain) As Threading.Thread
        Return DirectCast(GetType(frmMain).GetField("tr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), Threading.Thread)
    End Function

    Public Sub CzekajNaAktualizacje(ByVal frm As frmMain)
        Czekaj(Function() Not Watek(frm).IsAlive)
    End Sub

    Public Sub Czekaj(ByVal warunek As Func(Of Boolean), Optional ByVal sekundy As Double = 10)
        Dim koniec As Date = Now.AddSeconds(sekundy)
        Do Until warunek() OrElse Now > koniec
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub Zamknij(ByVal frm As frmMain)
        CzekajNaAktualizacje(frm)
        frm.Close()
        frm.Dispose()
    End Sub

    ' Raises a protected On... event method, as the user's mouse would.
    Public Sub Zdarzenie(ByVal cel As Object, ByVal nazwa As String, ByVal e As EventArgs)
        cel.GetType().GetMethod("On" & nazwa, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(cel, New Object() {e})
    End Sub

    Public Function Mysz(ByVal x As Integer, ByVal y As Integer, Optional ByVal przycisk As MouseButtons = MouseButtons.Left) As MouseEventArgs
        Return New MouseEventArgs(przycisk, 1, x, y, 0)
    End Function

    ' A click on a row of the list bar: the group headers from the top, the selected group's items under its
    ' header, each row 20 pixels high.
    Public Sub KliknijWiersz(ByVal frm As frmMain, ByVal wiersz As Integer)
        Zdarzenie(frm.VsNetListBar1, "MouseDown", Mysz(5, wiersz * 20 + 5))
    End Sub
End Module
