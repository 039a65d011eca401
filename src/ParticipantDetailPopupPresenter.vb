Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface

''' <summary>
''' Presenter for the participant detail popup. It holds the participant clicked in the Food
''' Benefits tree and turns the values the view shows into text.
''' </summary>
Public Class ParticipantDetailPopupPresenter
    Inherits Presenter(Of IParticipantDetailPopup)

#Region "Private Variables"

    Private _participant As cParticipant

#End Region

#Region "Properties"

    Friend Property Participant() As cParticipant
        Get
            Return _participant
        End Get
        Set(ByVal value As cParticipant)
            _participant = value
        End Set
    End Property

#End Region

#Region "Overrides"

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        View.BindData()
    End Sub

#End Region

#Region "Friend Functions"

    ''' <summary>
    ''' The code of the participant's current type (e.g. "I" infant), or empty when none is set.
    ''' </summary>
    Friend Function ParticipantTypeCode() As String
        If _participant.CurrentParticipantType Is Nothing OrElse _participant.CurrentParticipantType.ParticipantTypeCD Is Nothing Then
            Return String.Empty
        End If
        Return _participant.CurrentParticipantType.ParticipantTypeCD.Trim
    End Function

    ''' <summary>
    ''' The certification end as the new FIs carry it: the termination effective date when the
    ''' latest termination has no reinstatement date, otherwise the latest certification end.
    ''' </summary>
    Friend Function CertificationEndDateText() As String
        Dim certTermination As cCertificationTermination = _participant.LatestCertificationTermination
        If certTermination IsNot Nothing AndAlso Not certTermination.ReinstateDt.HasValue Then
            Return certTermination.EffectiveDt.ToString("MM/dd/yyyy")
        End If
        Return _participant.LatestCertificationEndDateString
    End Function

    ''' <summary>
    ''' The FI issuance code ("3", "B", "M", "N"), or empty when none is observed.
    ''' </summary>
    Friend Function FIIssuanceCode() As String
        If _participant.FIIssuanceCd Is Nothing Then
            Return String.Empty
        End If
        Return _participant.FIIssuanceCd.ToString().Trim()
    End Function

    ''' <summary>
    ''' The names of the participant's food packages in effect today, one a line; duplicate
    ''' packages are left out.
    ''' </summary>
    Friend Function CurrentPackageNames() As String
        Dim names As New List(Of String)
        If _participant.cParticipantRXList IsNot Nothing Then
            For Each rx As cParticipantRX In _participant.cParticipantRXList
                If rx.DuplicateIn Then Continue For
                If rx.EffectiveBegDtAsSaved.Date > Today Then Continue For
                If rx.EffectiveEndDtAsSaved IsNot Nothing AndAlso rx.EffectiveEndDtAsSaved.Value.Date < Today Then Continue For
                names.Add(rx.Name)
            Next
        End If
        Return String.Join(Environment.NewLine, names)
    End Function

#End Region

End Class
