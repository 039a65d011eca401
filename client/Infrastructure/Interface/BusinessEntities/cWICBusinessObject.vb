Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' Base of the client business entities: the state flags sent to the services and the values
    ''' the entity was loaded with.
    ''' </summary>
    <Serializable()> _
    Public Class cWICBusinessObject

        Private _isNew As Boolean
        Private _isChanged As Boolean
        Private ReadOnly _originalValues As New Dictionary(Of String, Object)

        ''' <summary>True while the entity has not been saved yet. False unless the entity sets it.</summary>
        Public Property isNew() As Boolean
            Get
                Return _isNew
            End Get
            Set(ByVal value As Boolean)
                _isNew = value
            End Set
        End Property

        ''' <summary>True when the entity was changed since it was loaded.</summary>
        Public Property isChanged() As Boolean
            Get
                Return _isChanged
            End Get
            Set(ByVal value As Boolean)
                _isChanged = value
            End Set
        End Property

        ''' <summary>The values the entity was loaded with, by property name.</summary>
        Public ReadOnly Property OriginalValues() As Dictionary(Of String, Object)
            Get
                Return _originalValues
            End Get
        End Property

    End Class

End Namespace
