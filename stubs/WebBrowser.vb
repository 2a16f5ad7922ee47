' A plain stand-in for the Internet Explorer web browser ActiveX control (AxSHDocVw.AxWebBrowser), a renderer
' that can't run here. It keeps the HTML written to its document and shows the text of it, without tags, in a
' read-only text box whose font follows the zoom of the element "wszystko". It runs no script and loads nothing.
Imports System.Text.RegularExpressions

Namespace SHDocVw
    Public Enum tagREADYSTATE
        READYSTATE_LOADING = 1
        READYSTATE_COMPLETE = 4
    End Enum
End Namespace

Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits TextBox
        Implements ISupportInitialize

        Private doc As New WebDocument(Me)
        Private ReadOnly baseFont As Font

        Public Property ContainingControl As ContainerControl
        Public Property OcxState As AxHost.State

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = ScrollBars.Vertical
            BackColor = Color.White
            baseFont = Font
        End Sub

        Public ReadOnly Property ReadyState As SHDocVw.tagREADYSTATE
            Get
                Return SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE
            End Get
        End Property

        Public ReadOnly Property Document As Object
            Get
                Return doc
            End Get
        End Property

        Public Sub Navigate2(ByVal url As Object)
            doc = New WebDocument(Me)
            ShowDocument()
        End Sub

        Friend Sub ShowDocument()
            Dim html As String = Regex.Replace(doc.Html, "<(head|script|style)\b[\s\S]*?</\1>", "", RegexOptions.IgnoreCase)
            html = Regex.Replace(html, "\s+", " ")
            html = Regex.Replace(html, "<(br|p|tr|div)\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
            Text = Net.WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]*>", "")).Trim()
            [Select](0, 0)
            Dim zoom As WebElement = doc.all("wszystko")
            Dim scale As Double = If(zoom Is Nothing OrElse Val(zoom.zoom) <= 0, 1, Val(zoom.zoom) / 100)
            Font = New Font(baseFont.FontFamily, CSng(baseFont.Size * scale), baseFont.Style)
            If Parent IsNot Nothing Then Parent.PerformLayout()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' The page's document: write adds to it until close, and the next write starts a new one.
    ' Calls from another thread are carried over to the control's own thread.
    Public Class WebDocument
        Private ReadOnly browser As AxWebBrowser
        Private closed As Boolean
        Private ReadOnly elements As New Dictionary(Of String, WebElement)
        Friend Html As String = ""

        Public Property opener As Object

        Friend Sub New(ByVal browser As AxWebBrowser)
            Me.browser = browser
        End Sub

        Public ReadOnly Property body As WebDocument
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property parentWindow As WebDocument
            Get
                Return Me
            End Get
        End Property

        Public Sub write(ByVal text As String)
            If browser.InvokeRequired Then browser.Invoke(New Action(Of String)(AddressOf write), text) : Return
            If closed Then
                Html = ""
                elements.Clear()
                closed = False
            End If
            Html &= text
            browser.ShowDocument()
        End Sub

        Public Sub close()
            If browser.InvokeRequired Then browser.Invoke(New MethodInvoker(AddressOf close)) : Return
            closed = True
        End Sub

        ' The element with this id in the HTML written so far, or Nothing.
        Public Function all(ByVal id As String) As WebElement
            If browser.InvokeRequired Then Return DirectCast(browser.Invoke(New Func(Of String, WebElement)(AddressOf all), id), WebElement)
            If Not Regex.IsMatch(Html, "\bid\s*=\s*['""]?" & Regex.Escape(id) & "['""\s>]", RegexOptions.IgnoreCase) Then Return Nothing
            If Not elements.ContainsKey(id) Then elements(id) = New WebElement(browser)
            Return elements(id)
        End Function
    End Class

    Public Class WebElement
        Private ReadOnly browser As AxWebBrowser
        Private zoomValue As String = "100%"

        Friend Sub New(ByVal browser As AxWebBrowser)
            Me.browser = browser
        End Sub

        Public ReadOnly Property style As WebElement
            Get
                Return Me
            End Get
        End Property

        Public Property zoom As String
            Get
                Return zoomValue
            End Get
            Set(ByVal value As String)
                If browser.InvokeRequired Then browser.Invoke(New Action(Sub() zoom = value)) : Return
                zoomValue = value
                browser.ShowDocument()
            End Set
        End Property
    End Class

End Namespace
