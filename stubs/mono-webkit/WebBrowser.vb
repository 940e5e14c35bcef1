' Stand-in for the browser engine: Mono's WebBrowser control loads this assembly (mono-webkit) when
' MONO_BROWSER_ENGINE=webkit and creates Mono.WebKit.WebBrowser as its IWebBrowser. The Engine fetches
' pages with WebRequest (so http_proxy applies), parses them into Nodes and clicks links and forms.
' It runs no script and paints nothing.
Namespace Mono.WebKit

    ''' <summary>
    ''' What Mono creates. Visual Basic cannot implement IWebBrowser itself (its CreateNewWindow event
    ''' returns a value), so creating this class hands out an EngineProxy that stands for IWebBrowser.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineProxyAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return New EngineProxy(serverType).GetTransparentProxy()
        End Function
    End Class

    ''' <summary>
    ''' Sends each IWebBrowser call to the Engine member of the same name and parameters; a member
    ''' that the Engine lacks does nothing and gives the plainest value of its type.
    ''' </summary>
    Public Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly engine As New Engine()

        Public Sub New(serverType As Type)
            MyBase.New(serverType)
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(target As Type, proxy As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return target Is GetType(IWebBrowser)
        End Function

        Public Overrides Function Invoke(message As IMessage) As IMessage
            If TypeOf message Is IConstructionCallMessage Then Return EnterpriseServicesHelper.CreateConstructionReturnMessage(message, GetTransparentProxy())
            Dim calling As IMethodCallMessage = message
            Dim method As MethodInfo = GetType(Engine).GetMethod(calling.MethodName, calling.MethodSignature)
            Dim returnType As Type = DirectCast(calling.MethodBase, MethodInfo).ReturnType
            Dim result As Object = If(returnType Is GetType(String), "", If(returnType.IsValueType AndAlso returnType IsNot GetType(Void), Activator.CreateInstance(returnType), Nothing))
            If method IsNot Nothing Then result = method.Invoke(engine, calling.Args)
            Return New ReturnMessage(result, Nothing, 0, calling.LogicalCallContext, calling)
        End Function
    End Class

    Public Class Engine
        Implements INavigation

        Private page As Node

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            Return True
        End Function

        Public ReadOnly Property Initialized As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property Document As IDocument
            Get
                Return page
            End Get
        End Property

        Public ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property

        Public Sub Go(url As String) Implements INavigation.Go
            Open(url, Nothing)
        End Sub

        Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            Open(url, Nothing)
        End Sub

        ''' <summary>Mono reloads whenever a form is disabled or enabled: the page is shown again from memory.</summary>
        Public Sub Reload() Implements INavigation.Reload
            Show(page)
        End Sub

        Public Sub Reload(reloadOption As ReloadOption) Implements INavigation.Reload
            Show(page)
        End Sub

        ''' <summary>
        ''' Fetches url, as a form post when body is given, and shows what comes back. An https address
        ''' is asked for as http (there is no TLS here); an address that cannot be reached shows an empty page.
        ''' </summary>
        Friend Sub Open(url As String, body As String)
            Dim html As String = ""
            Try
                Dim request As HttpWebRequest = WebRequest.Create(Regex.Replace(url, "^https:", "http:", RegexOptions.IgnoreCase))
                If body IsNot Nothing Then
                    Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
                    request.Method = "POST"
                    request.ContentType = "application/x-www-form-urlencoded"
                    Using upload As Stream = request.GetRequestStream()
                        upload.Write(bytes, 0, bytes.Length)
                    End Using
                End If
                Using response As WebResponse = request.GetResponse()
                    html = Read(response)
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                html = Read(ex.Response)
            Catch ex As System.Exception
            End Try
            Show(Node.Parse(html, url, Me))
        End Sub

        ''' <summary>The body, decoded by the charset that the response names (UTF-8 when it names none).</summary>
        Private Shared Function Read(response As WebResponse) As String
            Dim charset As Match = Regex.Match(If(response.ContentType, ""), "charset=([\w-]+)", RegexOptions.IgnoreCase)
            Using reader As New StreamReader(response.GetResponseStream(), Encoding.GetEncoding(If(charset.Success, charset.Groups(1).Value, "utf-8")))
                Return reader.ReadToEnd()
            End Using
        End Function

        Private Sub Show(shown As Node)
            If shown Is Nothing Then Return
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(shown.Url, ""))
            page = shown
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(shown.Url))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(shown.Url))
        End Sub

        Public Sub Go(index As Integer) Implements INavigation.Go
        End Sub

        Public Sub Go(index As Integer, relative As Boolean) Implements INavigation.Go
        End Sub

        ' The members below are not used by the program: they do nothing.
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
        Public Function Back() As Boolean Implements INavigation.Back
            Return Nothing
        End Function
        Public Function Forward() As Boolean Implements INavigation.Forward
            Return Nothing
        End Function
        Public Sub Home() Implements INavigation.Home
        End Sub
        Public Sub [Stop]() Implements INavigation.Stop
        End Sub
    End Class
End Namespace
