Imports System.Reflection
Imports System.Xml

' Each test starts the program in a folder of its own, with config.xml as shipped and the changes it names.
Public MustInherit Class TestSmerfetki
    Implements IDisposable

    ' A new folder for each test, and the program's shared state as at a new start.
    Public Sub New()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "smerfetka-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        NowyProces()
    End Sub

    Public Shared Sub NowyProces()
        configListy.Clear()
        KanalyWlasciwosci.Clear()
        Kanaly.Clear()
        Strony.Clear()
        DoAktualizacji.Clear()
        notFirstTime = False
        AktualnyKanal = Nothing
    End Sub

    ' Whatever a test leaves open is closed, once the update thread of a main window has ended.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is frmMain Then CzekajNaAktualizacje(f)
            f.Dispose()
        Next
    End Sub

    ' A link that can be opened here: a script that writes the file "otwarty" beside it when it runs.
    ' (Mono's Process.Start can't open an http address on this machine.)
    Public Shared Function Skrypt() As String
        Dim plik As String = IO.Path.GetFullPath("otworz.sh")
        IO.File.WriteAllText(plik, "#!/bin/sh" & vbLf & "touch " & IO.Path.GetFullPath("otwarty") & vbLf)
        Process.Start("chmod", "+x " & plik).WaitForExit()
        Return plik
    End Function

    ' config.xml as shipped, with these channels and parameters ("name=value").
    Public Sub Konfiguracja(ByVal kanalyXml As String, ParamArray parametry() As String)
        Dim doc As New XmlDocument
        doc.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.xml"))
        doc.DocumentElement("channels").InnerXml = kanalyXml
        For Each p As String In parametry
            Dim i As Integer = p.IndexOf("="c)
            doc.SelectSingleNode("//parameter[@name='" & p.Substring(0, i) & "']").Attributes("value").Value = p.Substring(i + 1)
        Next
        doc.Save("config.xml")
    End Sub

    Public Shared Function Kanal(ByVal nazwa As String, ByVal adres As String, Optional ByVal aktywny As Boolean = True) As String
        Return "<channel name='" & nazwa & "' address='" & adres & "' active='" & aktywny & "' />"
    End Function

    ' A feed file in the test's folder; items are title|link|description.
    Public Shared Function Feed(ByVal plik As String, ByVal tytul As String, ParamArray elementy() As String) As String
        Dim xml As String = "<?xml version='1.0' encoding='utf-8'?><rss version='2.0'><channel><title>" & tytul & "</title><link>http://example.com/</link><description>d</description>"
        For Each e As String In elementy
            Dim c() As String = e.Split("|"c)
            xml &= "<item><title>" & c(0) & "</title><link>" & c(1) & "</link>" & If(c.Length > 2, "<description>" & c(2) & "</description>", "") & "</item>"
        Next
        IO.File.WriteAllText(plik, xml & "</channel></rss>")
        Return IO.Path.GetFullPath(plik)
    End Function

    Public Shared Function Uruchom() As frmMain
        Dim frm As New frmMain
        frm.Show()
        CzekajNaAktualizacje(frm)
        Return frm
    End Function

    Public Shared Function Watek(ByVal frm As frmMain) As Threading.Thread
        Return DirectCast(GetType(frmMain).GetField("tr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), Threading.Thread)
    End Function

    Public Shared Sub CzekajNaAktualizacje(ByVal frm As frmMain)
        Czekaj(Function() Not Watek(frm).IsAlive)
    End Sub

    Public Shared Sub Czekaj(ByVal warunek As Func(Of Boolean), Optional ByVal sekundy As Double = 10)
        Dim koniec As Date = Now.AddSeconds(sekundy)
        Do Until warunek() OrElse Now > koniec
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Raises a protected On... event method, as the user's mouse would.
    Public Shared Sub Zdarzenie(ByVal cel As Object, ByVal nazwa As String, ByVal e As EventArgs)
        cel.GetType().GetMethod("On" & nazwa, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(cel, New Object() {e})
    End Sub

    Public Shared Function Mysz(ByVal x As Integer, ByVal y As Integer, Optional ByVal przycisk As MouseButtons = MouseButtons.Left) As MouseEventArgs
        Return New MouseEventArgs(przycisk, 1, x, y, 0)
    End Function

    ' A click on a row of the list bar: the group headers from the top, the selected group's items under its
    ' header, each row 20 pixels high.
    Public Shared Sub KliknijWiersz(ByVal frm As frmMain, ByVal wiersz As Integer)
        Zdarzenie(frm.VsNetListBar1, "MouseDown", Mysz(5, wiersz * 20 + 5))
    End Sub

    ' Once a window of this type is shown (a modal one too), hands it to the action.
    Public Shared Function WOknie(ByVal typ As String, ByVal akcja As Action(Of Form)) As Timer
        Dim zegar As New Timer With {.Interval = 50}
        AddHandler zegar.Tick, Sub()
                                   Dim okno As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = typ AndAlso f.Visible)
                                   If okno Is Nothing Then Return
                                   zegar.Dispose()
                                   akcja(okno)
                               End Sub
        zegar.Start()
        Return zegar
    End Function
End Class
