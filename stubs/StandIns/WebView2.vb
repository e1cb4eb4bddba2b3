' Stand-in for the WebView2 browser control and the Microsoft.Web.WebView2.Core types the program
' uses (the real control needs the Edge runtime, a renderer this machine has not got). Navigating
' downloads the page with WebClient, keeps the history for GoBack/GoForward, raises
' CoreWebView2InitializationCompleted and NavigationCompleted, and paints the address and the text
' of the page. ExecuteScriptAsync answers "document.documentElement.outerHTML" from the loaded page.
Imports System.ComponentModel
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading.Tasks

Namespace Microsoft.Web.WebView2.Core
    Public Class CoreWebView2InitializationCompletedEventArgs
        Inherits EventArgs
        Public ReadOnly Property IsSuccess As Boolean = True
    End Class

    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Public Sub New(ok As Boolean)
            IsSuccess = ok
        End Sub
        Public ReadOnly Property IsSuccess As Boolean
    End Class

    Public Class CoreWebView2
        Private ReadOnly _owner As WinForms.WebView2
        Private ReadOnly _history As New List(Of Uri)
        Private _index As Integer = -1
        Friend Html As String = ""

        Friend Sub New(owner As WinForms.WebView2)
            _owner = owner
        End Sub

        Public ReadOnly Property Source As String
            Get
                Return If(_index < 0, "about:blank", _history(_index).ToString())
            End Get
        End Property

        Public ReadOnly Property CanGoBack As Boolean
            Get
                Return _index > 0
            End Get
        End Property

        Public ReadOnly Property CanGoForward As Boolean
            Get
                Return _index < _history.Count - 1
            End Get
        End Property

        Public Sub Navigate(uri As String)
            Dim target As Uri = Nothing
            If Not System.Uri.TryCreate(uri.Replace("\", "/"), UriKind.Absolute, target) AndAlso
               Not System.Uri.TryCreate("http://" & uri, UriKind.Absolute, target) Then target = New Uri("about:invalid")
            _history.RemoveRange(_index + 1, _history.Count - _index - 1)
            _history.Add(target)
            _index = _history.Count - 1
            ' Load runs before Navigate returns, so NavigationCompleted is raised inside this
            ' call, while the real control navigates asynchronously and raises the event later.
            Load()
        End Sub

        Public Sub GoBack()
            If CanGoBack Then _index -= 1 : Load()
        End Sub

        Public Sub GoForward()
            If CanGoForward Then _index += 1 : Load()
        End Sub

        Public Sub Reload()
            If _index >= 0 Then Load()
        End Sub

        Public Sub [Stop]()
        End Sub

        Public Function ExecuteScriptAsync(javaScript As String) As Task(Of String)
            If javaScript.Trim() = "document.documentElement.outerHTML" Then
                Return Task.FromResult(JsonQuote(Html))
            End If
            ' Every other script gets "null" without being run, where the real control runs the
            ' script and returns its result as JSON.
            Return Task.FromResult("null")
        End Function

        ' The script result comes back as JSON, so a string arrives quoted and escaped.
        Private Shared Function JsonQuote(s As String) As String
            Dim sb As New Text.StringBuilder("""")
            For Each c As Char In s
                Select Case c
                    Case """"c : sb.Append("\""")
                    Case "\"c : sb.Append("\\")
                    Case ControlChars.Cr : sb.Append("\r")
                    Case ControlChars.Lf : sb.Append("\n")
                    Case ControlChars.Tab : sb.Append("\t")
                    Case "<"c : sb.Append("\u003C")
                    Case Else
                        If AscW(c) < 32 Then sb.Append("\u" & AscW(c).ToString("x4")) Else sb.Append(c)
                End Select
            Next
            Return sb.Append("""").ToString()
        End Function

        Private Sub Load()
            Dim uri = _history(_index)
            Dim ok As Boolean = True
            Try
                If uri.Scheme = "about" Then
                    Html = ""
                    ok = uri.AbsolutePath <> "invalid"
                ElseIf uri.IsFile Then
                    Html = IO.File.ReadAllText(uri.LocalPath)
                Else
                    Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                        Html = client.DownloadString(uri)
                    End Using
                End If
            Catch ex As Exception
                Html = "<html><body>" & WebUtility.HtmlEncode(ex.Message) & "</body></html>"
                ok = False
            End Try
            _owner.Loaded(uri, ok)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Web.WebView2.WinForms
    Public Class CoreWebView2CreationProperties
    End Class

    Public Class WebView2
        Inherits Control
        Implements ISupportInitialize

        Public Event CoreWebView2InitializationCompleted As EventHandler(Of Core.CoreWebView2InitializationCompletedEventArgs)
        Public Event NavigationCompleted As EventHandler(Of Core.CoreWebView2NavigationCompletedEventArgs)

        <Browsable(False)> Public ReadOnly Property CoreWebView2 As Core.CoreWebView2
        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As CoreWebView2CreationProperties
        Public Property DefaultBackgroundColor As Color = Color.White
        Public Property ZoomFactor As Double = 1.0

        Public Property Source As Uri
            Get
                Return If(CoreWebView2 Is Nothing, Nothing, New Uri(CoreWebView2.Source))
            End Get
            Set(value As Uri)
                If value Is Nothing Then Return
                EnsureCoreWebView2Async()
                CoreWebView2.Navigate(value.ToString())
            End Set
        End Property

        Public Function EnsureCoreWebView2Async(Optional environment As Object = Nothing) As Task
            If CoreWebView2 Is Nothing Then
                _CoreWebView2 = New Core.CoreWebView2(Me)
                ' The event is raised synchronously, before the task is returned, whereas the real
                ' control raises it only after the browser process has been created
                ' asynchronously.
                RaiseEvent CoreWebView2InitializationCompleted(Me, New Core.CoreWebView2InitializationCompletedEventArgs())
            End If
            Return Task.CompletedTask
        End Function

        Public Sub GoBack()
            CoreWebView2?.GoBack()
        End Sub

        Public Sub GoForward()
            CoreWebView2?.GoForward()
        End Sub

        Public Sub Reload()
            CoreWebView2?.Reload()
        End Sub

        Public Sub [Stop]()
            CoreWebView2?.Stop()
        End Sub

        Friend Sub Loaded(uri As Uri, ok As Boolean)
            Invalidate()
            RaiseEvent NavigationCompleted(Me, New Core.CoreWebView2NavigationCompletedEventArgs(ok))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(DefaultBackgroundColor)
            If CoreWebView2 Is Nothing Then Return
            Dim body = Regex.Replace(CoreWebView2.Html, "<(script|style)[\s\S]*?</\1>|<[^>]+>", " ", RegexOptions.IgnoreCase)
            body = Regex.Replace(WebUtility.HtmlDecode(body), "[ \t]*(\r?\n[ \t]*)+", vbLf)
            body = Regex.Replace(body, "[ \t]+", " ").Trim()
            e.Graphics.DrawString(CoreWebView2.Source, Font, Brushes.Blue, 4, 4)
            e.Graphics.DrawString(body, Font, Brushes.Black, New RectangleF(4, 22, Width - 8, Height - 26))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
