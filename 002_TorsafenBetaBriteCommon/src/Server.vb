Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Serialization.Formatters

Public Class Server
    Private Chan As IChannel

    ''' <summary>
    ''' Opens one named TCP channel with binary formatters, then publishes RemotingContainer at
    ''' PATH; run this before clients connect.
    ''' </summary>
    Public Sub StartServer()
        Dim pServer As New BinaryServerFormatterSinkProvider
        Dim pClient As New BinaryClientFormatterSinkProvider
        Dim lProps As IDictionary
        ' Low limits which types the server-side binary formatter will deserialize from incoming
        ' messages.
        pServer.TypeFilterLevel = TypeFilterLevel.Low
        lProps = New Hashtable

        'Set Channel Properties
        lProps("name") = CHANNEL_NAME
        lProps("clientConnectionLimit") = CLIENT_CONNECTION_LIMIT
        lProps("port") = TCP_PORT

        Chan = New TcpChannel(lProps, pClient, pServer)
        ChannelServices.RegisterChannel(Chan, False)
        ' In Singleton mode, one RemotingContainer is created on the first call and serves all
        ' clients.
        RemotingConfiguration.RegisterWellKnownServiceType( _
            GetType(RemotingContainer), _
            PATH, _
            WellKnownObjectMode.Singleton)
        ' With custom errors on, remote callers get filtered exceptions instead of full details.
        If RemotingConfiguration.CustomErrorsMode <> CustomErrorsModes.On Then RemotingConfiguration.CustomErrorsMode = CustomErrorsModes.On
    End Sub

    Public Sub StopServer()
        ' Does nothing if StartServer never ran or the channel is already unregistered, so
        ' repeated calls are harmless.
        If Not IsNothing(Chan) Then
            If Array.IndexOf(ChannelServices.RegisteredChannels, Chan) <> -1 Then
                ChannelServices.UnregisterChannel(Chan)
                Chan = Nothing
            End If
        End If
    End Sub
End Class
