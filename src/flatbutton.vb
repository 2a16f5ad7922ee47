' Defines three owner-drawn WinForms controls. flatbutton keeps separate colours for a normal,
' hover and pressed look. Its mouse handlers set currentState and repaint at once, and its Paint
' handler picks that state's colours, fills the control, can draw an outline, and centres the
' text. LabelzBorder and PanelzBorder keep the base drawing and add a one-pixel outline in a
' chosen colour when their own BorderStyle is FixedSingle. Every property setter stores the value
' and calls Invalidate, so a change shows on the next paint.
Option Explicit On 

Public Class flatbutton
    Inherits System.Windows.Forms.Control

''' <summary>
''' MouseEnter sets hover and MouseDown sets down. MouseLeave and MouseUp return to default.
''' </summary>
Public Enum state
    [default]
    hover
    down
End Enum

    Private currentState As state
    ''' <summary>
    ''' Set by the Disposed handler. MouseLeave and MouseUp check it so they do not draw on a
    ''' control that is gone.
    ''' </summary>
    Private meDisposed As Boolean
    Private offs As System.Drawing.Point
    ''' <summary>
    ''' Backs the overridden Text. That property reads and writes only this field, and Paint draws
    ''' the field itself.
    ''' </summary>
    Private tx As String = Name
    ''' <summary>
    ''' c, fc and bc are the normal back, text and border colours. dc, dfc and dbc are the pressed
    ''' ones, and hc, hfc and hbc the hover ones.
    ''' </summary>
    Private c As System.Drawing.Color = System.Drawing.Color.Gray
    Private fc As System.Drawing.Color = System.Drawing.Color.Black
    Private dc As System.Drawing.Color = System.Drawing.Color.Gray
    Private dbc As System.Drawing.Color = System.Drawing.Color.Black
    Private dfc As System.Drawing.Color = System.Drawing.Color.Black
    Private hfc As System.Drawing.Color = System.Drawing.Color.White
    Private hc As System.Drawing.Color = System.Drawing.Color.LightSteelBlue
    Private bc As System.Drawing.Color = System.Drawing.Color.Silver
    Private hbc As System.Drawing.Color = System.Drawing.Color.SlateBlue
    Private bs As Windows.Forms.BorderStyle


    Public Property TextOffset() As System.Drawing.Point
        Get
            Return Me.offs
        End Get
        Set(ByVal Value As System.Drawing.Point)
            Me.offs = Value
            Me.Invalidate()
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return Me.tx
        End Get
        Set(ByVal Value As String)
            Me.tx = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' BackColor and ForeColor expose only the normal-state colours. Paint overwrites
    ''' MyBase.BackColor and MyBase.ForeColor with the current state's colours.
    ''' </summary>
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return Me.c
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.c = Value
            Me.Invalidate()
        End Set
    End Property

    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return Me.fc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.fc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property DownBackColor() As System.Drawing.Color
        Get
            Return Me.dc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.dc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property DownBorderColor() As System.Drawing.Color
        Get
            Return Me.dbc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.dbc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property DownForeColor() As System.Drawing.Color
        Get
            Return Me.dfc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.dfc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property HoverForeColor() As System.Drawing.Color
        Get
            Return Me.hfc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.hfc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property HoverBackColor() As System.Drawing.Color
        Get
            Return Me.hc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.hc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BorderColor() As System.Drawing.Color
        Get
            Return Me.bc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.bc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property HoverBorderColor() As System.Drawing.Color
        Get
            Return Me.hbc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.hbc = Value
            Me.Invalidate()
        End Set
    End Property


    Public Property BorderStyle() As Windows.Forms.BorderStyle
        Get
            Return Me.bs
        End Get
        Set(ByVal Value As Windows.Forms.BorderStyle)
            Me.bs = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Resolves the three colours for currentState, clears the surface, draws the border if asked,
    ''' then centres the text. It serves both real Paint events and the direct InvokePaint calls
    ''' from the mouse handlers.
    ''' </summary>
    Private Sub flatbutton_Paint(ByVal sender As Object, ByVal e As Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As System.Drawing.Graphics = e.Graphics
        ' Hides the field of the same name, so the field is reached as Me.bc.
        Dim bc As Drawing.Color
        Dim fsize As System.Drawing.SizeF

        Select Case currentState
            Case state.default
                MyBase.BackColor = c
                MyBase.ForeColor = fc
                bc = Me.bc
            Case state.down
                MyBase.BackColor = dc
                MyBase.ForeColor = dfc
                bc = Me.dbc
            Case state.hover
                MyBase.BackColor = hc
                MyBase.ForeColor = hfc
                bc = Me.hbc
        End Select

        g.Clear(MyBase.BackColor)
        If Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
            Using p As New System.Drawing.Pen(bc)
                ' The rectangle is one pixel smaller than the control because a one-pixel pen
                ' covers Width+1 pixels. At full size, the right and bottom edges would fall
                ' outside the client area.
                g.DrawRectangle(p, New System.Drawing.Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            End Using
        End If
        ' Using the control size as the layout area lets long text wrap, so fsize is the size of
        ' the wrapped block.
        fsize = g.MeasureString(Me.Text, Me.Font, Me.Size)
        Using b As New System.Drawing.SolidBrush(MyBase.ForeColor)
            ' \ rounds the Single gap to a whole number before halving. With Width 100 and text
            ' width 41.6, the gap 58.4 becomes 58, halved to 29, and then offs.X is added.
            g.DrawString(Me.Text, Me.Font, b, _
                                                            CType((Width - fsize.Width) \ 2 + Me.offs.X, Single), _
                                                            CType((Height - fsize.Height) \ 2 + Me.offs.Y, Single))
        End Using
    End Sub

    ''' <summary>
    ''' Paints at once through a temporary Graphics instead of waiting for Invalidate. Paint never
    ''' reads the clip rectangle, so an empty one is passed.
    ''' </summary>
    Private Sub flatbutton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        currentState = state.hover
        Using g As System.Drawing.Graphics = Me.CreateGraphics
            Me.InvokePaint(Me, New System.Windows.Forms.PaintEventArgs(g, Nothing))
        End Using
    End Sub

    Private Sub flatbutton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        currentState = state.default
        ' The button or its form can be disposed while the mouse is still over it. This check then
        ' skips drawing, because CreateGraphics needs a live control.
        If Not Me.Disposing AndAlso Not Me.meDisposed Then
            Using g As System.Drawing.Graphics = Me.CreateGraphics
                Me.InvokePaint(Me, New System.Windows.Forms.PaintEventArgs(g, Nothing))
            End Using
        End If
    End Sub

    Private Sub flatbutton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        currentState = state.down
        Using g As System.Drawing.Graphics = Me.CreateGraphics
            Me.InvokePaint(Me, New System.Windows.Forms.PaintEventArgs(g, Nothing))
        End Using
    End Sub

    Private Sub flatbutton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        currentState = state.default
        ' Same guard as MouseLeave. WinForms raises Click before MouseUp, so a Click that disposed
        ' the control would otherwise be followed by drawing on it.
        If Not Me.Disposing AndAlso Not Me.meDisposed Then
            Using g As System.Drawing.Graphics = Me.CreateGraphics
                Me.InvokePaint(Me, New System.Windows.Forms.PaintEventArgs(g, Nothing))
            End Using
        End If
    End Sub

    Private Sub flatbutton_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.meDisposed = True
    End Sub

End Class

''' <summary>
''' A Label that draws a one-pixel outline in BorderColor when its own BorderStyle is FixedSingle.
''' </summary>
Public Class LabelzBorder
    Inherits System.Windows.Forms.Label

    Private bc As System.Drawing.Color = System.Drawing.Color.Black
    Private bs As Windows.Forms.BorderStyle

    Public Property BorderColor() As System.Drawing.Color
        Get
            Return Me.bc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.bc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BorderStyle() As Windows.Forms.BorderStyle
        Get
            Return Me.bs
        End Get
        Set(ByVal Value As Windows.Forms.BorderStyle)
            Me.bs = Value
            Me.Invalidate()
        End Set
    End Property

    Private Sub LabelzBorder_Paint(ByVal sender As Object, ByVal e As Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
            Using p As New System.Drawing.Pen(Me.bc)
                e.Graphics.DrawRectangle(p, New System.Drawing.Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            End Using
        End If
    End Sub

End Class

''' <summary>
''' A Panel with the same custom outline.
''' </summary>
Public Class PanelzBorder
    Inherits System.Windows.Forms.Panel

    Private bc As System.Drawing.Color = System.Drawing.Color.Black
    Private bs As Windows.Forms.BorderStyle

    Public Property BorderColor() As System.Drawing.Color
        Get
            Return Me.bc
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.bc = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BorderStyle() As Windows.Forms.BorderStyle
        Get
            Return Me.bs
        End Get
        Set(ByVal Value As Windows.Forms.BorderStyle)
            Me.bs = Value
            ' Forcing the native border off stops the base Panel from drawing its own frame and
            ' shrinking the client area. This keeps the outline at 0,0 on the true edge.
            MyBase.BorderStyle = Windows.Forms.BorderStyle.None
            Me.Invalidate()
        End Set
    End Property

    Private Sub PanelzBorder_Paint(ByVal sender As Object, ByVal e As Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
            Using p As New System.Drawing.Pen(Me.bc)
                e.Graphics.DrawRectangle(p, New System.Drawing.Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            End Using
        End If
    End Sub

End Class
