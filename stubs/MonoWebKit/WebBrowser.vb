' Stand-in for Internet Explorer's page engine (see Engine.vb): the class that Mono's
' WebBrowser creates by name ("Mono.WebKit.WebBrowser" in mono-webkit) and casts to
' Mono.WebBrowser.IWebBrowser. Visual Basic cannot implement that interface (its event
' CreateNewWindow has a delegate that returns a value), so the new object is a proxy: it answers
' the cast and hands each call to the Engine member of the same name and signature.
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports Mono.WebBrowser

Namespace Mono.WebKit

    <WebBrowserProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class WebBrowserProxyAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return CType(New WebBrowserProxy(serverType).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    Public Class WebBrowserProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly Target As New Engine()

        ''' <summary>
        ''' The proxy gets a context of its own: Mono calls a context-bound proxy's method directly,
        ''' not through Invoke, when its target context is the calling thread's, and the finalizer
        ''' thread has none, as a new proxy has none.
        ''' </summary>
        Public Sub New(ByVal serverType As Type)
            MyBase.New(serverType)
            GetType(RealProxy).GetField("_targetContext", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Me, New Contexts.Context())
        End Sub

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(CType(msg, IConstructionCallMessage), CType(GetTransparentProxy(), MarshalByRefObject))
            End If
            Dim c As IMethodCallMessage = CType(msg, IMethodCallMessage)
            ' Only CreateNewWindow's add and remove find no Engine member: that event is never raised.
            Dim member As MethodInfo = GetType(Engine).GetMethod(c.MethodName, CType(c.MethodSignature, Type()))
            If member Is Nothing Then Return New ReturnMessage(Nothing, Nothing, 0, c.LogicalCallContext, c)
            Try
                Return New ReturnMessage(member.Invoke(Target, c.Args), Nothing, 0, c.LogicalCallContext, c)
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, c)
            End Try
        End Function

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser) OrElse fromType.IsAssignableFrom(GetType(WebBrowser))
        End Function

        Public Property TypeName As String = GetType(WebBrowser).FullName Implements IRemotingTypeInfo.TypeName
    End Class

End Namespace
