''' <summary>
''' Holds the shared state of an RSS channel reader and the routines that use it. The state is a
''' settings table, channel names and active flags keyed by address, the last parsed document and
''' rendered page for each address, and a queue of news entries. ReadConfigFile fills the tables
''' from config.xml, and ZapiszWlasciwosci writes them back in the same layout. WatekAktualizacji
''' walks the active channels through CzytajRSS, which loads each feed, compares it with the stored
''' copy, queues entries and renders HTML with SkladajKanal. The notFirstTime flag records whether a
''' full pass has finished, which changes how the first item is queued.
''' </summary>
Module _Shared
#Region " Zmienne "
    ''' <summary>
    ''' Kanal is a value type, so reading it from a Hashtable with CType gives a copy; to change
    ''' Aktywny, store the changed structure back under its address key.
    ''' </summary>
    Public Structure Kanal
        Public PrzyjaznaNazwa As String
        Public Aktywny As Boolean

        Public Sub New(ByVal pn As String, ByVal czyAktywny As Boolean)
            Me.Aktywny = czyAktywny
            Me.PrzyjaznaNazwa = pn
        End Sub

    End Structure

    ''' <summary>
    ''' Settings keyed by strings of the form "section:window:name". Each value is a Boolean,
    ''' Integer or String, depending on how CreateConfigList seeded it or how ReadConfigFile parsed
    ''' it.
    ''' </summary>
    Friend configListy As New Hashtable()
    ''' <summary>
    ''' Maps each feed address (the key) to its Kanal. The key is what CzytajRSS loads and what the
    ''' list bar items carry in Tag.
    ''' </summary>
    Friend KanalyWlasciwosci As New Hashtable()
    ''' <summary>
    ''' Maps an address to the last XmlDocument whose channel CzytajRSS accepted; the entry is
    ''' replaced only when the channel content changes.
    ''' </summary>
    Public Kanaly As New Hashtable()
    ''' <summary>
    ''' Maps an address to the HTML page last built by SkladajKanal for that feed.
    ''' </summary>
    Public Strony As New Hashtable()

    ''' <summary>
    ''' Queue of five-element String arrays: channel name, item title, description, link and a flag.
    ''' The flag is "1" for entries added during the first pass and "0" for later changes.
    ''' </summary>
    Friend DoAktualizacji As New ArrayList()
    ''' <summary>
    ''' Address of the channel whose page WatekAktualizacji rewrites into Ekranik; saved as the
    ''' activechannel parameter.
    ''' </summary>
    Public AktualnyKanal As String

    'FORM MAIN
    Friend mainform As frmMain
    ''' <summary>
    ''' Late-bound object whose Document is closed, written with page HTML and zoomed through its
    ''' element "wszystko", so any object assigned here must expose that member chain at run time.
    ''' </summary>
    Friend Ekranik As Object
    ''' <summary>
    ''' Stays False until WatekAktualizacji completes a pass; while it is False, CzytajRSS queues
    ''' each feed's first item as an initial entry.
    ''' </summary>
    Friend notFirstTime As Boolean
#End Region

#Region "Tworzenie list"


    ''' <summary>
    ''' Seeds the default settings. The count guard returns early when the table already holds more
    ''' than six entries, such as after a full seed of sixteen, because Hashtable.Add throws on a
    ''' key that is already present.
    ''' </summary>
    Public Sub CreateConfigList()
        With configListy
            If .Count > 6 Then Exit Sub
            .Add("common:mainwindow:alwaysontop", False)
            .Add("common:mainwindow:runatstartup", False)
            .Add("common:mainwindow:semitransparence", 100)
            .Add("common:newswindow:show", False)
            .Add("common:newswindow:alwaysontop", False)
            .Add("common:newswindow:description", False)
            .Add("common:newswindow:semitransparence", 100)
            .Add("common:newswindow:autodisappearancetime", 60)
            .Add("common:newswindow:autodisappearance", False)
            .Add("common:channelzoom", "100%")
            .Add("common:mainwindow:x", "150")
            .Add("common:mainwindow:y", "100")
            .Add("common:mainwindow:width", "200")
            .Add("common:mainwindow:height", "450")
            .Add("common:mainwindow:state", "true")
            'Channel param
            .Add("channels:actualizeinterval", "2")
        End With
    End Sub

    ''' <summary>
    ''' Writes config.xml in the current directory as UTF-16, replacing any existing file. The
    ''' layout is a setup root holding a channels element, with one channel element per
    ''' KanalyWlasciwosci entry, then a parameters element of name/value pairs; ReadConfigFile reads
    ''' the same layout back.
    ''' </summary>
    Public Sub ZapiszWlasciwosci()
        Dim writer As New Xml.XmlTextWriter("config.xml", System.Text.Encoding.Unicode)
        With writer
            .WriteStartDocument()
            .WriteComment("Smerfetka's configuration file")
            .WriteComment("You shouldn't nor you have any reason to edit this file.")
            'Najwyzszy tag Setup
            .WriteStartElement("setup")

            'Dla wlasciwosci poszczegolnych kanalow-------------------------------------
            .WriteStartElement("channels")
            Dim i As DictionaryEntry
            For Each i In KanalyWlasciwosci
                .WriteStartElement("channel")
                .WriteAttributeString("name", "", CType(i.Value, Kanal).PrzyjaznaNazwa)
                .WriteAttributeString("address", "", i.Key)

                ' The Boolean is converted to the text "True" or "False", which ReadConfigFile
                ' turns back into a Boolean with CType.
                .WriteAttributeString("active", "", CType(i.Value, Kanal).Aktywny)
                .WriteEndElement()
            Next
            .WriteEndElement()

            ' PARAMETRY APLIKACJI OGOLNO -----------------------------------
            .WriteStartElement("parameters")

            ' Each value is converted to text on its way into writeatrib: Integer 60 becomes "60"
            ' and Boolean False becomes "False", the forms ReadConfigFile recognises on load.
            writeatrib(writer, "channels:actualizeinterval", configListy("channels:actualizeinterval"))

            writeatrib(writer, "common:mainwindow:alwaysontop", configListy("common:mainwindow:alwaysontop"))
            writeatrib(writer, "common:mainwindow:runatstartup", configListy("common:mainwindow:runatstartup"))
            writeatrib(writer, "common:mainwindow:semitransparence", configListy("common:mainwindow:semitransparence"))

            writeatrib(writer, "common:newswindow:show", configListy("common:newswindow:show"))
            writeatrib(writer, "common:newswindow:alwaysontop", configListy("common:newswindow:alwaysontop"))
            writeatrib(writer, "common:newswindow:description", configListy("common:newswindow:description"))

            writeatrib(writer, "common:newswindow:semitransparence", configListy("common:newswindow:semitransparence"))
            writeatrib(writer, "common:newswindow:autodisappearancetime", configListy("common:newswindow:autodisappearancetime"))
            writeatrib(writer, "common:newswindow:autodisappearance", configListy("common:newswindow:autodisappearance"))

            writeatrib(writer, "common:channelzoom", configListy("common:channelzoom"))

            'MainWindow atribtui
            writeatrib(writer, "common:mainwindow:x", configListy("common:mainwindow:x"))
            writeatrib(writer, "common:mainwindow:y", configListy("common:mainwindow:y"))
            writeatrib(writer, "common:mainwindow:width", configListy("common:mainwindow:width"))
            writeatrib(writer, "common:mainwindow:height", configListy("common:mainwindow:height"))
            writeatrib(writer, "common:mainwindow:state", configListy("common:mainwindow:state"))
            ' This key is not among CreateConfigList's defaults; the current channel address is
            ' saved here and ReadConfigFile restores it into AktualnyKanal.
            writeatrib(writer, "common:mainwindow:activechannel", AktualnyKanal)

            .WriteEndElement()
            .WriteEndElement()
            .WriteEndDocument()
            .Close()
        End With
    End Sub
