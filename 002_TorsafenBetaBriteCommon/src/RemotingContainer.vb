Imports Torsafen.Thirdparty.BetaBrite

''' <summary>
''' As a MarshalByRefObject registered as a singleton, it gives every client the same server-side
''' Sign.
''' </summary>
Public Class RemotingContainer
    Inherits MarshalByRefObject
    Private _Sign As Sign

    Public Sub New()
        Me._Sign = New Sign(1, "00")
    End Sub

    Public ReadOnly Property Sign() As Sign
        Get
            Return Me._Sign
        End Get
    End Property
End Class
