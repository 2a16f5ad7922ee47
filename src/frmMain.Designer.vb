Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TytulProgramu As System.Windows.Forms.Label
    Friend WithEvents VsNetListBar1 As vbAccelerator.Components.ListBarControl.VSNetListBar
    Friend WithEvents PanelzBorder1 As PanelzBorder
    Friend WithEvents Timerodthread As System.Windows.Forms.Timer
    Friend WithEvents Ekranik As AxSHDocVw.AxWebBrowser
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents button1 As flatbutton
    Friend WithEvents button2 As flatbutton
    Friend WithEvents button3 As flatbutton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents AnimTimer As System.Windows.Forms.Timer
    Friend WithEvents Flatbutton1 As flatbutton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Ekranik = New AxSHDocVw.AxWebBrowser
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Flatbutton1 = New flatbutton
        Me.button3 = New flatbutton
        Me.button2 = New flatbutton
        Me.button1 = New flatbutton
        Me.Button4 = New System.Windows.Forms.Button
        Me.TytulProgramu = New System.Windows.Forms.Label
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.VsNetListBar1 = New vbAccelerator.Components.ListBarControl.VSNetListBar
        Me.PanelzBorder1 = New Smerfetka.PanelzBorder
        Me.Timerodthread = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.AnimTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.Ekranik, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.PanelzBorder1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Ekranik)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(326, 422)
        Me.Panel1.TabIndex = 0
        '
        'Ekranik
        '
        Me.Ekranik.ContainingControl = Me
        Me.Ekranik.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Ekranik.Enabled = True
        Me.Ekranik.Location = New System.Drawing.Point(23, 21)
        Me.Ekranik.OcxState = CType(resources.GetObject("Ekranik.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Ekranik.Size = New System.Drawing.Size(303, 391)
        Me.Ekranik.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightSlateGray
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 21)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(23, 391)
        Me.Panel5.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 412)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(326, 10)
        Me.Panel3.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Flatbutton1)
        Me.Panel2.Controls.Add(Me.button3)
        Me.Panel2.Controls.Add(Me.button2)
        Me.Panel2.Controls.Add(Me.button1)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.TytulProgramu)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(326, 21)
        Me.Panel2.TabIndex = 0
        '
        'Flatbutton1
        '
        Me.Flatbutton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Flatbutton1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Flatbutton1.BorderColor = System.Drawing.Color.Gray
        Me.Flatbutton1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Flatbutton1.DownBackColor = System.Drawing.Color.SteelBlue
        Me.Flatbutton1.DownBorderColor = System.Drawing.Color.MidnightBlue
        Me.Flatbutton1.DownForeColor = System.Drawing.Color.White
        Me.Flatbutton1.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Flatbutton1.ForeColor = System.Drawing.Color.Gray
        Me.Flatbutton1.HoverBackColor = System.Drawing.Color.LightSteelBlue
        Me.Flatbutton1.HoverBorderColor = System.Drawing.Color.SteelBlue
        Me.Flatbutton1.HoverForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Flatbutton1.Location = New System.Drawing.Point(271, 2)
        Me.Flatbutton1.Name = "Flatbutton1"
        Me.Flatbutton1.Size = New System.Drawing.Size(16, 16)
        Me.Flatbutton1.TabIndex = 8
        Me.Flatbutton1.Text = "1"
        Me.Flatbutton1.TextOffset = New System.Drawing.Point(-1, -1)
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.button3.BorderColor = System.Drawing.Color.Gray
        Me.button3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.button3.DownBackColor = System.Drawing.Color.SteelBlue
        Me.button3.DownBorderColor = System.Drawing.Color.MidnightBlue
        Me.button3.DownForeColor = System.Drawing.Color.White
        Me.button3.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.button3.ForeColor = System.Drawing.Color.Gray
        Me.button3.HoverBackColor = System.Drawing.Color.LightSteelBlue
        Me.button3.HoverBorderColor = System.Drawing.Color.SteelBlue
        Me.button3.HoverForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.button3.Location = New System.Drawing.Point(253, 2)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(16, 16)
        Me.button3.TabIndex = 7
        Me.button3.Text = "@"
        Me.button3.TextOffset = New System.Drawing.Point(-1, -1)
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.button2.BorderColor = System.Drawing.Color.Gray
        Me.button2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.button2.DownBackColor = System.Drawing.Color.SteelBlue
        Me.button2.DownBorderColor = System.Drawing.Color.MidnightBlue
        Me.button2.DownForeColor = System.Drawing.Color.White
        Me.button2.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.button2.ForeColor = System.Drawing.Color.Gray
        Me.button2.HoverBackColor = System.Drawing.Color.LightSteelBlue
        Me.button2.HoverBorderColor = System.Drawing.Color.SteelBlue
        Me.button2.HoverForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.button2.Location = New System.Drawing.Point(289, 2)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(16, 16)
        Me.button2.TabIndex = 6
        Me.button2.Text = "0"
        Me.button2.TextOffset = New System.Drawing.Point(0, 0)
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.button1.BorderColor = System.Drawing.Color.Gray
        Me.button1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.button1.DownBackColor = System.Drawing.Color.SteelBlue
        Me.button1.DownBorderColor = System.Drawing.Color.MidnightBlue
        Me.button1.DownForeColor = System.Drawing.Color.White
        Me.button1.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.button1.ForeColor = System.Drawing.Color.Gray
        Me.button1.HoverBackColor = System.Drawing.Color.LightSteelBlue
        Me.button1.HoverBorderColor = System.Drawing.Color.SteelBlue
        Me.button1.HoverForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.button1.Location = New System.Drawing.Point(307, 2)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(16, 16)
        Me.button1.TabIndex = 5
        Me.button1.Text = "r"
        Me.button1.TextOffset = New System.Drawing.Point(0, -3)
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(113, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(23, 9)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "Button4"
        Me.Button4.Visible = False
        '
        'TytulProgramu
        '
        Me.TytulProgramu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TytulProgramu.BackColor = System.Drawing.Color.Transparent
        Me.TytulProgramu.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TytulProgramu.ForeColor = System.Drawing.Color.Black
        Me.TytulProgramu.Location = New System.Drawing.Point(6, 2)
        Me.TytulProgramu.Name = "TytulProgramu"
        Me.TytulProgramu.Size = New System.Drawing.Size(254, 20)
        Me.TytulProgramu.TabIndex = 2
        Me.TytulProgramu.Text = ": : Smerfetka"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.ContextMenu1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Smerfetka"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Pokaż"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Konfiguracja"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "Zamknij"
        '
        'VsNetListBar1
        '
        Me.VsNetListBar1.AllowDragGroups = True
        Me.VsNetListBar1.AllowDragItems = True
        Me.VsNetListBar1.BackColor = System.Drawing.Color.Transparent
        Me.VsNetListBar1.CausesValidation = False
        Me.VsNetListBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VsNetListBar1.DrawStyle = vbAccelerator.Components.ListBarControl.ListBarDrawStyle.ListBarDrawStyleOfficeXP
        Me.VsNetListBar1.LargeImageList = Nothing
        Me.VsNetListBar1.Location = New System.Drawing.Point(1, 1)
        Me.VsNetListBar1.Name = "VsNetListBar1"
        Me.VsNetListBar1.SelectOnMouseDown = True
        Me.VsNetListBar1.Size = New System.Drawing.Size(14, 400)
        Me.VsNetListBar1.SmallImageList = Nothing
        Me.VsNetListBar1.TabIndex = 1
        Me.VsNetListBar1.ToolTip = Nothing
        '
        'PanelzBorder1
        '
        Me.PanelzBorder1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelzBorder1.BackColor = System.Drawing.Color.White
        Me.PanelzBorder1.BorderColor = System.Drawing.Color.SlateGray
        Me.PanelzBorder1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelzBorder1.Controls.Add(Me.VsNetListBar1)
        Me.PanelzBorder1.DockPadding.All = 1
        Me.PanelzBorder1.Location = New System.Drawing.Point(0, 22)
        Me.PanelzBorder1.Name = "PanelzBorder1"
        Me.PanelzBorder1.Size = New System.Drawing.Size(16, 402)
        Me.PanelzBorder1.TabIndex = 2
        '
        'Timerodthread
        '
        Me.Timerodthread.Enabled = True
        Me.Timerodthread.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightSlateGray
        Me.ClientSize = New System.Drawing.Size(328, 424)
        Me.Controls.Add(Me.PanelzBorder1)
        Me.Controls.Add(Me.Panel1)
        Me.DockPadding.All = 1
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(250, 400)
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.Text = "Smerfetka"
        Me.Panel1.ResumeLayout(False)
        CType(Me.Ekranik, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.PanelzBorder1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
