Imports System.Net

''' <summary>
''' Each test writes a configuration with Konfiguracja, usually starts the main window with Uruchom
''' and then drives it through helpers of TestSmerfetki. In the list bar, row 0 is the "Kanały"
''' header and row 1 its first channel.
''' </summary>
Public Class KanalyTests
    Inherits TestSmerfetki

    ' The feed that a local http server hands out; a test changes it between two updates.
    Private Class Serwer
        Implements IDisposable
        Private ReadOnly listener As New HttpListener
        Public Tresc As String
        Public Zwloka As Integer
        Public ReadOnly Adres As String

        Public Sub New()
            ' Port 0 lets the system pick a free local port. The socket is stopped again so that
            ' the HttpListener can bind that port.
            Dim wolny As New Sockets.TcpListener(IPAddress.Loopback, 0)
            wolny.Start()
            Adres = "http://localhost:" & CType(wolny.LocalEndpoint, IPEndPoint).Port & "/feed.xml"
            wolny.Stop()
            listener.Prefixes.Add(Adres.Replace("feed.xml", ""))
            listener.Start()
            listener.BeginGetContext(AddressOf Odpowiedz, Nothing)
        End Sub

        Private Sub Odpowiedz(ByVal wynik As IAsyncResult)
            ' After Dispose closes the listener, the pending BeginGetContext callback still runs.
            ' This check returns before EndGetContext is called on a closed listener.
            If Not listener.IsListening Then Return
            Dim ctx As HttpListenerContext = listener.EndGetContext(wynik)
            ' The next request is accepted before this one sleeps, so a second download during a
            ' slow reply is still served.
            listener.BeginGetContext(AddressOf Odpowiedz, Nothing)
            Threading.Thread.Sleep(Zwloka)
            Dim dane() As Byte = Text.Encoding.UTF8.GetBytes(Tresc)
            ctx.Response.ContentType = "text/xml"
            ctx.Response.OutputStream.Write(dane, 0, dane.Length)
            ctx.Response.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Close()
        End Sub
    End Class

    <Fact>
    Public Sub ClickOnChannelShowsItsPage()
        ' Each item string is split on "|" into title, link and an optional description, as the
        ' assertions below use them; the second item has no description.
        Konfiguracja(Kanal("Lokalny", Feed("l.xml", "Kanał lokalny", "Pierwsza|http://example.com/1|Opis pierwszej", "Druga|http://example.com/2")))
        Dim frm As frmMain = Uruchom()
        KliknijWiersz(frm, 1)
        Assert.Contains("Kanał lokalny", frm.Ekranik.Text)
        Assert.Contains("Pierwsza", frm.Ekranik.Text)
        Assert.Contains("Opis pierwszej", frm.Ekranik.Text)
        Assert.Equal(IO.Path.GetFullPath("l.xml"), AktualnyKanal)
    End Sub

    <Fact>
    Public Sub ClickOnZoomZoomsThePageAndTheZoomIsKept()
        Konfiguracja(Kanal("Lokalny", Feed("l.xml", "Kanał lokalny", "Pierwsza|http://example.com/1")))
        Dim frm As frmMain = Uruchom()
        Dim przed As Single = frm.Ekranik.Font.Size
        KliknijWiersz(frm, 2)  ' the "Zoom" header
        ' Clicking the Zoom header selects that group, so its items now follow its header and row
        ' 3 is the first of them.
        KliknijWiersz(frm, 3)  ' "150%"
        Assert.Equal("150%", configListy("common:channelzoom"))
        ' The browser stub scales its base font by zoom / 100, so "150%" makes the text 1.5 times
        ' larger, compared to one decimal place.
        Assert.Equal(przed * 1.5, frm.Ekranik.Font.Size, 1)
        KliknijWiersz(frm, 0)  ' "Kanały" again, then the channel: its new page keeps the zoom
        KliknijWiersz(frm, 1)
        Assert.Equal("150%", frm.Ekranik.Document.body.all("wszystko").style.zoom)
    End Sub

    <Fact>
    Public Sub UnreadableChannelLeavesThePageAsItIs()
        Konfiguracja(Kanal("Brak", "brak.xml"))
        Dim frm As frmMain = Uruchom()
        KliknijWiersz(frm, 1)
        ' The missing file leaves the welcome page shown, and CzytajRSS reports False for it.
        Assert.Contains("Witaj w Smerfetce", frm.Ekranik.Text)
        Assert.False(CzytajRSS("brak.xml"))
        ' The update thread is made to treat the unreadable file as the shown channel and must
        ' keep the old page.
        AktualnyKanal = "brak.xml"  ' the shown channel can't be read: the update leaves the page as it is
        WatekAktualizacji()
        Assert.Contains("Witaj w Smerfetce", frm.Ekranik.Text)
        IO.File.WriteAllText("atom.xml", "<feed xmlns='http://www.w3.org/2005/Atom'><title>Atom</title></feed>")
        Assert.False(CzytajRSS("atom.xml"))  ' no RSS channel in it
    End Sub

    <Fact>
    Public Sub BackgroundUpdateRewritesTheShownHttpChannelAndPopsUpItsNews()
        ' Using closes the listener even when an assertion fails, so no listener is left running
        ' after the test.
        Using serwer As New Serwer
            serwer.Tresc = IO.File.ReadAllText(Feed("f.xml", "Serwowany", "Stara|http://example.com/s"))
            ' The active channel is the server address, so its page is fetched at start-up. A
            ' semitransparence of 80 should give the news window an Opacity of 0.8, and the time
            ' of 2 should close it before the final wait ends.
            Konfiguracja(Kanal("Serwowany kanał", serwer.Adres), "common:mainwindow:activechannel=" & serwer.Adres,
                      "common:newswindow:show=True", "common:newswindow:description=True", "common:newswindow:semitransparence=80",
                      "common:newswindow:autodisappearance=True", "common:newswindow:autodisappearancetime=2")
            Dim frm As frmMain = Uruchom()
            Czekaj(Function() frm.Ekranik.Text.Contains("Stara"))
            Assert.Contains("Stara", frm.Ekranik.Text)

            serwer.Tresc = IO.File.ReadAllText(Feed("f.xml", "Serwowany", "Nowa|http://example.com/n|Opis nowej", "Stara|http://example.com/s"))
            ' A one-second delay keeps the next update busy, and an interval of 0 starts it at
            ' once. AnimTimer running is the sign that it has begun.
            serwer.Zwloka = 1000
            configListy("channels:actualizeinterval") = 0
            Czekaj(Function() frm.AnimTimer.Enabled)
            Dim blad As String = Nothing  ' the interval elapses again while the update still runs: no second start
            ' Any MessageBoxForm that opens has its title recorded and is closed, so blad stays
            ' Nothing only if no message box appears.
            Dim zegar As Timer = WOknie("MessageBoxForm", Sub(okno)
                                                              blad = okno.Text
                                                              okno.Close()
                                                          End Sub)
            ' Clicking Button4 while the slow update runs must not start a second one or report an
            ' error.
            Zdarzenie(frm.Button4, "Click", EventArgs.Empty)
            zegar.Dispose()
            Assert.Null(blad)
            configListy("channels:actualizeinterval") = 100
            ' The timer still runs here because the server is still holding the reply.
            Assert.True(frm.AnimTimer.Enabled)
            Dim okienko As newsik = Nothing
            ' The news window fades in, so the wait lasts until its Opacity reaches the configured
            ' 0.8.
            Czekaj(Function()
                       okienko = Application.OpenForms.OfType(Of newsik)().FirstOrDefault()
                       Return okienko IsNot Nothing AndAlso okienko.Opacity >= 0.8
                   End Function)
            ' By the time the news window is shown, the update has ended and the animation timer
            ' is off.
            Assert.False(frm.AnimTimer.Enabled)
            Assert.Contains("Nowa", frm.Ekranik.Text)
            Assert.Equal("Serwowany kanał", okienko.kanal.Text)
            Assert.Equal("Nowa", okienko.tit.Text)
            Assert.Equal("Opis nowej", okienko.desc.Text)
            Assert.Equal(0.8, okienko.Opacity, 2)
            Assert.False(okienko.TopMost)
            Czekaj(Function() okienko.IsDisposed, 5)
            Assert.True(okienko.IsDisposed)
            End Using
    End Sub

    <Fact>
    Public Sub PageLinkCallsOpenLocOfTheMainWindowWhichOpensIt()
        Dim plik As String = Skrypt()
        Konfiguracja(Kanal("Lokalny", Feed("l.xml", "Kanał", "Wiadomość|" & plik)))
        Dim frm As frmMain = Uruchom()
        KliknijWiersz(frm, 1)
        ' The page's link must keep the item address in href and call window.opener.OpenLoc on
        ' click, so the regex takes the href from that pattern.
        Dim link As String = Text.RegularExpressions.Regex.Match(Strony(AktualnyKanal), "href='([^']*)' onclick='window.opener.OpenLoc\(this.href\)").Groups(1).Value
        Assert.Equal(plik, link)
        ' In the browser stub parentWindow is the document itself. Calling OpenLoc on its opener
        ' does what the page's onclick would do.
        frm.Ekranik.Document.parentWindow.opener.OpenLoc(link)
        Czekaj(Function() IO.File.Exists("otwarty"))
        Assert.True(IO.File.Exists("otwarty"))
    End Sub

    <Fact>
    Public Sub ChannelPageHoldsTitleImageItemsAndDescriptions()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<rss><channel><title>Tytuł</title><link>l</link><description>d</description>" &
                    "<image><url>http://example.com/i.png</url><title>Obrazek</title><link>http://example.com/</link><width>300</width><height>x</height></image>" &
                    "<item><title>Z opisem</title><link>http://example.com/1</link><description>Opis</description></item>" &
                    "<item><title>Bez opisu</title><link>http://example.com/2</link></item>" &
                    "<item><title>&lt;b&gt;Gruby&lt;/b&gt;</title><link>http://example.com/3' onclick='x</link><description>&lt;script&gt;x()&lt;/script&gt;</description></item></channel></rss>")
        ' An image width of 300 and an unreadable height "x" both come out as the fixed 144 and
        ' 31.
        Dim strona As String = SkladajKanal(GetChanFromDoc(doc), GetCodePage(doc))
        Assert.Contains("<div id='wszystko'>", strona)
        Assert.Contains("<p class='naglowek'>Tytuł</p>", Net.WebUtility.HtmlDecode(strona))
        Assert.Contains("Obrazek<br><a link='http://example.com/' title=''><image src='http://example.com/i.png' width='144' height='31'>", strona)
        ' Only an item with a description gets the "wiecej" link and a hidden row OpisID1 that
        ' ShowHideNode toggles; "Bez opisu" gets neither.
        Assert.Contains("href='http://example.com/1' onclick='window.opener.OpenLoc(this.href); return false;'>Z opisem</a> <font class='wiecej'><a href='javascript:ShowHideNode(OpisID1)'>", strona)
        Assert.Contains("<tr id='OpisID1' style='visibility:hidden; position:absolute'><td width='0'></td><td class='opis'>Opis</td>", strona)
        Assert.Contains(">Bez opisu</a></td>", strona)
        Assert.Contains("function ShowHideNode(node)", strona)
        ' Quotes in the link are encoded as &#39;, so the injected onclick stays inside href.
        ' Markup in the title and description stays encoded instead of being turned into tags.
        Assert.Contains("href='http://example.com/3&#39; onclick=&#39;x' onclick='window.opener.OpenLoc(this.href); return false;'>&lt;b&gt;Gruby&lt;/b&gt;</a>", strona)
        Assert.Contains("<td class='opis'>&lt;script&gt;x()&lt;/script&gt;</td>", strona)
        doc.LoadXml("<rss><channel><link>l</link><description>d</description></channel></rss>")
        ' A channel without a title gives an empty page.
        Assert.Equal("", SkladajKanal(GetChanFromDoc(doc), ""))
    End Sub

    <Fact>
    Public Sub NewsAreQueuedOnlyWithNewsWindowsOnAndOnlyOnce()
        Konfiguracja(Kanal("K", "k.xml"))
        CreateConfigList()
        ReadConfigFile()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<rss><channel><item><title>T</title><link>http://example.com/</link></item></channel></rss>")
        ' With the news window setting off, the update queues nothing.
        Aktualizuj("k.xml", GetChanFromDoc(doc))
        Assert.Empty(DoAktualizacji)
        configListy("common:newswindow:show") = True
        Aktualizuj("k.xml", GetChanFromDoc(doc))
        ' The same item seen twice is queued once. An entry holds channel name, title, empty
        ' description, link and "0".
        Aktualizuj("k.xml", GetChanFromDoc(doc))
        Assert.Equal({"K", "T", "", "http://example.com/", "0"}, DirectCast(DoAktualizacji.Item(0), String()))
        Assert.Equal(1, DoAktualizacji.Count)
    End Sub

    <Fact>
    Public Sub NewsWindowMovesByItsLabelAndClosesOnXOrOnItsTitle()
        ' Only the news window settings are given, with no channel. A semitransparence of 10
        ' should give an Opacity of 0.1.
        Konfiguracja("", "common:newswindow:alwaysontop=True", "common:newswindow:semitransparence=10")
        CreateConfigList()
        ReadConfigFile()
        Dim okienko As New newsik("Kanał", "Tytuł", "Opis", Skrypt())
        okienko.Show()
        Assert.True(okienko.TopMost)
        Assert.Equal(0.1, okienko.Opacity, 2)
        ' The description setting is not on here, so "Opis" is not shown.
        Assert.Equal("", okienko.desc.Text)
        Dim miejsce As Point = okienko.Location
        ' Pressing at (5, 5) and moving to (15, 25) shifts the window by the difference (10, 20).
        Zdarzenie(okienko.kanal, "MouseDown", Mysz(5, 5))
        Zdarzenie(okienko.kanal, "MouseMove", Mysz(15, 25))
        Assert.Equal(New Point(miejsce.X + 10, miejsce.Y + 20), okienko.Location)
        ' Clicking the title closes the window. The link from Skrypt is no http link and must not
        ' be opened, which the one-unit wait checks.
        Zdarzenie(okienko.tit, "LinkClicked", New LinkLabelLinkClickedEventArgs(okienko.tit.Links(0)))
        Assert.True(okienko.IsDisposed)
        Czekaj(Function() IO.File.Exists("otwarty"), 1)
        Assert.False(IO.File.Exists("otwarty"))  ' only http(s) links are opened

        okienko = New newsik("Kanał", "Tytuł", "Opis", "http://example.com/")
        okienko.Show()
        ' Button1, the close button, disposes the window without any link being clicked.
        okienko.Button1.PerformClick()
        Assert.True(okienko.IsDisposed)
    End Sub

End Class
