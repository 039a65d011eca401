' Supplies an FI history view with one participant's FI records from the clinic services data
' module. The view calls GetFIList with a participant index and an archive flag. The presenter can
' keep only FIs first used within a window read from a system parameter, then orders them by first
' use date and FI number and fills in each FI's void reason text through the code service. The
' data module comes through the constructor, while the system parameter and code services are
' injected by property setters, so both must be set before the list is requested.
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities

Public Class FIHistoryViewPresenter
    Inherits CSViewModule.ClinicServicePresenter(Of IFIHistoryView)

    Private _datamodule As IClinicServicesDataModuleService
    Private _systemParamService As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService
    Private _codeService As TALMEBEX.CodeController.Interface.Services.ICodeService


#Region "Presenter Properties"
    ''' <summary>
    ''' The view binds its data before the base presenter finishes its ready handling.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.View.BindData()
        MyBase.OnViewReady()
    End Sub

    ''' <summary>
    ''' Base close handling runs first, then the view prepares for closing.
    ''' </summary>
    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        MyBase.View.PrepareToClose()
    End Sub
#End Region

#Region "Server Method(s)"
    Public Sub New(<ServiceDependency()> ByVal dataModule As IClinicServicesDataModuleService)
        _datamodule = dataModule
    End Sub

    <ServiceDependency()> _
    Public WriteOnly Property SystemParmService() As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService
        Set(ByVal value As TALMEBEX.SystemParameterController.Interface.Services.ISystemParameterService)
            _systemParamService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As TALMEBEX.CodeController.Interface.Services.ICodeService
        Set(ByVal value As TALMEBEX.CodeController.Interface.Services.ICodeService)
            Me._codeService = value
        End Set
    End Property

    Public ReadOnly Property userAppSettings() As TALMEBEX.Infrastructure.Interface.BusinessEntities.cUserApplicationSettings
        Get
            Return MyBase.WorkItem.Services.Get(Of TALMEBEX.LoginController.Interface.Services.ILoginService)(True).GetUserApplicationSetting()
        End Get
    End Property

    ''' <summary>
    ''' Used to get access to the Benefit Family stored in the Clinic Services &amp; DataModule
    ''' </summary>
    ''' <value>Instance of a cBenefitFamily in the service</value>
    ''' <returns>Instance of a cBenefitFamily object</returns>
    Public ReadOnly Property Data() As cBenefitFamily
        Get
            Return Me._datamodule.BenefitFamily
        End Get
    End Property

    ''' <summary>
    ''' get the number of  days before  archiving FI data from system parameter
    ''' </summary>
    Public ReadOnly Property SysParamNumOfDays() As Integer
        Get
            ' Stays zero when the parameter is missing or has no integer value, which makes the
            ' cutoff in GetFIList the current moment.
            Dim Value As Integer = 0
            Dim param As TALMEBEX.SystemParameterController.Interface.BusinessEntities.cSystemParameter = _systemParamService.GetSystemParameter("ClinicServices.NumberofDaysBeforeArchivingFIData")
            If Not param Is Nothing Then
                If param.IntegerValue.HasValue Then
                    Value = param.IntegerValue.Value
                End If
            End If

            Return Value
        End Get
    End Property

    Default Public ReadOnly Property CodeDescription(ByVal codeType As Integer, ByVal cdValue As String) As String
        Get
            Dim value As String = String.Empty
            ' A null or empty code yields an empty string without calling the code service.
            If Not (String.IsNullOrEmpty(cdValue)) Then
                value = _codeService.GetCodeDescription(codeType, cdValue)
            End If
            Return value
        End Get
    End Property

    ''' <summary>
    ''' get fi list
    ''' </summary>
    Public Function GetFIList(ByVal includeArchive As Boolean, ByVal index As Integer) As ClientList(Of cFI)
        Dim fiList As New ClientList(Of cFI)
        If Not includeArchive Then
            ' An absent participant collection or an index past its end leaves the returned list
            ' empty instead of failing.
            If (Not Data.AllParticipants Is Nothing AndAlso Data.AllParticipants.Count > index) Then
                For Each fi As cFI In Data.AllParticipants(index).cFIList

                    ' With 30 days configured, an FI first used 10 days ago stays and one first
                    ' used 45 days ago is dropped. The parameter is read again for each FI. An FI
                    ' with no first use date gives a Nothing comparison that VB treats as false,
                    ' so it is left out.
                    If (fi.FirstUseDt > System.DateTime.Now.AddDays(-SysParamNumOfDays)) Then
                        fiList.Add(fi)
                    End If
                Next
            End If
            fiList.Sort(AddressOf Me.CompareFDTUandNumber)
        Else
            If (Not Data.AllParticipants Is Nothing AndAlso Data.AllParticipants.Count > index) Then
                ' In archive mode the participant's whole list is used with no date filter.
                fiList = Data.AllParticipants(index).cFIList
            End If
            fiList.Sort(AddressOf Me.CompareFDTUandNumber)
        End If
        ' Runs in both modes, so every returned FI carries display text for its void reason code.
        setVoidCode(fiList)
        Return fiList
    End Function

    Private Sub setVoidCode(ByVal list As ClientList(Of cFI))
        For Each fi As cFI In list
            fi.VoidReasonDisplay = Me.CodeDescription(cCodeTypes.VoidReason, fi.VoidReasonCd)
        Next
    End Sub

    ''' <summary>
    ''' A negative result places x before y. The sort therefore puts FIs without a first use date
    ''' first, then the newest dates, with ties going to the higher FI_Nr first. Only the date part
    ''' is compared, so two uses on the same day fall through to the number check.
    ''' </summary>
    Private Function CompareFDTUandNumber(ByVal x As cFI, ByVal y As cFI) As Integer

        If (x Is Nothing OrElse Not x.FirstUseDt.HasValue) Then
            If (y Is Nothing OrElse Not y.FirstUseDt.HasValue) Then
                ' If neither x nor y has a first use date, they're
                ' equal. 
                Return 0
            Else
                ' If only y has a first use date, y
                ' is greater. 
                Return -1
            End If
        Else
            ' If x has a first use date...
            '
            If (y Is Nothing OrElse Not y.FirstUseDt.HasValue) Then
                ' ...and y has none, x is greater.
                Return 1
            Else
                ' ...and y has one too, compare the 
                ' dates, then the FI numbers.
                '
                Dim xfdtu As Boolean = x.FirstUseDt.Value.Date < y.FirstUseDt.Value.Date
                Dim yfdtu As Boolean = y.FirstUseDt.Value.Date < x.FirstUseDt.Value.Date

                ' An earlier date for x returns 1 and pushes x after y: x used on day 3 and y on
                ' day 8 lists y first.
                If (xfdtu) Then
                    Return 1
                ElseIf (yfdtu) Then
                    Return -1
                Else
                    ' Same-day FIs compare by FI_Nr in the same descending way, and equal numbers
                    ' count as equal.
                    Dim xNr As Boolean = x.FI_Nr < y.FI_Nr
                    Dim yNr As Boolean = y.FI_Nr < x.FI_Nr

                    If (xNr) Then
                        Return 1
                    ElseIf (yNr) Then
                        Return -1
                    Else
                        Return 0
                    End If
                End If
            End If
        End If
    End Function

#End Region

End Class
