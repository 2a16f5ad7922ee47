''' <summary>
''' Exercises the main window's mouse handling, tray behaviour and close-and-restart cycle, and the
''' owner-drawn controls, by raising their protected On... methods directly. The first test walks
''' one window through steps in sequence, each starting from the state the previous step left.
''' </summary>
Public Class OknoTests
    Inherits TestSmerfetki

    <Fact>
    Public Sub WindowDragsResizesMaximizesHidesToTrayAndRollsTheListBar()
        Konfiguracja("")
        Dim frm As frmMain = Uruchom()
        Dim start As Point = frm.Location
        ' The drag offset is the difference of the two mouse positions, (30 - 10, 15 - 5) = (20,
        ' 10), added to the starting location.
        Zdarzenie(frm.TytulProgramu, "MouseDown", Mysz(10, 5))
        Zdarzenie(frm.TytulProgramu, "MouseMove", Mysz(30, 15))
        Assert.Equal(New Point(start.X + 20, start.Y + 10), frm.Location)
        Assert.Equal(frm.Left, configListy("common:mainwindow:x"))

        Assert.True(frm.Ekranik.Bottom <= frm.Panel3.Top)
        Dim rozmiar As Size = frm.Size
        ' Resizing follows Cursor.Position, not the event coordinates, which are identical in all
        ' three events; moving the cursor from (500, 500) to (540, 530) grows the window by 40 by
        ' 30.
        Cursor.Position = New Point(500, 500)
        Zdarzenie(frm.Panel3, "MouseDown", Mysz(frm.Panel3.Width - 5, 5))
        Cursor.Position = New Point(540, 530)
        Zdarzenie(frm.Panel3, "MouseMove", Mysz(frm.Panel3.Width - 5, 5))
        Zdarzenie(frm.Panel3, "MouseUp", Mysz(frm.Panel3.Width - 5, 5))
        Assert.Equal(New Size(rozmiar.Width + 40, rozmiar.Height + 30), frm.Size)
        Assert.Equal(frm.Height, configListy("common:mainwindow:height"))

        Zdarzenie(frm.Flatbutton1, "Click", EventArgs.Empty)
        Assert.False(frm.Panel3.Visible)
        Zdarzenie(frm.Flatbutton1, "Click", EventArgs.Empty)
        Assert.True(frm.Panel3.Visible)

        ' button2 hides the window to the tray, and each left press on the tray icon then flips
        ' its visibility.
        Zdarzenie(frm.button2, "Click", EventArgs.Empty)
        Assert.False(frm.Visible)
        Zdarzenie(frm.NotifyIcon1, "MouseDown", Mysz(0, 0))
        Assert.True(frm.Visible)
        Zdarzenie(frm.NotifyIcon1, "MouseDown", Mysz(0, 0))
        Assert.False(frm.Visible)
        ' After a right press on the icon, the tray menu's first item is what shows the window
        ' again.
        Zdarzenie(frm.NotifyIcon1, "MouseDown", Mysz(0, 0, MouseButtons.Right))
        frm.MenuItem1.PerformClick()
        Assert.True(frm.Visible)

        ' Entering the list bar widens its bordered panel to 150 pixels; leaving shrinks it to one
        ' pixel wider than Panel5.
        Zdarzenie(frm.VsNetListBar1, "MouseEnter", EventArgs.Empty)
        Assert.Equal(150, frm.PanelzBorder1.Width)
        Zdarzenie(frm.VsNetListBar1, "MouseLeave", EventArgs.Empty)
        Assert.Equal(frm.Panel5.Width + 1, frm.PanelzBorder1.Width)
    End Sub

    <Fact>
    Public Sub CloseAsksFirstThenSavesAndTheNextStartRestores()
        Konfiguracja(Kanal("Lokalny", Feed("l.xml", "Kanał lokalny", "Wiadomość|http://example.com/")))
        Dim frm As frmMain = Uruchom()
        KliknijWiersz(frm, 1)
        KliknijWiersz(frm, 2)  ' "Zoom"
        KliknijWiersz(frm, 4)  ' "125%"
        ' Declared outside the loop, so For Each reuses this variable and the lambda reads its
        ' current answer when the message box appears.
        Dim odpowiedz As DialogResult = DialogResult.No
        For Each odpowiedz In {DialogResult.No, DialogResult.Yes}
            WOknie("MessageBoxForm", Sub(pytanie) pytanie.DialogResult = odpowiedz)
            frm.MenuItem4.PerformClick()  ' "Zamknij"
            ' No must leave the window open and Yes must close it; a closed window counts whether
            ' disposed or only without its handle.
            Assert.Equal(odpowiedz = DialogResult.Yes, frm.IsDisposed OrElse Not frm.Created)
        Next

        ' Under Xvfb there is no window manager to minimize the window, so the state "minimized at close"
        ' is written here as closing writes it.
        IO.File.WriteAllText("config.xml", IO.File.ReadAllText("config.xml").Replace("state"" value=""True", "state"" value=""False"), Text.Encoding.Unicode)
        ' Clearing the shared state makes the next start read everything back from config.xml, as
        ' a fresh process would.
        NowyProces()
        frm = Uruchom()
        Assert.Equal(IO.Path.GetFullPath("l.xml"), AktualnyKanal)
        Assert.Equal("125%", configListy("common:channelzoom"))
        Assert.Contains("Kanał lokalny", frm.Ekranik.Text)
        Assert.Equal("125%", frm.Ekranik.Document.body.all("wszystko").style.zoom)
        Assert.Equal(False, configListy("common:mainwindow:state"))
        Zdarzenie(frm, "Activated", EventArgs.Empty)  ' as a window manager activates the new window
        ' With state False read back, the first activation hides the window to the tray.
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub DrawnControlsPaintTheirStatesAndBorders()
        Dim okno As New Form
        ' Empty text keeps the centre pixel free of glyphs, so it shows only the current back
        ' colour.
        Dim przycisk As New flatbutton With {.BackColor = Color.White, .HoverBackColor = Color.Yellow, .DownBackColor = Color.Blue,
                                             .BorderColor = Color.Red, .BorderStyle = BorderStyle.FixedSingle, .Size = New Size(40, 20), .Text = ""}
        Dim panel As New PanelzBorder With {.BackColor = Color.White, .BorderColor = Color.Green, .BorderStyle = BorderStyle.FixedSingle, .Top = 30}
        Dim etykieta As New LabelzBorder With {.BackColor = Color.White, .BorderColor = Color.Navy, .BorderStyle = BorderStyle.FixedSingle, .Top = 140}
        okno.Controls.AddRange({przycisk, panel, etykieta})
        okno.Show()
        ' Returns the corner pixel, where a border is drawn, and the centre pixel, which shows the
        ' fill.
        Dim kolory = Function(c As Control)
                         Dim obraz As New Bitmap(c.Width, c.Height)
                         c.DrawToBitmap(obraz, New Rectangle(Point.Empty, c.Size))
                         Return {obraz.GetPixel(0, 0).ToArgb(), obraz.GetPixel(c.Width \ 2, c.Height \ 2).ToArgb()}
                     End Function
        Assert.Equal({Color.Red.ToArgb(), Color.White.ToArgb()}, kolory(przycisk))
        Zdarzenie(przycisk, "MouseEnter", EventArgs.Empty)
        Assert.Equal(Color.Yellow.ToArgb(), kolory(przycisk)(1))
        Zdarzenie(przycisk, "MouseDown", Mysz(5, 5))
        Assert.Equal(Color.Blue.ToArgb(), kolory(przycisk)(1))
        Zdarzenie(przycisk, "MouseUp", Mysz(5, 5))
        ' Releasing returns to BackColor, not the hover colour, even though no MouseLeave came
        ' first.
        Assert.Equal(Color.White.ToArgb(), kolory(przycisk)(1))
        Assert.Equal({Color.Green.ToArgb(), Color.White.ToArgb()}, kolory(panel))
        Assert.Equal({Color.Navy.ToArgb(), Color.White.ToArgb()}, kolory(etykieta))
        panel.BorderStyle = BorderStyle.None
        Assert.Equal(Color.White.ToArgb(), kolory(panel)(0))
    End Sub

End Class
