Imports TALMEBEX.CSViewModule

Partial Public Class FIHistoryView
    Inherits ClinicServiceView

#Region "Properties"
    ''' <summary>
    ''' Used to get the Participant data from the service
    ''' </summary>
    ''' <value>Instance of the Clinic Services &amp; DataModule, cClinicData class</value>
    ''' <returns>Instance of the Clinic Services &amp; DataModule, cClinicData class</returns>
    Private ReadOnly Property Data() As ClinicServicesDataModule.Interface.BusinessEntities.cBenefitFamily
        Get
            ' The Presenter must be set before this is read, or the read fails.
            Return _presenter.Data
        End Get
    End Property

#End Region

#Region "Methods"
    Private Sub createNewFamily(ByVal benefitFamily As ClinicServicesDataModule.Interface.BusinessEntities.cBenefitFamily)


    End Sub

    Private Sub savechanges(ByVal benefitFamily As ClinicServicesDataModule.Interface.BusinessEntities.cBenefitFamily)

    End Sub
#End Region

#Region "Form Event Handlers"


#End Region

    Private Sub txtSSN_Validating(ByVal sender As Object, ByVal e As System.EventArgs)
        If (Not Me.Data Is Nothing) Then
        End If
    End Sub

    Public Property Presenter() As FIHistoryViewPresenter
        Get
            Return _presenter
        End Get
        Set(ByVal value As FIHistoryViewPresenter)
            _presenter = value
        End Set
    End Property

    ''' <summary>
    ''' Called by the presenter when the view becomes ready.
    ''' </summary>
    Public Sub BindData()

    End Sub

End Class
