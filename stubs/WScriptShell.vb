' A small stand-in for the Windows Script Host's shell object (ProgId "WScript.Shell"), which is not here.
' CreateObject("WScript.Shell") makes this class; its shortcuts are written as plain text files.
Imports System.Runtime.InteropServices

Namespace WScript

    <ProgId("WScript.Shell")> Public Class Shell
        Public Function CreateShortcut(ByVal path As String) As Shortcut
            Return New Shortcut(path)
        End Function
    End Class

    Public Class Shortcut
        Private ReadOnly path As String

        Public Property TargetPath As String
        Public Property WindowStyle As Integer
        Public Property IconLocation As String
        Public Property Description As String
        Public Property WorkingDirectory As String

        Friend Sub New(ByVal path As String)
            Me.path = path
        End Sub

        Public Sub Save()
            IO.File.WriteAllLines(path, New String() {
                "TargetPath=" & TargetPath,
                "WindowStyle=" & WindowStyle,
                "IconLocation=" & IconLocation,
                "Description=" & Description,
                "WorkingDirectory=" & WorkingDirectory})
        End Sub
    End Class

End Namespace