#End Region

#Region "Zapis parametrow aplikacji"
    ''' <summary>
    ''' Writes one parameter element with name and value attributes inside whatever element is
    ''' currently open on the writer.
    ''' </summary>
    Public Sub writeatrib(ByRef xmlwr As Xml.XmlTextWriter, ByVal name As String, ByVal value As String)
        With xmlwr
            .WriteStartElement("parameter")
            .WriteAttributeString("name", "", name)
            .WriteAttributeString("value", "", value)
            .WriteEndElement()
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the list bar. Group 0 lists the active channels by name, with each address in Tag,
    ''' and group 1 lists fixed zoom levels. Channel order follows Hashtable enumeration, not the
    ''' order in config.xml.
    ''' </summary>
    Public Sub TworzToolbar(ByVal t As vbAccelerator.Components.ListBarControl.VSNetListBar)

        t.Groups.Clear()
        Dim i As DictionaryEntry

        t.Groups.Add("Kanały")
        CType(t.Groups(0), vbAccelerator.Components.ListBarControl.ListBarGroup).BackColor = Color.LightSteelBlue

        Dim litem As vbAccelerator.Components.ListBarControl.ListBarItem
        For Each i In KanalyWlasciwosci
            If (CType(i.Value, Kanal).Aktywny = True) Then
                litem = CType(t.Groups(0), vbAccelerator.Components.ListBarControl.ListBarGroup).Items.Add(CType(i.Value, Kanal).PrzyjaznaNazwa)
                litem.Tag = i.Key.ToString()
            End If
        Next

        ' These labels use the same "NNN%" form as the common:channelzoom setting, which
        ' WatekAktualizacji applies as a zoom value.
        t.Groups.Add("Zoom")
        CType(t.Groups(1), vbAccelerator.Components.ListBarControl.ListBarGroup).BackColor = Color.Gold

        With t.Groups(1)
            .Items.Add("200%")
            .Items.Add("150%")
            .Items.Add("125%")
            .Items.Add("112%")
            .Items.Add("100%")
        End With
    End Sub
    ''' <summary>
    ''' Loads config.xml from the current directory into KanalyWlasciwosci and configListy. Load
    ''' throws if the file is missing or malformed, and Add throws if an address repeats or is
    ''' already in the table, so this must run against an empty channel table.
    ''' </summary>
    Public Sub ReadConfigFile()
        Dim p As New Xml.XmlDocument
        p.Load("config.xml")
        Dim adres, nazwa, act As String
        Dim n As Xml.XmlNode

        ' The element indexer returns the first child element named "channels". Each of its
        ' children is read as a channel with name, address and active attributes, and a missing
        ' attribute throws NullReferenceException.
        For Each n In p.DocumentElement("channels")
            nazwa = n.Attributes("name").Value
            adres = n.Attributes("address").Value
            act = n.Attributes("active").Value

            KanalyWlasciwosci.Add(adres, New Kanal(nazwa, CType(act, Boolean)))

        Next
        Dim m As Xml.XmlNode
        Dim name, value As String


        For Each m In p.DocumentElement("parameters")
            name = m.Attributes("name").Value
            value = m.Attributes("value").Value
            ' Types are recovered from text: "60" becomes Integer 60, "False" becomes Boolean
            ' False, and "100%" stays a String. The comparison is case-sensitive, so "true" (the
            ' mainwindow:state default) stays a String, while numeric text such as the x position
            ' "150" comes back as an Integer even though it was seeded as a String.
            If IsNumeric(value) Then
                configListy(name) = Convert.ToInt32(value)
            ElseIf value = "False" OrElse value = "True" Then
                configListy(name) = Convert.ToBoolean(value)
            Else
                configListy(name) = value
            End If
        Next
        AktualnyKanal = CStr(configListy("common:mainwindow:activechannel"))
    End Sub

    ''' <summary>
    ''' Runs one refresh pass over every active channel. CzytajRSS reloads and re-renders each
    ''' channel, and only the one equal to AktualnyKanal is redrawn into Ekranik from its stored
    ''' document.
    ''' </summary>
    Public Sub WatekAktualizacji()
        Dim ke As DictionaryEntry
        For Each ke In KanalyWlasciwosci
            If CType(ke.Value, Kanal).Aktywny Then
                CzytajRSS(CStr(ke.Key))
                ' Kanaly has no key for a feed whose loads have all failed so far; the redraw is
                ' skipped in that case.
                If AktualnyKanal = ke.Key AndAlso Kanaly(ke.Key) IsNot Nothing Then
                    ' Ends the current document stream, then writes the freshly rendered page.
                    Ekranik.Document.close()
                    Ekranik.Document.write(SkladajKanal(GetChanFromDoc(CType(Kanaly(ke.Key), Xml.XmlDocument)), GetCodePage(CType(Kanaly(ke.Key), Xml.XmlDocument))))
                    ' A zoom string such as "125%" is applied to the element named "wszystko",
                    ' which the rendered page must contain.
                    Ekranik.Document.body.all("wszystko").style.zoom = CStr(configListy("common:channelzoom"))
                End If
            End If
        Next
        ' Set only after the loop, so each channel's first load during the first pass still sees
        ' False and queues its initial item.
        notFirstTime = True
    End Sub

#Region "Funkcje XML'owy"
    Public Function GetChanFromDoc(ByVal doc As Xml.XmlDocument) As Xml.XmlNode
        Return doc.DocumentElement("channel")
    End Function
    ''' <summary>
    ''' Returns the encoding named in the XML declaration when the document starts with one, and
    ''' otherwise "utf-16", the header name of Encoding.Unicode.
    ''' </summary>
    Public Function GetCodePage(ByVal doc As Xml.XmlDocument) As String
        If TypeOf doc.FirstChild Is Xml.XmlDeclaration Then
            Return CType(doc.FirstChild, Xml.XmlDeclaration).Encoding
        Else
            Return System.Text.Encoding.Unicode.HeaderName
        End If
    End Function
#End Region

#Region "Odczytywanie RSS"

    ''' <summary>
    ''' Loads a feed from a path or URL. It returns False, leaving stored state untouched, when
    ''' loading fails or the root has no channel child. Otherwise it stores the document the first
    ''' time it sees the feed, or swaps it in and queues the top item when the channel has changed,
    ''' then rebuilds the feed's page in Strony.
    ''' </summary>
    Public Function CzytajRSS(ByVal loc As String) As Boolean
        Dim doc As New Xml.XmlDocument
        Try
            doc.Load(loc)
        Catch ex As Exception
            Return False
        End Try

        Dim kod As String
        If TypeOf doc.FirstChild Is Xml.XmlDeclaration Then
            ' kod comes from the new document's declaration, even when the older stored document
            ' is the one rendered below.
            kod = CType(doc.FirstChild, Xml.XmlDeclaration).Encoding

        Else : kod = System.Text.Encoding.Unicode.HeaderName
        End If
        Dim chan As Xml.XmlNode = doc.DocumentElement("channel")
        If chan Is Nothing Then Return False
        If Not Kanaly.ContainsKey(loc) Then
            Kanaly.Add(loc, doc)
        Else
            ' Both channel texts are encoded to ISO-8859-2 and decoded again before the
            ' comparison. Characters that code page cannot hold all become the same fallback
            ' character, so feeds that differ only in such characters count as unchanged.
            Dim s1 As String = GetChanFromDoc(Kanaly(loc)).InnerXml
            Dim s2 As String = chan.InnerXml
            Dim byte1 As Byte() = System.Text.Encoding.Convert(System.Text.Encoding.Unicode, System.Text.Encoding.GetEncoding("iso-8859-2"), System.Text.Encoding.Unicode.GetBytes(s1))
            Dim byte2 As Byte() = System.Text.Encoding.Convert(System.Text.Encoding.Unicode, System.Text.Encoding.GetEncoding("iso-8859-2"), System.Text.Encoding.Unicode.GetBytes(s2))

            If System.Text.Encoding.GetEncoding("iso-8859-2").GetString(byte1) <> System.Text.Encoding.GetEncoding("iso-8859-2").GetString(byte2) Then
                ' Aktualizuj receives the new channel node before the stored document is replaced,
                ' so the entry it queues reflects the new top item.
                Aktualizuj(loc, chan)
                Kanaly(loc) = doc
            End If
        End If

        ' Renders from Kanaly rather than from doc, so after an unchanged reload the page is
        ' rebuilt from the previously stored document.
        If Strony.ContainsKey(loc) Then _
        Strony(loc) = (_Shared.SkladajKanal(GetChanFromDoc(Kanaly(loc)), kod)) _
        Else Strony.Add(loc, (_Shared.SkladajKanal(GetChanFromDoc(Kanaly(loc)), kod)))

        ' During the first pass, every feed that loads successfully queues its first item with
        ' flag "1", regardless of the newswindow:show setting.
        If Not notFirstTime Then AddToDoAktualizacjiNiePokazuj(loc, chan)

        Return True
    End Function
    ''' <summary>
    ''' Queues the channel's first item as a name, title, description and link entry with flag "1",
    ''' without a duplicate check; nothing is queued when the channel has no item.
    ''' </summary>
    Public Sub AddToDoAktualizacjiNiePokazuj(ByVal loc As String, ByRef node As Xml.XmlNode)
        ' XmlNodeList's indexer returns Nothing for an index past the end, so a channel without
        ' items gives Nothing here instead of throwing.
        Dim itm As Xml.XmlNode = node.SelectNodes("item")(0)

        If Not itm Is Nothing Then


            Dim nazwa As String = CType(KanalyWlasciwosci(loc), Kanal).PrzyjaznaNazwa

            Dim title As String = HimOrNew(itm.SelectSingleNode("title")).InnerText
            Dim link As String = HimOrNew(itm.SelectSingleNode("link")).InnerText
            Dim desc As String = HimOrNew(itm.SelectSingleNode("description")).InnerText
            ' Inside this String array, the Integer 1 becomes the string "1".
            Dim aktualizacja As String() = {nazwa, title, desc, link, 1}
            DoAktualizacji.Add(aktualizacja)
        End If
    End Sub
    ''' <summary>
    ''' Queues the first item of a changed channel with flag "0", but only while
    ''' common:newswindow:show is True. An entry whose name, title, description and link all match
    ''' one already queued is skipped, whatever that entry's flag.
    ''' </summary>
    Public Sub Aktualizuj(ByVal loc As String, ByRef node As Xml.XmlNode)
        If CType(configListy("common:newswindow:show"), Boolean) = True Then

            Dim itm As Xml.XmlNode = node.SelectNodes("item")(0)


            Dim nazwa As String = CType(KanalyWlasciwosci(loc), Kanal).PrzyjaznaNazwa

            If itm Is Nothing Then Exit Sub

            Dim title As String = HimOrNew(itm.SelectSingleNode("title")).InnerText
            Dim link As String = HimOrNew(itm.SelectSingleNode("link")).InnerText
            Dim desc As String = HimOrNew(itm.SelectSingleNode("description")).InnerText
            Dim aktualizacja As String() = {nazwa, title, desc, link, 0}

            Dim znaleziony As Boolean
            Dim ss As String()
            For Each ss In DoAktualizacji
                ' Compares name, title, description and link but leaves out the flag in the fifth
                ' slot, so a first-pass entry blocks the same item when it is later reported as a
                ' change.
                If ss(1) = aktualizacja(1) AndAlso ss(0) = aktualizacja(0) AndAlso ss(2) = aktualizacja(2) AndAlso ss(3) = aktualizacja(3) Then
                    znaleziony = True
                    Exit For
                End If
            Next
            If Not znaleziony Then DoAktualizacji.Add(aktualizacja)
        End If
    End Sub
