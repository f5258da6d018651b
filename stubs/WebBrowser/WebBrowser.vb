' Stand-in for the framework's WebBrowser, compiled into the help viewer in its place where Mono
' has no browser engine: it shows the text of the local document it is pointed at and raises
' Navigated with the new Url.

Namespace Global.System.Windows.Forms

    Public Class WebBrowser
        Inherits TextBox

        Private mUrl As Uri

        Public Event Navigated As WebBrowserNavigatedEventHandler

        Public Property ScriptErrorsSuppressed As Boolean

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = ScrollBars.Vertical
        End Sub

        Public Property Url() As Uri
            Get
                Return mUrl
            End Get
            Set(ByVal value As Uri)
                mUrl = value
                ' The markup is dropped, so the document's words show as plain text.
                Text = Global.System.Net.WebUtility.HtmlDecode(Global.System.Text.RegularExpressions.Regex.Replace(Global.System.IO.File.ReadAllText(value.LocalPath), "(<[^>]*>\s*)+", vbCrLf)).Trim
                RaiseEvent Navigated(Me, New WebBrowserNavigatedEventArgs(value))
            End Set
        End Property
    End Class

End Namespace
