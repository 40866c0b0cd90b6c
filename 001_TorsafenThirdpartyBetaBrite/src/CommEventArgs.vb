''' <summary>
''' Carries one CommEvents value, plus an optional integer length, to event handlers; both are set
''' only by the constructors and exposed through read-only properties.
''' </summary>
<Serializable()> _
Public Class CommEventArgs
    Inherits EventArgs

    Public Enum CommEvents
        None = 0
        Send = 1
        Receive = 2
        CTS = 3
        DSR = 4
        CD = 5
        Ring = 6
        EOF = 7
        ''' <summary>
        ''' Members from Break onward are numbered from 1001, a separate range from the 0 to 7
        ''' values above.
        ''' </summary>
        Break = 1001
        CTSTO = 1002
        DSRTO = 1003
        Frame = 1004
        Overrun = 1005
        CDTO = 1006
        RxOver = 1007
        TxFull = 1008
        DCB = 1009
        IOE = 1010
        Mode = 1011
        RxParity = 1012
    End Enum

    Private _event As CommEvents = CommEvents.None
    Private _length As Integer = 0

    ''' <summary>
    ''' Length reads 0 when this overload is used.
    ''' </summary>
    Sub New(ByVal [event] As CommEvents)
        _event = [event]
    End Sub

    Sub New(ByVal [event] As CommEvents, ByVal length As Integer)
        _event = [event]
        _length = length
    End Sub

    Public ReadOnly Property [Event]() As CommEvents
        Get
            Return _event
        End Get
    End Property


    Public ReadOnly Property Length() As Integer
        Get
            Return _length
        End Get
    End Property
End Class