#End Region


#Region "Funkcje plików"
    Public Function ResText(ByVal ProjectNamespace As String, ByVal file As String) As String
        Dim strm As System.IO.Stream = _
            System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(ProjectNamespace & "." & file)
        Return New System.IO.StreamReader(strm).ReadToEnd()
    End Function


    ''' <summary>
    ''' Creates or overwrites a .lnk file named after name in lnkfolder through the late-bound
    ''' WScript.Shell COM object; the shortcut points at target and uses target's first icon.
    ''' </summary>
    Public Sub CreateShortcut(ByVal lnkfolder As String, ByVal name As String, ByVal target As String, ByVal workingcpath As String)
        Dim WshShell As Object
        Dim oShellLink As Object

        WshShell = CreateObject("WScript.Shell")
        oShellLink = WshShell.CreateShortcut(System.IO.Path.Combine(lnkfolder, name & ".lnk"))

        oShellLink.TargetPath = target
        ' Window style 1 opens the target in a normal window.
        oShellLink.WindowStyle = 1

        ' The ", 0" suffix selects the first icon stored in the target file.
        oShellLink.IconLocation = target & ", 0"
        oShellLink.Description = name
        oShellLink.WorkingDirectory = workingcpath
        oShellLink.Save()
    End Sub

#End Region

