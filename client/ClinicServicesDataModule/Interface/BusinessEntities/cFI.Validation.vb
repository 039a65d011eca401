Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>The rules the Void, Reprint and Mail popups check on each ticked FI.</summary>
    Partial Public Class cFI

        ''' <summary>Error message "{0} is required.".</summary>
        Private Const RequiredMessageNr As String = "9001"

        ''' <summary>An FI ticked to void or to reprint needs a void reason.</summary>
        <SelfValidation()>
        Public Sub ValidateVoidReason(ByVal results As ValidationResults)
            If (SelectedToVoid OrElse SelectedToReprint) AndAlso String.IsNullOrWhiteSpace(VoidReasonCd) Then
                results.AddResult(New WICValidationResult(RequiredMessageNr, Me, "VoidReasonCd", "Void Code"))
            End If
        End Sub

        ''' <summary>An FI ticked as mailed needs a mail reason.</summary>
        <SelfValidation()>
        Public Sub ValidateMailedReason(ByVal results As ValidationResults)
            If SelectedToMail AndAlso String.IsNullOrWhiteSpace(CheckMailedRsnCd) Then
                results.AddResult(New WICValidationResult(RequiredMessageNr, Me, "CheckMailedRsnCd", "Mailed Reason"))
            End If
        End Sub

    End Class

End Namespace
