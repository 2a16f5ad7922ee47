' Shows a small news popup with a channel caption, a clickable title and an optional description,
' stacked top to bottom. The title and description TextChanged handlers measure the wrapped text
' and resize the labels and the window, so the constructor's text assignments also set the height.
' On Load the window goes to the bottom-right of the primary screen, fades in to a configured
' opacity, and can close itself through a tick-counting timer. Dragging the caption moves the
' window.
Option Explicit On 

Public Class newsik

    Private Sub desc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles desc.TextChanged
        ' Measuring at the label's width with unlimited height gives the wrapped height. The form
        ' then ends 5 pixels below the label.
        Dim s As String = DirectCast(sender, Control).Text

        Dim g As Drawing.Graphics = Me.desc.CreateGraphics

        'ustawienie wysokości kontrolki
        Dim sf As New Drawing.StringFormat(Drawing.StringFormatFlags.DisplayFormatControl)
        desc.Height = CType(g.MeasureString(s, desc.Font, New Drawing.SizeF(desc.Width, Single.MaxValue), _
            sf).Height, Integer)
        g.Dispose() : sf.Dispose()

        'zmiana wysokości okna
        Me.Height = desc.Top + desc.Height + 5
    End Sub

    'funkcja zamykająca okienko
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        'close
        Me.Dispose()
    End Sub

 
    ''' <summary>
    ''' Same measuring as for desc, then moves desc to 5 pixels below the title before refitting the
    ''' form. The constructor sets tit before desc, so desc.Top is in place when desc measures.
    ''' </summary>
    Private Sub tit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tit.TextChanged

        Dim s As String = DirectCast(sender, Control).Text

        Dim g As Drawing.Graphics = CType(sender, Control).CreateGraphics
        Dim si As Drawing.SizeF

        'ustawienie wysokości kontrolki
        Dim sf As New Drawing.StringFormat(Drawing.StringFormatFlags.DisplayFormatControl)
        si = g.MeasureString(s, CType(sender, Control).Font, New Drawing.SizeF(CType(sender, Control).Width, Single.MaxValue), _
            sf)
        g.Dispose() : sf.Dispose()
        CType(sender, Control).Height = CType(si.Height(), Integer)
        Me.desc.Top = CType(sender, Control).Top + CType(sender, Control).Height + 5
        'zmiana wysokości okna 
        Me.Height = Me.desc.Top + Me.desc.Height + 5

    End Sub

    Private bc As Color = Color.Black
    Property BorderColor() As Color
        Get
            Return bc
        End Get
        Set(ByVal Value As Color)
            bc = Value
            'redraw
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws the frame and a gold tab behind the caption whose right side slopes over 12 pixels. It
    ''' then adds a gold band along the rest of the top, 12 pixels shorter.
    ''' </summary>
    Private Sub newsik_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using p As New Pen(bc)
            e.Graphics.DrawRectangle(p, New Rectangle(0, 0, Me.Width() - 1, Me.Height - 1))
        End Using

        Dim sSize As Drawing.SizeF
        sSize = e.Graphics.MeasureString(Me.kanal.Text, Me.kanal.Font)


        'Set the Points.
        Dim P1, P2, P3, P4, P5 As Point
        ' With kanal at Left 5, Top 3, Height 20 and text 80 wide, P1 is (85,23), P2 (97,11) and
        ' P3 (97,1). The band then starts at x 97 and is 11 high.
        P1 = New Point(CInt(sSize.Width + Me.kanal.Left), Me.kanal.Height + Me.kanal.Top)
        P2 = New Point(CInt(sSize.Width + 12 + Me.kanal.Left), Me.kanal.Height + Me.kanal.Top - 12)
        P3 = New Point(CInt(sSize.Width + 12 + Me.kanal.Left), 1)
        P4 = New Point(1, 1)
        P5 = New Point(1, Me.kanal.Height + Me.kanal.Top)

        Dim myPoints() As Point = {P1, P2, P3, P4, P5}
        e.Graphics.FillPolygon(Brushes.Gold, myPoints)


        e.Graphics.FillRectangle(Brushes.Gold, CInt(sSize.Width + 12 + Me.kanal.Left), 1, CInt(Me.Width - (sSize.Width + 12 + Me.kanal.Left) - 1), CInt(Me.kanal.Height + Me.kanal.Top - 12))

    End Sub

    Private Sub tit_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles tit.LinkClicked
        Dim link As String = Convert.ToString(Me.tit.Tag)
        If link.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse link.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Process.Start(link)
        End If
        Me.Dispose()
    End Sub

    Friend ttime As Integer

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' ttime counts ticks. Because cnt starts at 1, a ttime below 1 is never reached.
        Static cnt As Integer
        cnt += 1
        If cnt = ttime Then
            Me.Dispose()
        End If
    End Sub

    Sub New()
        Me.New("Wiadomości.Gazeta.pl", "Tytył", "Deskrypcja", Nothing)
    End Sub

    Sub New(ByVal kanal As String, ByVal tit As String, ByVal desc As String, ByVal link As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.kanal.Text = kanal
        Me.tit.Text = tit
        Me.desc.Text = IIf(_Shared.configListy("common:newswindow:description"), desc, "")
        Me.tit.Tag = link
    End Sub

    ''' <summary>
    ''' The fade-in blocks Load and sleeps 30 ms per step. A setting of 85 gives step 4, so opacity
    ''' runs 0 to 0.84 in 22 steps (about 0.66 s) and is then set to 0.85.
    ''' </summary>
    Private Sub newsik_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ustaw pozycję
        Me.Location = New System.Drawing.Point(Windows.Forms.Screen.PrimaryScreen.WorkingArea.Right - Me.Width - 5, Windows.Forms.Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height - 5)

        Me.TopMost = _Shared.configListy("common:newswindow:alwaysontop")
        Me.Opacity = 0

        Me.Show()
        Dim percent, finalPercent, stepPercent As Single

        finalPercent = _Shared.configListy("common:newswindow:semitransparence")
        stepPercent = Int(_Shared.configListy("common:newswindow:semitransparence") / 20)
        ' Any setting below 20 makes stepPercent 0, so Math.Max keeps the loop advancing.
        For percent = 0 To finalPercent Step Math.Max(stepPercent, 1)
            Me.Opacity = percent * (1 / 100)
            Application.DoEvents()
            System.Threading.Thread.Sleep(30)
        Next
        Me.Opacity = _Shared.configListy("common:newswindow:semitransparence") * 0.01
        ' The timer starts only after the fade finishes.
        Me.ttime = _Shared.configListy("common:newswindow:autodisappearancetime")
        Me.Timer1.Enabled = _Shared.configListy("common:newswindow:autodisappearance")
    End Sub

    Private mp As New Point

    Private Sub kanal_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles kanal.MouseDown
        ' Records the press point inside the caption. MouseMove shifts the form by the cursor's
        ' travel from it, keeping that spot under the cursor.
        mp = New Point(e.X, e.Y)
    End Sub

    Private Sub kanal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles kanal.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.Location = New Point(Me.Location.X + e.X - mp.X, Me.Location.Y + e.Y - mp.Y)
        End If
    End Sub

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If DropShadowSupported Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Public Shared ReadOnly Property DropShadowSupported() As Boolean
        Get
            Return IsWindowsXPOrAbove
        End Get
    End Property

    Public Shared ReadOnly Property IsWindowsXPOrAbove() As Boolean
        Get
            Dim osv As OperatingSystem = Environment.OSVersion
            ' Drop shadows need NT version 5.1 (Windows XP) or later. Other platforms return
            ' False.
            IsWindowsXPOrAbove = (osv.Platform = PlatformID.Win32NT) And (osv.Version.CompareTo(New Version(5, 1, 0, 0)) >= 0)
        End Get
    End Property

End Class
