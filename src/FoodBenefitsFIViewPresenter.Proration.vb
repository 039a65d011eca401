' Works out the package size the food rules should use when benefits are issued for a participant
' on a given first-use date. It takes this from the earliest-created existing non-cash-value FI
' with that date, if there is one.
Imports TALMEBEX.CSViewModule

Imports TALMEBEX.Foundation
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ForwardFacingIDController
Imports TALMEBEX.SignatureCaptureController
Imports TALMEBEX.ClinicServicesDataModule
Imports TALMEBEX.PrintCheckController
Imports TALMEBEX.FoodRuleController
Imports TALMEBEX.ErrorMessageControllers.Interface



Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Private/helper methods- Proration"

    Private Sub FindPreviousProration(ByRef part As cParticipant, _
                                        ByVal firstUseDt As Date, _
                                        ByRef pkgSizeForFoodRules As Byte, _
                                        ByRef pkgSize As Byte, _
                                        ByRef prorateOverrideAllowed As Boolean)

        Dim cFIItem As cFI = Nothing

        ' Sorting newest first lets the loop stop at the first FI whose first-use date is before
        ' the entered one.
        part.cFIList.SortList("FirstUseDt", System.ComponentModel.ListSortDirection.Descending)

        For Each fi As cFI In part.cFIList
            '- determine if there is an FI for this participant with this firstuse date

            ' FI where date is less than entered date- exit loop
            If fi.FirstUseDt.Value.Date < firstUseDt.Date Then
                Exit For
            End If

            If fi.FirstUseDt.Value.Date = firstUseDt.Date Then
                If Not fi.CashValueVoucherIn Then
                    ' Among matching FIs, the one with the earliest CreateDt wins; on equal
                    ' CreateDt the first one met is kept.
                    If cFIItem Is Nothing Then
                        cFIItem = fi
                    ElseIf fi.CreateDt.Value < cFIItem.CreateDt.Value Then
                        cFIItem = fi
                    End If
                End If
            End If

        Next

        ' With no match, the caller's pkgSize stands and the override is allowed; otherwise
        ' prorateOverrideAllowed keeps whatever the caller passed in.
        If cFIItem Is Nothing Then
            pkgSizeForFoodRules = pkgSize
            prorateOverrideAllowed = True
        Else
            ' Trimmed codes map as "1"→1 and "2"→2 (so " 2 " gives 2); any other code gives 3.
            Select Case cFIItem.ProrationCd.Trim
                Case "1"
                    pkgSizeForFoodRules = 1
                Case "2"
                    pkgSizeForFoodRules = 2
                Case Else
                    pkgSizeForFoodRules = 3
            End Select
        End If

        ' Both ByRef outputs end up equal.
        pkgSize = pkgSizeForFoodRules

    End Sub

#End Region


End Class
