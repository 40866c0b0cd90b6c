Imports System.Runtime.Remoting
Imports Torsafen.Thirdparty.BetaBrite

Public Class Client
    Private _RC As RemotingContainer

    Public Sub New(ByVal Host As String)
        Call Me.InitializeSign(Host)
    End Sub

    Private Sub InitializeSign(ByVal Host As String)
        Me._RC = CType(Activator.GetObject( _
            GetType(RemotingContainer), _
            "tcp://" & Host & ":" & TCP_PORT & "/" & PATH), _
            RemotingContainer)
    End Sub

    Public ReadOnly Property Sign() As Sign
        Get
            Return Me._RC.Sign
        End Get
    End Property
End Class