#Region "Show RSS in browser"
    ''' <summary>
    ''' Builds the page for one channel from embedded templates. The kanal.html frame receives the
    ''' stylesheet, an optional image block, one tr.html row per non-empty item and the HTML-encoded
    ''' channel title. If the channel lacks a title, link or description child, reading the missing
    ''' node throws and the Catch returns an empty string.
    ''' </summary>
    Public Function SkladajKanal(ByRef node As Xml.XmlNode, ByVal kodowanie As String) As String

        Dim title, link, desc As String
        Try
            title = node.SelectSingleNode("title").InnerText
            link = node.SelectSingleNode("link").InnerXml
            desc = node.SelectSingleNode("description").InnerXml
        Catch
            Return ""
        End Try
        Dim lang As String = HimOrNew(node.SelectSingleNode("language")).InnerXml

        Dim cr As String = HimOrNew(node.SelectSingleNode("copyright")).InnerXml
        Dim editor As String = HimOrNew(node.SelectSingleNode("managingEditor")).InnerXml

        Dim webMaster As String = HimOrNew(node.SelectSingleNode("webMaster")).InnerXml

        Dim pubdate As String = HimOrNew(node.SelectSingleNode("pubDate")).InnerXml
        Dim lastdate As String = HimOrNew(node.SelectSingleNode("lastBuildDate")).InnerXml

        Dim cat As String = HimOrNew(node.SelectSingleNode("category")).InnerXml
        Dim genre As String = HimOrNew(node.SelectSingleNode("generator")).InnerXml
        Dim docs As String = HimOrNew(node.SelectSingleNode("docs")).InnerXml
        Dim ttl As String = HimOrNew(node.SelectSingleNode("ttl")).InnerXml
        Dim image As Xml.XmlNode = HimOrNew(node.SelectSingleNode("image"))
        Dim raiting As Xml.XmlNode = HimOrNew(node.SelectSingleNode("rating"))
        Dim tekst As Xml.XmlNode = HimOrNew(node.SelectSingleNode("textInput"))

        Dim skiph As Xml.XmlNode = HimOrNew(node.SelectSingleNode("skipHours"))

        Dim skipd As Xml.XmlNode = HimOrNew(node.SelectSingleNode("skipDays"))

        Dim clou As Xml.XmlNode = HimOrNew(node.SelectSingleNode("cloud"))

        Dim imagehtml As String
        Dim tr As String
        Dim Codedcontent As String
        Dim Counter As Int16

        ' An image element with no content skips the image block, including the empty placeholder
        ' HimOrNew supplies when image is absent. imagehtml then stays Nothing, and the final
        ' Replace removes the %image% placeholder.
        If Not image.InnerXml = "" Then
            Dim imgheight, imglink, imgdesc, imgtitle As String
            Dim urlnode As Xml.XmlNode = HimOrNew(image.SelectSingleNode("url"))
            Dim img_url As String = urlnode.InnerText
            imgtitle = HimOrNew(image.SelectSingleNode("title"), "Brak tutułu obrazka - Niezgodność ze specyfikacją").InnerText
            imglink = HimOrNew(image.SelectSingleNode("link"), "about:blank").InnerText
            Dim imgwidth As String = HimOrNew(image.SelectSingleNode("width")).InnerText
            imgheight = HimOrNew(image.SelectSingleNode("height")).InnerText
            imgdesc = HimOrNew(image.SelectSingleNode("description")).InnerText

            ' Width and height fall back to 88 and 31 when missing or non-numeric, then are
            ' capped. A width of "300" becomes "144" and a height of "500" becomes "400", while
            ' "60" stays "60".
            If Not IsNumeric(imgwidth) Or imgwidth = "" Then imgwidth = "88"
            If Not IsNumeric(imgheight) Or imgheight = "" Then imgheight = "31"
            imgwidth = Convert.ToString(Math.Min(144, Convert.ToInt32(imgwidth)))
            imgheight = Convert.ToString(Math.Min(400, Convert.ToInt32(imgheight)))
            imagehtml = ResText("Smerfetka", "img.html").Replace("%image_link%", Net.WebUtility.HtmlEncode(imglink)).Replace("%image_description%", Net.WebUtility.HtmlEncode(imgdesc)).Replace("%image_url%", Net.WebUtility.HtmlEncode(img_url)).Replace("%image_width%", imgwidth).Replace("%image_height%", imgheight).Replace("%image_title%", Net.WebUtility.HtmlEncode(imgtitle))
        End If
        tr = ResText("Smerfetka", "tr.html")
        ' Counter counts every item, empty ones included, so row ids such as OpisID3 match the
        ' item's position in the channel.
        For Each X As Xml.XmlNode In node.SelectNodes("item")
            Counter += 1
            If Not X.InnerXml = "" Then

                ' The link calls ShowHideNode with the row id built from Counter, the same id the
                ' tr.html row receives through %identyfikator%.
                Dim plus As String = " <font class='wiecej'><a href='javascript:ShowHideNode(OpisID" & Counter & ")'>(więcej...)</a></font>"
                'title,address,description,copyright,image,
                Dim temat As String = HimOrNew(X.SelectSingleNode("title")).InnerText
                Dim adres As String = HimOrNew(X.SelectSingleNode("link")).InnerText
                Dim opis As String = HimOrNew(X.SelectSingleNode("description")).InnerText

                Dim autor As String = HimOrNew(X.SelectSingleNode("author")).InnerText
                Dim kategoria As String = HimOrNew(X.SelectSingleNode("category")).InnerText
                Dim komentarze As String = HimOrNew(X.SelectSingleNode("comments")).InnerText

                Dim zawartosc As String = HimOrNew(X.SelectSingleNode("enclosure")).InnerText


                Dim identyfikator As String = HimOrNew(X.SelectSingleNode("guid")).InnerText
                Dim dataopub As String = HimOrNew(X.SelectSingleNode("pubDate")).InnerText
                Dim zrodlo As String = HimOrNew(X.SelectSingleNode("source")).InnerText


                ' Items without a description get no expand link.
                If opis = "" Then plus = ""
                ' Codedcontent starts as Nothing and &= treats it as empty; if no item is
                ' non-empty it stays Nothing, and the %zawartosc% placeholder is removed. Title,
                ' description and link are HTML-encoded before substitution, while the expand link
                ' is inserted as markup.
                Codedcontent &= tr.Replace("%temat%", Net.WebUtility.HtmlEncode(temat)).Replace("%plus%", plus).Replace("%opis%", Net.WebUtility.HtmlEncode(opis)).Replace("%identyfikator%", "OpisID" & Counter).Replace("%link%", Net.WebUtility.HtmlEncode(adres))
            End If
        Next

        ' The stylesheet text is inlined into the page in place of %styl%, and the encoded channel
        ' title fills %page_title%.
        Return ResText("Smerfetka", "kanal.html").Replace("%styl%", ResText("Smerfetka", "styl.css")).Replace("%image%", imagehtml).Replace("%zawartosc%", Codedcontent).Replace("%page_title%", Net.WebUtility.HtmlEncode(title))
    End Function

    ' jako ze nie chcialo mi sie pisac nie kombinuj!!!!!!!!! ;*;*
    <Obsolete("SkladajKanal")> Public Function SkladajKanal2(ByRef node As Xml.XmlNode, ByVal kodowanie As String) As String

        ' Older renderer marked Obsolete, pointing to SkladajKanal. It builds the whole page
        ' inline, inserts feed text without HTML encoding, and finally round-trips the page
        ' through the encoding named by kodowanie. As in SkladajKanal, title, link and description
        ' are required.
        Dim title, link, desc As String
        Try
            title = node.SelectSingleNode("title").InnerXml
            link = node.SelectSingleNode("link").InnerXml
            desc = node.SelectSingleNode("description").InnerXml
        Catch
            Return ""
        End Try
        Dim lang As String = HimOrNew(node.SelectSingleNode("language")).InnerXml

        Dim cr As String = HimOrNew(node.SelectSingleNode("copyright")).InnerXml
        Dim editor As String = HimOrNew(node.SelectSingleNode("managingEditor")).InnerXml

        Dim webMaster As String = HimOrNew(node.SelectSingleNode("webMaster")).InnerXml

        Dim pubdate As String = HimOrNew(node.SelectSingleNode("pubDate")).InnerXml
        Dim lastdate As String = HimOrNew(node.SelectSingleNode("lastBuildDate")).InnerXml

        Dim cat As String = HimOrNew(node.SelectSingleNode("category")).InnerXml
        Dim genre As String = HimOrNew(node.SelectSingleNode("generator")).InnerXml
        Dim docs As String = HimOrNew(node.SelectSingleNode("docs")).InnerXml
        Dim ttl As String = HimOrNew(node.SelectSingleNode("ttl")).InnerXml
        Dim image As Xml.XmlNode = HimOrNew(node.SelectSingleNode("image"))
        Dim raiting As Xml.XmlNode = HimOrNew(node.SelectSingleNode("rating"))
        Dim tekst As Xml.XmlNode = HimOrNew(node.SelectSingleNode("textInput"))

        Dim skiph As Xml.XmlNode = HimOrNew(node.SelectSingleNode("skipHours"))

        Dim skipd As Xml.XmlNode = HimOrNew(node.SelectSingleNode("skipDays"))

        Dim clou As Xml.XmlNode = HimOrNew(node.SelectSingleNode("cloud"))

        Dim html As String = "<html><head>" & _
        vbCrLf & "<meta http-equiv=""content-type"" content=""text/html; charset=unicode"">"
        html &= "<style><!-- body { font-family: Arial; font-size: 8pt; border-style: none } .opis { color: black; border-style: solid; border-width:1px; font-size: 9px} .kropka { color: green; font-weight: bold;padding-left: 3px; padding-top:4pt;} .temat{ padding-top:4pt;} .temat a{ color: #000080; text-decoration:none } .temat a:hover {color:green; text-decoration: underline}table  { font-family: Verdana; font-size: 8pt;padding-right: 5px} .topiki{  }  .wiecej a:hover {color: green; text-decoration: none} .wiecej a {color:black;cursor:hand;font-size:9px }.naglowek {font-size: 10pt; font-family: Arial Bold; color: white; filter: progid:DXImageTransform.Microsoft.Gradient(gradientType=1,startColorStr=slategray,endColorStr=#ffffff); width: 100%; margin-top:0 px; padding:1 px; padding-left:3 px; font-weight:bold }body {scrollbar-3dlight-color: steelblue;scrollbar-arrow-color: steelblue;scrollbar-base-color: white; scrollbar-darkshadow-color: white;    scrollbar-face-color: lightsteelblue; scrollbar-highlight-color: white;scrollbar-shadow-color: steelblue;scrollbar-track-color: aliceblue; }-->  </style>"
        html &= "<script language='jscript'>var lastnode =''; function ShowHideNode(node){if(node.style.visibility == ''){node.style.visibility = 'hidden';node.style.position='absolute'; }" _
        & vbTab & "else {node.style.visibility = '';node.style.position='relative';} if(lastnode!='' && node != lastnode){lastnode.style.visibility = 'hidden';lastnode.style.position='absolute'; } lastnode=node;}</script>" & _
        vbCrLf & "</head><body topmargin='0' leftmargin='0' rightmargin='0'><base target='_window'>"

        html &= "<p class='naglowek'>" & title & "</p>"
        ' Unlike SkladajKanal, this reads the url, title and link children of image without
        ' HimOrNew, so an image lacking any of them throws NullReferenceException out of this
        ' function.
        If Not image.InnerXml = "" Then
            Dim urlnode As Xml.XmlNode = image.SelectSingleNode("url")
            Dim img_url As String = urlnode.InnerText
            Dim imgtitle As String = image.SelectSingleNode("title").InnerText
            Dim imglink As String = image.SelectSingleNode("link").InnerText
            Dim imgwidth As String = HimOrNew(image.SelectSingleNode("width")).InnerText
            Dim imgheight As String = HimOrNew(image.SelectSingleNode("height")).InnerText
            Dim imgdesc As String = HimOrNew(image.SelectSingleNode("description")).InnerText

            If Not IsNumeric(imgwidth) Or imgwidth = "" Then imgwidth = "88"
            If Not IsNumeric(imgheight) Or imgheight = "" Then imgheight = "31"
            imgwidth = Convert.ToString(Math.Min(144, Convert.ToInt32(imgwidth)))
            imgheight = Convert.ToString(Math.Min(400, Convert.ToInt32(imgheight)))
            html &= vbCrLf & "<p align=""center"">" & imgtitle & "<br><a link='" & imglink & "' title='" & imgdesc & "'><image src='" & img_url & "' width='" & imgwidth & "' height='" & imgheight & "'></a></p>"
        End If


        html &= vbCrLf & "<table width='100%' class='topiki' cellspacing='0' cellpadding='0'>"
        Dim Counter As Int16
        For Each X As Xml.XmlNode In node.SelectNodes("item")
            Counter += 1
            If Not X.InnerXml = "" Then
                ' Each item produces a visible title row and a hidden description row with id
                ' OpisID plus Counter. ShowHideNode in the page script shows the clicked row and
                ' hides the one shown before.
                Dim tr As String = "<tr><td width='5' class='kropka' align='center'>&nbsp;&bull;</td><td class='temat' colspan='2'>%temat%%plus%</td></tr>" & _
                "<tr id='%identyfikator%' style='visibility:hidden; position:absolute'><td width='0'></td><td class='opis'>%opis%</td><td width='5'></td></tr>"
                Dim plus As String = " <font class='wiecej'><a href='javascript:ShowHideNode(OpisID" & Counter & ")' target='_self'>(więcej...)</a></font>"
                'title,address,description,copyright,image,
                Dim temat As String = HimOrNew(X.SelectSingleNode("title")).InnerText
                Dim adres As String = HimOrNew(X.SelectSingleNode("link")).InnerText
                Dim opis As String = HimOrNew(X.SelectSingleNode("description")).InnerText

                Dim autor As String = HimOrNew(X.SelectSingleNode("author")).InnerText
                Dim kategoria As String = HimOrNew(X.SelectSingleNode("category")).InnerText
                Dim komentarze As String = HimOrNew(X.SelectSingleNode("comments")).InnerText

                Dim zawartosc As String = HimOrNew(X.SelectSingleNode("enclosure")).InnerText


                Dim identyfikator As String = HimOrNew(X.SelectSingleNode("guid")).InnerText
                Dim dataopub As String = HimOrNew(X.SelectSingleNode("pubDate")).InnerText
                Dim zrodlo As String = HimOrNew(X.SelectSingleNode("source")).InnerText


                If opis = "" Then plus = ""
                Dim tekst_temat As String
                ' The title is wrapped in a link only when the item has a link.
                If Not adres = "" Then
                    tekst_temat = "<a class='skrot' href='" & adres & "'>" & temat & "</a>"
                Else : tekst_temat = temat
                End If
                html &= vbCrLf & tr.Replace("%temat%", tekst_temat).Replace("%opis%", opis).Replace("%identyfikator%", "OpisID" & Counter).Replace("%plus%", plus)
            End If
        Next
        html &= vbCrLf & "</table>"


        html &= vbCrLf & "</body></html>"
        ' GetEncoding throws for an unknown name, and this call sits outside the Try. The round
        ' trip encodes the page in that encoding and converts it back to UTF-16, so characters the
        ' encoding cannot hold return as fallback characters; a failed conversion leaves the page
        ' unchanged.
        Dim propert As System.Text.Encoding = System.Text.Encoding.GetEncoding(kodowanie)

        Try
            html = System.Text.Encoding.Unicode.GetString(System.Text.Encoding.Convert(propert, System.Text.Encoding.Unicode, propert.GetBytes(html)))
        Catch
        End Try
        Return html

    End Function


#End Region


    ''' <summary>
    ''' Returns node itself. When node is Nothing, it returns a new element named node, in a
    ''' throwaway document, holding tekst, so callers can read InnerText or InnerXml of optional RSS
    ''' elements without null checks.
    ''' </summary>
    Function HimOrNew(ByVal node As Xml.XmlNode, Optional ByVal tekst As String = "") As Xml.XmlNode
        If node Is Nothing Then
            Dim temp As New Xml.XmlDocument
            Dim newnode As Xml.XmlNode = temp.CreateNode(Xml.XmlNodeType.Element, "", "node", "node")
            ' tekst is parsed as markup, so any default text must be a well-formed fragment; with
            ' the default argument the element is empty.
            newnode.InnerXml = tekst
            Return newnode
        Else : Return node
        End If
    End Function
End Module
