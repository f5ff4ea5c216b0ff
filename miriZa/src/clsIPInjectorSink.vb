Imports System.IO
Imports System.Net
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Messaging

''' <summary>
''' The server sink that clsIpInjectorSinkProvider puts at the head of the chain: it puts the
''' caller's IP address into the call context as "ClientIPAddress" and passes every message on to
''' the next sink.
''' </summary>
Public Class clsIPInjectorSink
    Inherits BaseChannelObjectWithProperties
    Implements IServerChannelSink

    ''' <summary>
    ''' The following sink, given by the provider. Every message is forwarded to it unchanged.
    ''' </summary>
    Private _nextSink As IServerChannelSink

    Public Sub New(ByVal nextSink As IServerChannelSink)
        _nextSink = nextSink
    End Sub

    Public Overrides ReadOnly Property Properties() As IDictionary Implements IChannelSinkBase.Properties
        Get
            Return MyBase.Properties
        End Get
    End Property

    Public ReadOnly Property NextChannelSink() As IServerChannelSink Implements IServerChannelSink.NextChannelSink
        Get
            Return _nextSink
        End Get
    End Property

    Public Function ProcessMessage(ByVal sinkStack As IServerChannelSinkStack, ByVal requestMsg As IMessage, ByVal requestHeaders As ITransportHeaders, ByVal requestStream As Stream,
                                   ByRef responseMsg As IMessage, ByRef responseHeaders As ITransportHeaders, ByRef responseStream As Stream) As ServerProcessing Implements IServerChannelSink.ProcessMessage
        ' TryCast leaves Nothing when the transport put no IPAddress header, and that Nothing is
        ' then stored, so readers of ClientIPAddress must allow for it. The value is set before
        ' forwarding so that it is on this thread's call context while the formatter sink and the
        ' called object run.
        Dim IPAddress As IPAddress = TryCast(requestHeaders(CommonTransportKeys.IPAddress), IPAddress)
        CallContext.SetData("ClientIPAddress", IPAddress)
        Return _nextSink.ProcessMessage(sinkStack, requestMsg, requestHeaders, requestStream, responseMsg, responseHeaders, responseStream)
    End Function

    Public Sub AsyncProcessResponse(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders, ByVal stream As Stream) Implements IServerChannelSink.AsyncProcessResponse
        ' Only the synchronous ProcessMessage path is handled. This sink never pushes itself on
        ' the sink stack, so no asynchronous response is routed back through it.
        Throw New NotSupportedException()
    End Sub

    Public Function GetResponseStream(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders) As Stream Implements IServerChannelSink.GetResponseStream
        ' Returning Nothing lets the sinks after this one create the response stream.
        Return Nothing
    End Function
End Class
