Namespace CodeController.Interface.BusinessEntities

    ''' <summary>Code table numbers used by the void screens.</summary>
    Public Enum CodeType As Integer
        VoidReason = 59
    End Enum

    ''' <summary>Code table numbers used by the reprint and mail screens.</summary>
    Public Enum cCodeTypes As Integer
        VoidReason = 59
        MailReasons = 86
    End Enum

    ''' <summary>Code tables that feed code combos.</summary>
    Public Enum CodeComboRule As Integer
        ''' <summary>Reasons the signature pad offers when no signature is given.</summary>
        CodesSignatureReasons = 177
    End Enum

End Namespace
