''' <summary>
''' The client's URL and the server's channel both use these values, so they match.
''' </summary>
Module Constants
    Public Const CLIENT_CONNECTION_LIMIT = 10
    Public Const CHANNEL_NAME = "BetaBrite"
    Public Const PATH = "BetaBrite"
    Public Const TCP_PORT As Long = 32785
End Module
