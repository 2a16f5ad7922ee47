' Runs the tray-based main window: it shows an embedded browser (Ekranik) for channel pages, a
' side list bar of channels and zoom levels, a hand-drawn title and resize grip, and a background
' thread (WatekAktualizacji) that a timer restarts on schedule. Load reads configListy before
' anything uses it, waits for the browser to finish loading, and then starts the first thread run.
' Window size, position, zoom and state are written back into configListy as they change, and
' ZapiszWlasciwosci is called on closing. When a run ends, AnimTimer restores the tray icon and
' opens a newsik window for each entry in DoAktualizacji not yet shown.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports vbAccelerator.Components.ListBarControl
Partial Public Class frmMain

    ''' <summary>
    ''' The browser control is a COM ActiveX control, so the UI thread must be single-threaded
    ''' apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    ''' <summary>
    ''' Visual styles are enabled before InitializeComponent so that the controls created there pick
    ''' them up.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Application.EnableVisualStyles()
        Application.DoEvents()
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler VsNetListBar1.MouseLeave, AddressOf VsNetListBar1_MouseLeave
        ' Putting NotifyIcon1 in components ties it to the form's disposal and gives it the
        ' Container that the right-click handler uses.
        components.Add(NotifyIcon1)
    End Sub

    ''' <summary>
    ''' mp is the cursor offset inside the title label while dragging; ws and mp2 hold the form size
    ''' and the screen cursor position when a corner resize starts; mmove is true from grip press to
    ''' release.
    ''' </summary>
    Private mp As New Point, ws As Size, mp2 As Point, mmove As Boolean
    ''' <summary>
    ''' Set while the list bar widens on mouse enter; MouseLeave clears it to cut the animation
    ''' short.
    ''' </summary>
    Private rollupdown As Boolean

    Friend mojnewsik As newsik

#Region " Kod Smerfetki "

    ''' <summary>
    ''' Created once here and started in Load; the timer replaces it with a new thread after it
    ''' stops, because a thread can run only once.
    ''' </summary>
    Dim tr As New Threading.Thread(AddressOf WatekAktualizacji)

    ''' <summary>
    ''' configListy is built and read before the toolbar and window geometry use it, and mainform is
    ''' set first so other code can reach this form.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ImageList1.Images.Add(Me.NotifyIcon1.Icon)

        mainform = Me
        CreateConfigList()
        ReadConfigFile()

        Ekranik.SuspendLayout()
        Ekranik.Navigate2("about:blank")

        TworzToolbar(Me.VsNetListBar1)

        ' Document is not usable while the browser is loading, so messages are pumped until it
        ' leaves that state; the loop also ends if the form is disposed meanwhile.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop While Not Me.Disposing And Ekranik.ReadyState = SHDocVw.tagREADYSTATE.READYSTATE_LOADING
        If Me.Disposing Then Exit Sub

        _Shared.Ekranik = Me.Ekranik

        Me.Width = configListy("common:mainwindow:width")
        Me.Height = configListy("common:mainwindow:height")
        ' Clamps the saved position so the window stays on the primary working area; with right
        ' edge 1280, width 400 and saved x 1000, Left becomes 880.
        Me.Left = Math.Min(configListy("common:mainwindow:x"), Screen.PrimaryScreen.WorkingArea.Right - Width)
        Me.Top = Math.Min(configListy("common:mainwindow:y"), Screen.PrimaryScreen.WorkingArea.Bottom - Height)

        tr.IsBackground = True
        tr.Start()
        Ekranik.Document.write(ResText("Smerfetka", "powitanie.html").Replace("%styl%", ResText("Smerfetka", "styl.css")))
        Ekranik.Select()
        Ekranik.Document.parentWindow.opener = Me
        ' The zoom is applied inside Try, so a page without a "wszystko" element does not stop the
        ' load.
        Try
            Ekranik.Document.body.all("wszystko").style.zoom = CStr(configListy("common:channelzoom"))
        Catch excp As Exception
        End Try

        VsNetListBar1.Groups(0).Items.Sort()
        Me.Opacity = configListy("common:mainwindow:semitransparence") * 0.01
        ' The form starts hidden; Activated then decides, from the saved state, whether it comes
        ' back or stays in the tray.
        Me.Hide()
    End Sub


    Public Sub OpenLoc(ByVal href As String)
        Process.Start(href)
    End Sub

    Private Sub TytulProgramu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TytulProgramu.MouseDown
        mp = New System.Drawing.Point(e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Moves the form by the cursor's travel from where it was pressed in the label, so the grabbed
    ''' point stays under the cursor, and saves the new position.
    ''' </summary>
    Private Sub TytulProgramu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TytulProgramu.MouseMove
        If e.Button = MouseButtons.Left Then
            Me.Location = New Point(Me.Location.X + e.X - mp.X, Me.Location.Y + e.Y - mp.Y)
            configListy("common:mainwindow:x") = Me.Left
            configListy("common:mainwindow:y") = Me.Top
        End If
    End Sub
    ''' <summary>
    ''' The settings dialog is modal, so the toolbar is rebuilt and topmost, opacity and sort are
    ''' reapplied only after it closes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button3.Click
        Dim frmkonfig As New konfig
        frmkonfig.ShowDialog()
        TworzToolbar(Me.VsNetListBar1)

        Me.TopMost = configListy("common:mainwindow:alwaysontop")
        Me.Opacity = configListy("common:mainwindow:semitransparence") * 0.01
        VsNetListBar1.Groups(0).Items.Sort()
    End Sub
    ''' <summary>
    ''' Draws a white band from just past the title text to 78 px from the right edge, then a gold
    ''' area from the left edge to the title end. With the title at left 8 and text width 100, the
    ''' gold polygon is (108,h), (120,10), (120,0), (0,0), (0,h).
    ''' </summary>
    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        Dim msrsize As SizeF = e.Graphics.MeasureString(TytulProgramu.Text, TytulProgramu.Font)
        e.Graphics.FillPolygon( _
        New SolidBrush(Color.White), _
        New Point() {New Point(CInt(msrsize.Width + TytulProgramu.Left), sender.height), _
        New Point(CInt(msrsize.Width + 12 + TytulProgramu.Left), 10), _
        New Point(sender.width - 90, 10), _
        New Point(sender.width - 78, sender.height)})

        e.Graphics.FillPolygon( _
                 New SolidBrush(Color.Gold), _
                 New Point() {New Point(CInt(msrsize.Width + TytulProgramu.Left), sender.height), _
                 New Point(CInt(msrsize.Width + 12 + TytulProgramu.Left), 10), _
                 New Point(CInt(msrsize.Width + 12 + TytulProgramu.Left), 0), _
                 New Point(0, 0), _
                 New Point(0, sender.height)})
    End Sub

    ''' <summary>
    ''' Only the rightmost 15 px act as the resize grip, and only in Normal state.
    ''' </summary>
    Private Sub Panel3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        If e.X >= Panel3.Width - 15 Then
            If WindowState = FormWindowState.Normal Then
                mp2 = MousePosition
                ws = Me.Size
                mmove = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' While resizing, size is the start size plus the cursor's screen travel since the press;
    ''' otherwise the cursor shows whether the pointer is over the grip.
    ''' </summary>
    Private Sub Panel3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
        If mmove Then
            If e.Button = MouseButtons.Left Then
                With MousePosition
                    Me.Width = ws.Width + .X - mp2.X
                    Me.Height = ws.Height + .Y - mp2.Y
                    configListy("common:mainwindow:width") = Me.Width
                    configListy("common:mainwindow:height") = Me.Height
                End With
            End If
            Exit Sub
        End If
        If e.X >= Panel3.Width - 15 AndAlso WindowState = FormWindowState.Normal Then
            Panel3.Cursor = Cursors.SizeNWSE
        Else
            Panel3.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Panel3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
        mmove = False
    End Sub
    Private Sub VsNetListBar1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsNetListBar1.Load
        sender.Parent.Width = Panel5.Width + 1
    End Sub
    ''' <summary>
    ''' Widens the bar's parent in 10 px steps up to 150, pumping messages so MouseLeave can stop
    ''' it. From width 41 the loop sets 41, 51 … 141, and the last line sets 150.
    ''' </summary>
    Private Sub VsNetListBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsNetListBar1.MouseEnter
        rollupdown = True
        Dim i As Short
        For i = sender.Parent.Width To 150 Step 10
            sender.Parent.Width = i
            Application.DoEvents()
            Threading.Thread.Sleep(2)
            If rollupdown = False Then Exit Sub
        Next
        sender.Parent.Width = 150
    End Sub
    ''' <summary>
    ''' Attached in the constructor, not by Handles; it collapses the bar back to Panel5's width
    ''' plus one.
    ''' </summary>
    Private Sub VsNetListBar1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        rollupdown = False
        sender.Parent.Width = Panel5.Width + 1
    End Sub

    ''' <summary>
    ''' Paints the grip in the bottom-right corner; for a 100x20 panel the triangle is (94,19),
    ''' (99,14), (99,19) and the line runs from (91,19) to (99,11).
    ''' </summary>
    Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint
        If WindowState <> FormWindowState.Normal Then Exit Sub
        e.Graphics.Clear(Panel3.BackColor)
        Using windowsb As New SolidBrush(BackColor), pioro As New Pen(BackColor)

            e.Graphics.FillPolygon( _
                windowsb, _
                New Point() {New Point(Panel3.Width - 6, Panel3.Height - 1), _
                             New Point(Panel3.Width - 1, Panel3.Height - 6), _
                             New Point(Panel3.Width - 1, Panel3.Height - 1)})
            e.Graphics.DrawLine( _
                pioro, _
            Panel3.Width - 9, Panel3.Height - 1, Panel3.Width - 1, Panel3.Height - 9)
        End Using

    End Sub

    ''' <summary>
    ''' Repaints the grip after a resize through the same handler; the clip rectangle is passed as
    ''' Nothing, which the handler does not read.
    ''' </summary>
    Private Sub Panel3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.Resize
        Using g As Graphics = Panel3.CreateGraphics
            Me.Panel3_Paint(sender, New PaintEventArgs(g, Nothing))
        End Using
    End Sub


    ''' <summary>
    ''' Group 0 items are channels keyed by Tag into Kanaly, loaded on first use through CzytajRSS;
    ''' if the entry is still Nothing afterwards, the page is left as it is. Group 1 items set the
    ''' zoom from their caption.
    ''' </summary>
    Private Sub VsNetListBar1_ItemClicked(ByVal sender As Object, ByVal e As vbAccelerator.Components.ListBarControl.ItemClickedEventArgs) Handles VsNetListBar1.ItemClicked
        If VsNetListBar1.Groups(0).Items.Contains(e.Item) Then
            If Kanaly(e.Item.Tag) Is Nothing Then
                CzytajRSS(e.Item.Tag)
            End If
            If Kanaly(e.Item.Tag) IsNot Nothing Then
                Ekranik.document.close()
                Ekranik.document.write(SkladajKanal(GetChanFromDoc(Kanaly(e.Item.Tag)), GetCodePage(Kanaly(e.Item.Tag))))
                AktualnyKanal = e.Item.Tag
            End If

        ElseIf VsNetListBar1.Groups(1).Items.Contains(e.Item) Then
            configListy("common:channelzoom") = e.Item.Caption
            Ekranik.document.body.all("wszystko").style.zoom = CStr(configListy("common:channelzoom"))
        End If

        ' Writing a new document replaces the "wszystko" element, so the zoom is applied again
        ' after a channel is shown.
        If VsNetListBar1.Groups(0).Items.Contains(e.Item) OrElse VsNetListBar1.Groups(1).Items.Contains(e.Item) Then
            Ekranik.document.body.all("wszystko").style.zoom = CStr(configListy("common:channelzoom"))
        End If
    End Sub

    Private Sub Timerodthread_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timerodthread.Tick
        Static ticks As Integer
        Dim r As New Random
        ticks += 1

        ' r.Next(0, 2) returns 0 or 1, so with an interval of 5 a run is due after 300 or 301
        ' ticks.
        If ticks >= configListy("channels:actualizeinterval") * 60 + r.Next(0, 2) Then
            Try
                ' A run starts only when no update is in progress. A stopped thread cannot be
                ' restarted, so a new one is made. ticks resets only when a run starts, so a busy
                ' thread is checked again on every tick.
                If Not tr.IsAlive Then
                    If (tr.ThreadState And Threading.ThreadState.Stopped) = Threading.ThreadState.Stopped Then tr = New Threading.Thread(AddressOf WatekAktualizacji)
                    ticks = 0
                    tr.IsBackground = True
                    tr.Start()
                    Me.AnimTimer.Start()
                End If
            Catch ex As Exception
                MsgBox("Error:" & vbCrLf & ex.Message & "    " & tr.ThreadState.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves the window state as false only when minimized, then persists the settings.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        configListy("common:mainwindow:state") = IIf(Me.WindowState = FormWindowState.Minimized, False, True)
        ZapiszWlasciwosci()
    End Sub

#End Region

    Private Sub Ekranik_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ekranik.Enter

    End Sub

    ''' <summary>
    ''' Counts as one extra tick; it starts a run only when the counter has already reached the
    ''' threshold.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Timerodthread_Tick(New Object, New EventArgs)
    End Sub

    ''' <summary>
    ''' A left click toggles between the tray and a normal visible window.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        If e.Button = MouseButtons.Left Then
            If Not Me.Visible Then
                Me.Visible = True
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = FormWindowState.Minimized
                Me.Visible = False
            End If
        ElseIf e.Button = MouseButtons.Right Then
            Dim C As New System.Windows.Forms.Control("", 0, 0, 1, 1)
            ' Container here is the components set filled in the constructor.
            Me.NotifyIcon1.Container.Add(C)
            C.Visible = True
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Button3_Click(Me, New EventArgs)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        button1_Click(Me, New EventArgs)

    End Sub

    Private Sub MenuItem4_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MenuItem4.DrawItem

    End Sub

    ''' <summary>
    ''' Owner-draws these menu items as plain text on white; MenuItem4 also runs its own empty
    ''' DrawItem handler.
    ''' </summary>
    Private Sub MenuItem_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MenuItem2.DrawItem, MenuItem1.DrawItem, MenuItem3.DrawItem, MenuItem4.DrawItem
        Dim g As Graphics = e.Graphics
        g.Clear(Color.White)
        g.DrawString(DirectCast(sender, MenuItem).Text, e.Font, New SolidBrush(e.ForeColor), 0, 0)
    End Sub

    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        If MsgBox("Czy chcesz zakonczyć program?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, "Smerfetka") = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button2.Click
        Me.WindowState = FormWindowState.Minimized
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Cycles the tray icon over images 0 to Count-2; the last image is the original icon added in
    ''' Load. With five images the cycle is 0 to 3, and index 4 is restored once the thread has
    ''' stopped.
    ''' </summary>
    Private Sub AnimTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimTimer.Tick
        Static i As Short = 0
        NotifyIcon1.Icon = System.Drawing.Icon.FromHandle(DirectCast(Me.ImageList1.Images.Item(i), System.Drawing.Bitmap).GetHicon())
        i += 1
        If i = Me.ImageList1.Images.Count - 1 Then i = 0
        If Not tr.IsAlive Then
            mainform.NotifyIcon1.Icon = System.Drawing.Icon.FromHandle(DirectCast(mainform.ImageList1.Images.Item(mainform.ImageList1.Images.Count - 1), System.Drawing.Bitmap).GetHicon())
            mainform.AnimTimer.Stop()
            ' Each entry is a string array whose fifth element marks whether it was shown; since
            ' arrays are references, setting it to "1" changes the stored entry, so it opens a
            ' window only once.
            For Each itm As String() In DoAktualizacji
                If itm(4) = "0" Then
                    itm(4) = "1"
                    Dim mojnewsik As newsik
                    mojnewsik = New newsik(itm(0), itm(1), itm(2), itm(3))
                    mojnewsik.Show()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The button's Text serves as the toggle state; when maximized, the grip is hidden and the
    ''' one-pixel border padding is removed.
    ''' </summary>
    Private Sub Flatbutton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flatbutton1.Click
        If sender.Text = "1" Then
            sender.Text = "2"
            Me.WindowState = FormWindowState.Maximized
            Panel3.Hide()
            Me.DockPadding.All = 0
        Else
            sender.Text = "1"
            Me.WindowState = FormWindowState.Normal
            Panel3.Show()
            Me.DockPadding.All = 1
        End If
    End Sub

    ''' <summary>
    ''' Without a call to MyBase, the VisibleChanged event is never raised.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The saved minimized state applies only on the first activation; topmost is reapplied on
    ''' every activation.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Static hasloadedonce As Boolean
        If Not hasloadedonce AndAlso configListy("common:mainwindow:state") = False Then
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
        End If

        Me.TopMost = configListy("common:mainwindow:alwaysontop")
        hasloadedonce = True
    End Sub
End Class
