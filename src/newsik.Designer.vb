Partial Class newsik
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tit As System.Windows.Forms.LinkLabel
    Friend WithEvents desc As System.Windows.Forms.Label
    Friend WithEvents kanal As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tit = New System.Windows.Forms.LinkLabel()
        Me.kanal = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.desc = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'tit
        '
        Me.tit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tit.BackColor = System.Drawing.Color.Transparent
        Me.tit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tit.Location = New System.Drawing.Point(4, 24)
        Me.tit.Name = "tit"
        Me.tit.Size = New System.Drawing.Size(232, 32)
        Me.tit.TabIndex = 0
        Me.tit.TabStop = True
        Me.tit.Text = "LinkLabel1 dfg d fgf fg f f   gg df dfg ffgfgfg fgf f fg rttert"
        Me.tit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tit.UseMnemonic = False
        '
        'kanal
        '
        Me.kanal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.kanal.BackColor = System.Drawing.Color.Transparent
        Me.kanal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.kanal.Location = New System.Drawing.Point(8, 3)
        Me.kanal.Name = "kanal"
        Me.kanal.Size = New System.Drawing.Size(208, 18)
        Me.kanal.TabIndex = 1
        Me.kanal.Text = "Kanał"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.AliceBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button1.Location = New System.Drawing.Point(219, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(16, 16)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "X"
        '
        'desc
        '
        Me.desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.desc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.desc.Location = New System.Drawing.Point(3, 64)
        Me.desc.Name = "desc"
        Me.desc.Size = New System.Drawing.Size(232, 16)
        Me.desc.TabIndex = 3
        Me.desc.Text = "Label2 dfg d gd r r tr doh f fd df df gdf fgr r rtte er t rt r "
        Me.desc.UseMnemonic = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'newsik
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 96)
        Me.Controls.Add(Me.desc)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.kanal)
        Me.Controls.Add(Me.tit)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "newsik"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "newsik"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
