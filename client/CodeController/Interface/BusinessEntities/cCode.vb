Namespace CodeController.Interface.BusinessEntities

    ''' <summary>One code of a code table.</summary>
    Public Class cCode

        ''' <summary>Code tables named by the Food Benefits screens.</summary>
        Public Enum TableReferenceType As Integer
            FI_MAIL_TO_STFP = 86
            PRORATION_OVERRIDE_REASON = 112
            FI_LEVEL_2_SEE_LEVEL = 175
            FI_WITHOUT_SIGNATURE = 176
        End Enum

        Private _assignedCd As String = String.Empty

        ''' <summary>The code as stored on records; never Nothing.</summary>
        Public Property AssignedCd() As String
            Get
                Return _assignedCd
            End Get
            Set(ByVal value As String)
                _assignedCd = If(value, String.Empty)
            End Set
        End Property

        ''' <summary>The code's description as shown to users.</summary>
        Public Property LongDc As String = String.Empty

        ''' <summary>"A" active, "I" inactive.</summary>
        Public Property Status As String = "A"

    End Class

End Namespace
