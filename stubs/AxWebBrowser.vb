' Stand-in for Internet Explorer's ActiveX browser control (AxSHDocVw.AxWebBrowser), a renderer
' this machine does not have: a plain read-only text box that shows the text of the file it is
' told to Navigate to. It keeps ISupportInitialize, which XMLView casts it to.
Namespace AxSHDocVw
    Public Class AxWebBrowser
        Inherits System.Windows.Forms.TextBox
        Implements System.ComponentModel.ISupportInitialize

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = System.Windows.Forms.ScrollBars.Both
            WordWrap = False
        End Sub

        Public Sub Navigate(ByVal url As String)
            Dim path As String = url
            If path.StartsWith("file://") Then path = New Uri(path).LocalPath
            Text = System.IO.File.ReadAllText(path)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
