' Replacement of the WebView2 WinForms control (not the vendor's code): it needs no browser runtime. Setting Source
' navigates by plain HTTP GETs, following each redirect itself and raising SourceChanged for every address reached;
' the control shows the address and the text of the last page.
Imports System.Net.Http
Imports System.Windows.Forms

Namespace Core
    Public Class CoreWebView2SourceChangedEventArgs
        Inherits EventArgs
    End Class
End Namespace

Namespace WinForms
    Public Class WebView2
        Inherits Control

        Private Const MaxRedirects As Integer = 20
        Private m_uSource As Uri
        Private m_uPending As Uri
        Private ReadOnly m_txtPage As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both}

        Public Event SourceChanged As EventHandler(Of Core.CoreWebView2SourceChangedEventArgs)

        Public Sub New()
            Controls.Add(m_txtPage)
        End Sub

        ''' <summary>The address shown. Setting it navigates there once the control has a window handle.</summary>
        Public Property Source As Uri
            Get
                Return m_uSource
            End Get
            Set(value As Uri)
                m_uSource = value
                m_uPending = value
                If IsHandleCreated Then StartNavigation()
            End Set
        End Property

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If m_uPending IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf StartNavigation))
        End Sub

        Private Sub StartNavigation()
            Dim target = m_uPending
            m_uPending = Nothing
            If target Is Nothing Then Return
            Threading.Tasks.Task.Run(Sub() Navigate(target))
        End Sub

        ' Runs off the UI thread; each address is handed to the UI thread before the next request.
        Private Sub Navigate(target As Uri)
            Try
                Using client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .UseCookies = True})
                    Dim first = True
                    For hop = 0 To MaxRedirects
                        Dim current = target
                        OnUi(Sub() SetSource(current, first))
                        first = False
                        Using resp = client.GetAsync(target).Result
                            Dim code = CInt(resp.StatusCode)
                            If code >= 300 AndAlso code < 400 AndAlso resp.Headers.Location IsNot Nothing Then
                                target = If(resp.Headers.Location.IsAbsoluteUri, resp.Headers.Location, New Uri(target, resp.Headers.Location))
                                Continue For
                            End If
                            Dim body = resp.Content.ReadAsStringAsync().Result
                            OnUi(Sub() m_txtPage.Text = current.AbsoluteUri & vbCrLf & CInt(resp.StatusCode) & " " & resp.ReasonPhrase & vbCrLf & vbCrLf & body)
                            Exit For
                        End Using
                    Next
                End Using
            Catch ex As Exception
                OnUi(Sub() m_txtPage.Text = target.AbsoluteUri & vbCrLf & ex.GetBaseException().Message)
            End Try
        End Sub

        Private Sub OnUi(a As Action)
            If IsDisposed OrElse Not IsHandleCreated Then Return
            Try
                Invoke(a)
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Private Sub SetSource(u As Uri, isNewDocument As Boolean)
            Dim changed = m_uSource Is Nothing OrElse m_uSource.AbsoluteUri <> u.AbsoluteUri OrElse isNewDocument
            m_uSource = u
            If changed Then RaiseEvent SourceChanged(Me, New Core.CoreWebView2SourceChangedEventArgs())
        End Sub
    End Class
End Namespace
