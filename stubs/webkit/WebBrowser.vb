' mono-webkit: the browser engine that Mono's System.Windows.Forms.WebBrowser loads when the
' environment has MONO_BROWSER_ENGINE=webkit (Mono.WebBrowser.Manager loads "mono-webkit" and
' creates Mono.WebKit.WebBrowser; if that fails, silently, nothing ever loads). AngleSharp does
' the work: HTTP, DOM, the page's script (AngleSharp.Js, Jint), form submission. A read-only
' text box shows the page's text.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms
Imports AngleSharp
Imports AngleSharp.Browser
Imports AngleSharp.Html.Dom
Imports AngleSharp.Io
Imports A = AngleSharp.Dom
Imports W = Mono.WebBrowser.DOM

Namespace Mono.WebKit

    Public Class WebBrowser
        Inherits WebKitBase
        Implements W.INavigation, INavigationHandler

        Private host As Control, view As TextBox, context As IBrowsingContext
        Private current As Node                ' the last page completed
        Private serial As Integer              ' the newest navigation: only it may complete
        Private cancel As New CancellationTokenSource()

        ' Called from the control's constructor, with the control's handle.
        Public Overrides Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            host = Control.FromHandle(handle)
            view = New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
            host.Controls.Add(view)
            ' Every http(s) navigation, form submissions too, comes to NavigateAsync.
            context = New BrowsingContext(Configuration.Default.Without(Of INavigationHandler)().With(Me) _
                .WithDefaultLoader(New LoaderOptions With {.IsResourceLoadingEnabled = True}).WithDefaultCookies().WithJs().WithEventLoop())
            Return True
        End Function

        Public Overrides ReadOnly Property Document As W.IDocument
            Get
                Return current
            End Get
        End Property

        Public Overrides ReadOnly Property Navigation As W.INavigation
            Get
                Return Me
            End Get
        End Property

        Public Sub Go(url As String) Implements W.INavigation.Go
            Dim loading = Run(DocumentRequest.Get(A.Url.Create(url)))
        End Sub

        Private Sub Go(url As String, flags As W.LoadFlags) Implements W.INavigation.Go
            Go(url)
        End Sub

        Public Sub [Stop]() Implements W.INavigation.Stop
            Interlocked.Increment(serial)
            cancel.Cancel()
        End Sub

        Public Overrides Sub Shutdown()
            [Stop]()
        End Sub

        Private Function SupportsProtocol(protocol As String) As Boolean Implements INavigationHandler.SupportsProtocol
            Return protocol = "http" OrElse protocol = "https"
        End Function

        Private Function NavigateAsync(request As DocumentRequest, token As CancellationToken) As Task(Of A.IDocument) Implements INavigationHandler.NavigateAsync
            Return Run(request)
        End Function

        ' Loads the page and runs its scripts, then raises the events on the UI thread unless a
        ' newer navigation or Stop came meanwhile. LoadFinished's Uri is DocumentCompleted's e.Url.
        Private Async Function Run(request As DocumentRequest) As Task(Of A.IDocument)
            Dim id = Interlocked.Increment(serial), url = request.Target.Href
            cancel.Cancel()
            cancel = New CancellationTokenSource()
            Dim token = cancel.Token
            Post(id, Sub() RaiseLoadStarted(url))
            Try
                Dim doc As A.IDocument
                If request.Target.Scheme = "about" Then
                    doc = Await context.OpenAsync(Sub(r) r.Address(request.Target), token)
                Else
                    Dim response = Await context.GetService(Of IDocumentLoader)().FetchAsync(request).Task
                    If response Is Nothing Then Throw New Net.WebException("no response")
                    doc = Await context.OpenAsync(response, token)
                End If
                Post(id, Sub() Show(doc))
                Return doc
            Catch ex As Exception
                Post(id, Sub()
                             Console.Error.WriteLine("mono-webkit: " & url & ": " & ex.Message)
                             view.Text = url & vbCrLf & ex.Message
                         End Sub)
                Return Nothing
            End Try
        End Function

        Private Sub Post(id As Integer, action As Action)
            If Not host.IsDisposed Then host.BeginInvoke(New MethodInvoker(Sub() If id = serial Then action()))
        End Sub

        Private Sub Show(doc As A.IDocument)
            current = New Node(doc, Nothing)
            Dim text = doc.Url & vbLf & If(doc.Body Is Nothing, "", String.Join(" ", A.NodeExtensions.GetDescendants(doc.Body).OfType(Of A.IText)().Select(Function(t) t.Data)))
            For Each field In doc.QuerySelectorAll("input").OfType(Of IHtmlInputElement)()
                text &= vbLf & field.Id & ": " & If(field.Type = "password", "***", field.Value)
            Next
            view.Text = Regex.Replace(text.Trim(), "\s*\n\s*", vbCrLf)
            RaiseLoadCommited(doc.Url)
            RaiseLoadFinished(doc.Url)
        End Sub

        ' Shown: Mono leaves the window of a browser hidden when its form was created in its parking
        ' window, so it is put back into the form's window here.
        Public Overrides Sub Activate()
            If host.Parent IsNot Nothing Then GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("SetParent", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).Invoke(Nothing, {host.Handle, host.Parent.Handle})
        End Sub

        ' Nothing to do: the text box is docked in the control, and there is no history.
        Public Overrides Sub Deactivate() : End Sub
        Public Overrides Sub FocusIn(focus As Global.Mono.WebBrowser.FocusOption) : End Sub
        Public Overrides Sub FocusOut() : End Sub
        Public Overrides Sub Resize(width As Integer, height As Integer) : End Sub
        Private Sub Go(index As Integer) Implements W.INavigation.Go : End Sub
        Private Sub Go(index As Integer, relative As Boolean) Implements W.INavigation.Go : End Sub
        Private Sub Reload() Implements W.INavigation.Home, W.INavigation.Reload : End Sub
        Private Sub Reload(o As Global.Mono.WebBrowser.ReloadOption) Implements W.INavigation.Reload : End Sub
        Private Function Back() As Boolean Implements W.INavigation.Back, W.INavigation.Forward
            Return False
        End Function
        Private ReadOnly Property CanGo As Boolean Implements W.INavigation.CanGoBack, W.INavigation.CanGoForward
        Private ReadOnly Property HistoryCount As Integer Implements W.INavigation.HistoryCount
    End Class

End Namespace
