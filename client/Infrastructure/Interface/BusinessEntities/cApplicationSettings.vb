Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' Settings of this workstation, kept in the "AppSettings" cache under key "Data".
    ''' </summary>
    <Serializable()> _
    Public Class cApplicationSettings

        Private _micrPrinter As String = String.Empty

        ''' <summary>Name of the printer that prints the checks (FIs).</summary>
        Public Property MICRPrinter() As String
            Get
                Return _micrPrinter
            End Get
            Set(ByVal value As String)
                _micrPrinter = value
            End Set
        End Property

    End Class

End Namespace
