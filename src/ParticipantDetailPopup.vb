Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports Microsoft.Practices.ObjectBuilder

''' <summary>
''' Read-only popup with the details of the participant clicked in the Food Benefits tree.
''' </summary>
Partial Public Class ParticipantDetailPopup
    Inherits BaseClass_Simple_Popup
    Implements IParticipantDetailPopup

#Region "Variables and Properties"
    Private _presenter As ParticipantDetailPopupPresenter = Nothing

    ''' <summary>
    ''' The participant is held by the presenter, so it can be set only after the presenter is
    ''' injected.
    ''' </summary>
    Public Property Participant() As cParticipant
        Get
            Return _presenter.Participant
        End Get
        Set(ByVal value As cParticipant)
            _presenter.Participant = value
        End Set
    End Property

    ''' <summary>
    ''' ObjectBuilder creates a new presenter and sets it here; setting View links the presenter
    ''' back to this form.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As ParticipantDetailPopupPresenter
        Set(ByVal value As ParticipantDetailPopupPresenter)
            Me._presenter = value
            Me._presenter.View = Me
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Hosted inside the modal window, not a window of its own.
        Me.TopLevel = False
    End Sub
#End Region

#Region "Form Events"
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The presenter binds the view when it is told the view is ready.
        _presenter.OnViewReady()

        ' The Close button is the only exit shown.
        If MyBase.ParentForm IsNot Nothing Then
            MyBase.ParentForm.ControlBox = False
        End If
    End Sub
#End Region

#Region "Public Methods"
    Public Sub BindData() Implements IParticipantDetailPopup.BindData
        Dim part As cParticipant = Participant
        lblNameValue.Text = part.FullNameFirstNameFirst
        If part.BirthDtDate.HasValue Then
            lblBirthDateValue.Text = part.BirthDtDate.Value.ToShortDateString
        Else
            lblBirthDateValue.Text = String.Empty
        End If
        lblAgeInMonthsValue.Text = part.AgeInMonths.ToString
        lblParticipantTypeValue.Text = _presenter.ParticipantTypeCode()
        If part.CurrentCertificationStartDate.HasValue Then
            lblCertificationStartValue.Text = part.CurrentCertificationStartDate.Value.ToShortDateString
        Else
            lblCertificationStartValue.Text = String.Empty
        End If
        lblCertificationEndValue.Text = _presenter.CertificationEndDateText()
        lblFIIssuanceCodeValue.Text = _presenter.FIIssuanceCode()
        lblPackagesValue.Text = _presenter.CurrentPackageNames()
    End Sub
#End Region

#Region "Participant Detail Popup Events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region
End Class
