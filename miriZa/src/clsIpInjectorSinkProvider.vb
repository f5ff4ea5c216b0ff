' Server channel sink provider for .NET Remoting that puts clsIPInjectorSink into the chain:
' CreateSink has the provider held in Next build its sink first, then wraps it.
Imports System.Runtime.Remoting.Channels

Public Class clsIpInjectorSinkProvider
    Implements IServerChannelSinkProvider


    Private _nextProvider As IServerChannelSinkProvider

    ''' <summary>
    ''' Next must be assigned before this runs; with no next provider the call throws
    ''' NullReferenceException.
    ''' </summary>
    Public Function CreateSink(ByVal channel As IChannelReceiver) As IServerChannelSink Implements IServerChannelSinkProvider.CreateSink

        ' Return a Sink that can extract IP from stream
        Return (New clsIPInjectorSink(_nextProvider.CreateSink(channel)))
    End Function

    Public Sub GetChannelData(ByVal channelData As IChannelDataStore) Implements IServerChannelSinkProvider.GetChannelData

    End Sub

    Public Property [Next]() As IServerChannelSinkProvider Implements IServerChannelSinkProvider.Next
        Get
            Return _nextProvider
        End Get
        Set(ByVal value As IServerChannelSinkProvider)
            _nextProvider = value
        End Set
    End Property

End Class
