''' <summary>
''' The sign on a serial port, at its address; a server hands its clients a proxy to it.
''' </summary>
Public Class Sign
    Inherits MarshalByRefObject

    Private _port As Integer
    Private _address As String

    Sub New(ByVal port As Integer, ByVal address As String)
        _port = port
        _address = address
    End Sub
End Class
