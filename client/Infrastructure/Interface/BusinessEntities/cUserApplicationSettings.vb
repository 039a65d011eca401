Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' Settings of the signed-in user's session.
    ''' </summary>
    <Serializable()> _
    Public Class cUserApplicationSettings

        Private _isDisconnectedLogin As Boolean
        Private _connectedNDT As Boolean

        ''' <summary>True when the user signed in without a connection to the central services.</summary>
        Public Property IsDisconnectedLogin() As Boolean
            Get
                Return _isDisconnectedLogin
            End Get
            Set(ByVal value As Boolean)
                _isDisconnectedLogin = value
            End Set
        End Property

        ''' <summary>True when the session is a connected NDT one (archived data is not offered).</summary>
        Public Property ConnecetdNDT() As Boolean
            Get
                Return _connectedNDT
            End Get
            Set(ByVal value As Boolean)
                _connectedNDT = value
            End Set
        End Property

    End Class

End Namespace
