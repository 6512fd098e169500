' Stand-in for the browser engine that Mono's WinForms WebBrowser loads: with MONO_BROWSER_ENGINE=webkit,
' Mono.WebBrowser's Manager loads the assembly mono-webkit, creates Mono.WebKit.WebBrowser and casts it to
' Mono.WebBrowser.IWebBrowser. Visual Basic cannot implement that interface (its CreateNewWindow event has a
' delegate with a return value), so creating this class gives a transparent proxy that passes IWebBrowser's
' calls by name to an Engine (Engine.vb).
Namespace Mono.WebKit

    ''' <summary>
    ''' The class Mono's Manager creates; what it gets is a proxy to a new <see cref="Engine"/>.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    ''' <summary>
    ''' Makes creating a <see cref="WebBrowser"/> give an <see cref="EngineProxy"/>.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)>
    Friend NotInheritable Class EngineProxyAttribute
        Inherits System.Runtime.Remoting.Proxies.ProxyAttribute

        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return DirectCast(New EngineProxy(serverType).GetTransparentProxy(), MarshalByRefObject)
        End Function

    End Class

    ''' <summary>
    ''' Passes each call to the engine's public member of the same name and signature. Calls the engine has no
    ''' member for return nothing: they are all Subs (handlers of events never raised, focus, resizing, scripts,
    ''' Render).
    ''' </summary>
    Friend NotInheritable Class EngineProxy
        Inherits System.Runtime.Remoting.Proxies.RealProxy
        Implements System.Runtime.Remoting.IRemotingTypeInfo

        Private _engine As Engine

        Public Sub New(serverType As Type)
            MyBase.New(serverType)
            ' Mono skips Invoke and calls the proxy itself ("Method has no body") when a context-bound proxy's
            ' target context is the calling thread's. Both are unset on the finalizer thread, where a WebBrowser
            ' left undisposed calls Shutdown; a context of the proxy's own, which no thread is in, sends every
            ' call here.
            GetType(System.Runtime.Remoting.Proxies.RealProxy).GetField("_targetContext", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Me, New System.Runtime.Remoting.Contexts.Context())
        End Sub

        Public Overrides Function Invoke(msg As System.Runtime.Remoting.Messaging.IMessage) As System.Runtime.Remoting.Messaging.IMessage
            ' Mono passes the constructor call of a proxied class on as a message without a method.
            If TypeOf msg Is System.Runtime.Remoting.Activation.IConstructionCallMessage Then
                _engine = New Engine()
                Return New ConstructionReturnMessage()
            End If
            Dim [call] = DirectCast(msg, System.Runtime.Remoting.Messaging.IMethodCallMessage)
            Dim method = GetType(Engine).GetMethod([call].MethodName, DirectCast([call].MethodSignature, Type()))
            Try
                Dim result = If(method Is Nothing, Nothing, method.Invoke(_engine, [call].Args))
                Return New System.Runtime.Remoting.Messaging.ReturnMessage(result, Nothing, 0, [call].LogicalCallContext, [call])
            Catch ex As Reflection.TargetInvocationException
                Return New System.Runtime.Remoting.Messaging.ReturnMessage(ex.InnerException, [call])
            End Try
        End Function

        ''' <summary>
        ''' The proxy may be cast to IWebBrowser as well as to what a <see cref="WebBrowser"/> is.
        ''' </summary>
        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements System.Runtime.Remoting.IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser) OrElse fromType.IsAssignableFrom(GetType(WebBrowser))
        End Function

        Public Property TypeName As String = GetType(WebBrowser).FullName Implements System.Runtime.Remoting.IRemotingTypeInfo.TypeName

    End Class

    ''' <summary>
    ''' The answer to the constructor call: no value, no exception.
    ''' </summary>
    Friend NotInheritable Class ConstructionReturnMessage
        Implements System.Runtime.Remoting.Activation.IConstructionReturnMessage

        Public ReadOnly Property Properties As IDictionary Implements System.Runtime.Remoting.Messaging.IMessage.Properties
        Public ReadOnly Property ArgCount As Integer Implements System.Runtime.Remoting.Messaging.IMethodMessage.ArgCount
        Public ReadOnly Property Args As Object() Implements System.Runtime.Remoting.Messaging.IMethodMessage.Args
        Public ReadOnly Property HasVarArgs As Boolean Implements System.Runtime.Remoting.Messaging.IMethodMessage.HasVarArgs
        Public ReadOnly Property LogicalCallContext As System.Runtime.Remoting.Messaging.LogicalCallContext Implements System.Runtime.Remoting.Messaging.IMethodMessage.LogicalCallContext
        Public ReadOnly Property MethodBase As Reflection.MethodBase Implements System.Runtime.Remoting.Messaging.IMethodMessage.MethodBase
        Public ReadOnly Property MethodName As String Implements System.Runtime.Remoting.Messaging.IMethodMessage.MethodName
        Public ReadOnly Property MethodSignature As Object Implements System.Runtime.Remoting.Messaging.IMethodMessage.MethodSignature
        Public ReadOnly Property TypeName As String Implements System.Runtime.Remoting.Messaging.IMethodMessage.TypeName
        Public ReadOnly Property Uri As String Implements System.Runtime.Remoting.Messaging.IMethodMessage.Uri
        Public ReadOnly Property Exception As System.Exception Implements System.Runtime.Remoting.Messaging.IMethodReturnMessage.Exception
        Public ReadOnly Property OutArgCount As Integer Implements System.Runtime.Remoting.Messaging.IMethodReturnMessage.OutArgCount
        Public ReadOnly Property OutArgs As Object() Implements System.Runtime.Remoting.Messaging.IMethodReturnMessage.OutArgs
        Public ReadOnly Property ReturnValue As Object Implements System.Runtime.Remoting.Messaging.IMethodReturnMessage.ReturnValue

        Public Function GetArg(argNum As Integer) As Object Implements System.Runtime.Remoting.Messaging.IMethodMessage.GetArg
            Return Nothing
        End Function

        Public Function GetArgName(index As Integer) As String Implements System.Runtime.Remoting.Messaging.IMethodMessage.GetArgName
            Return Nothing
        End Function

        Public Function GetOutArg(argNum As Integer) As Object Implements System.Runtime.Remoting.Messaging.IMethodReturnMessage.GetOutArg
            Return Nothing
        End Function

        Public Function GetOutArgName(index As Integer) As String Implements System.Runtime.Remoting.Messaging.IMethodReturnMessage.GetOutArgName
            Return Nothing
        End Function

    End Class

End Namespace
