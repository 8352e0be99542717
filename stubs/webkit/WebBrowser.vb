' Stand-in for the mono-webkit browser engine, which Mono.WebBrowser.Manager loads when
' MONO_BROWSER_ENGINE=webkit. It renders nothing: Navigation.Go fetches the address with WebRequest,
' and the document holds the img elements of the page, or one img of the address when it is an image.
Imports System.Collections.Generic
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    <Engine>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return New Engine(serverType, Nothing).GetTransparentProxy()
        End Function
    End Class

    ' Answers the engine's calls by method name: one Engine is the browser, its navigation and its
    ' document; each img element is an Engine holding its Source, each element collection its Images.
    Public Class Engine
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private Host As Control
        Private Finished As LoadFinishedEventHandler
        Private Url As String
        Private Images As New List(Of Object)
        Private ReadOnly Source As String

        Public Sub New(type As Type, source As String)
            MyBase.New(type)
            Me.Source = source
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return True
        End Function

        Public Overrides Function Invoke(msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, GetTransparentProxy())
            End If
            Dim [call] = DirectCast(msg, IMethodCallMessage)
            Dim result As Object = Nothing
            Select Case [call].MethodName
                Case "Load"
                    Host = Control.FromHandle(CType([call].Args(0), IntPtr))
                    result = True
                Case "add_LoadFinished"
                    Finished = CType([call].Args(0), LoadFinishedEventHandler)
                Case "get_Navigation"
                    result = GetTransparentProxy()
                Case "get_Document"
                    If Url IsNot Nothing Then result = GetTransparentProxy()
                Case "Go"
                    Go(CStr([call].Args(0)))
                Case "GetElementsByTagName"
                    Dim found As New Engine(GetType(IElementCollection), Nothing)
                    ' Only img is looked up. Any other tag name gives an empty collection in this
                    ' stub, whereas a browser DOM returns the elements that have that tag.
                    If CStr([call].Args(0)).ToLower() = "img" Then found.Images = Images
                    result = found.GetTransparentProxy()
                Case "GetEnumerator"
                    result = Images.GetEnumerator()
                Case "get_Count"
                    result = Images.Count
                Case "GetAttribute"
                    ' Only src is answered. Every other attribute name gives null here, while a
                    ' DOM element returns that attribute's value.
                    If CStr([call].Args(0)).ToLower() = "src" Then result = Source
            End Select
            Dim returns = DirectCast([call].MethodBase, Reflection.MethodInfo).ReturnType
            If result Is Nothing AndAlso returns.IsValueType AndAlso returns IsNot GetType(Void) Then
                result = Activator.CreateInstance(returns)
            End If
            Return New ReturnMessage(result, Nothing, 0, [call].LogicalCallContext, [call])
        End Function

        Private Sub Go(address As String)
            Dim sources As New List(Of String)
            Using response = Net.WebRequest.Create(address).GetResponse()
                Url = response.ResponseUri.AbsoluteUri
                If response.ContentType.StartsWith("image/") Then
                    sources.Add(Url)
                Else
                    Dim page = New IO.StreamReader(response.GetResponseStream()).ReadToEnd()
                    For Each img As Match In Regex.Matches(page, "<img[^>]*?\ssrc\s*=\s*[""']?([^""'\s>]+)", RegexOptions.IgnoreCase)
                        sources.Add(New Uri(response.ResponseUri, img.Groups(1).Value).AbsoluteUri)
                    Next
                End If
            End Using
            Images = sources.ConvertAll(Function(s) New Engine(GetType(IElement), s).GetTransparentProxy())
            ' Mono drops what a BeginInvoke callback throws; the form's faults go where Windows Forms sends them.
            Host.BeginInvoke(Sub()
                                 Try
                                     Finished(GetTransparentProxy(), New LoadFinishedEventArgs(Url))
                                 Catch ex As System.Exception
                                     Application.OnThreadException(ex)
                                 End Try
                             End Sub)
        End Sub

    End Class

End Namespace
