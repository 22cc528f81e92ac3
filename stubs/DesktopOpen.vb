' Stands in for Mono's hand-off of a document or link to the desktop. The program opens its help
' page, its outputs in the browser, web links and mail through Process.Start(document); Mono 6.8
' finds xdg-open for such a call but never runs it and throws. This type, compiled into the
' program, wins over the framework's Process for those calls and runs xdg-open on the document,
' as Mono means to.
Namespace System.Diagnostics
    Friend NotInheritable Class Process
        Public Shared Function Start(ByVal fileName As String) As Integer
            Return Shell("xdg-open """ & fileName & """", AppWinStyle.NormalFocus)
        End Function
    End Class
End Namespace
