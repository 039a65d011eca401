' Shows a family's FI history as one grid per participant, each under a bold name label, stacked
' vertically in a panel. The presenter is injected through the Presenter property, whose setter
' hands the view back to it, and it supplies the family data and each participant's FI list. On
' load the presenter is told the view is ready and the archive checkbox is disabled for
' disconnected or ConnecetdNDT logins. BindData draws the grids without archived records, and
' toggling the checkbox redraws them with or without archived records.
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.TALMEBEXApplicationBlocks
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.FoodBenefits.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

<SmartPart()> Public Class FIHistoryView
    Inherits BaseClass_Form
    Implements IFIHistoryView



    Private _presenter As FIHistoryViewPresenter = Nothing
    ''' <summary>
    ''' Setting this wires the presenter's View back to this form, so passing Nothing would throw;
    ''' it must be assigned before OnLoad, which dereferences _presenter.
    ''' </summary>
    <CreateNew()> Public Property Presenter() As FIHistoryViewPresenter
        Get
            Return _presenter
        End Get
        Set(ByVal value As FIHistoryViewPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    Public ReadOnly Property CurrentFamilyMember() As cFamilyMember Implements IFIHistoryView.CurrentFamilyMember
        Get
            ' Yields the family member under the binding source's cursor, or Nothing when that
            ' source has no current item.
            Return DirectCast(bsFamilyMember.Current, cFamilyMember)
        End Get
    End Property


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The presenter is readied before the base Load event fires, so Load handlers already see
        ' its data.
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
        grdFIHistory.SetGridStyle()

        'Added for the issue 7063, 7070, 7071 & 7077
        Dim objUserApplicationSettings As cUserApplicationSettings = _presenter.userAppSettings

        Dim bDisableControls As Boolean
        ' Either flag alone disables the archive checkbox; VB's Or evaluates both operands.
        bDisableControls = objUserApplicationSettings.IsDisconnectedLogin Or objUserApplicationSettings.ConnecetdNDT
        chkIncludeArchive.Enabled = Not bDisableControls
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        grdFIHistory.Focus()
    End Sub

    Public Sub BindData() Implements IFIHistoryView.BindData
        Dim includeArchive As Boolean = False
        ' The first display always excludes archived records, matching an unchecked archive
        ' checkbox.
        SetFiHistoryGrid(includeArchive)

    End Sub

    Private Sub BindBindingsource()
        bsParticipant.DataMember = "cParticipantList"
        bsFI.DataMember = "cFIList"
        bsFamilyMember.DataSource = _presenter.Data.cFamilyMemberList
        bsParticipant.DataSource = bsFamilyMember
        bsFI.DataSource = bsParticipant
        grdFIHistory.DataSource = bsFI
    End Sub
    Public Sub SetFocus() Implements IFIHistoryView.SetFocus
        txtFocus.Focus()
    End Sub
    ''' <summary>
    ''' Lays grids top to bottom, each label 15 pixels above its grid. For example, with a 20-pixel
    ''' header, 22-pixel rows and 3 records, the grid at y=30 is 20+66=86 high and the next grid
    ''' starts at 30+86+35=151, its label at 136.
    ''' </summary>
    Private Sub SetFiHistoryGrid(ByVal includeArchive As Boolean) Implements IFIHistoryView.SetFiHistoryGrid
        Dim gridSize As Size = grdFIHistory.Size 'Participant Starting Grid Size'
        Dim gridpos As New Point(12, 30) 'Participant Starting Grid Position'
        Dim ystart As Integer = gridpos.Y 'Starting Y location'
        Dim rowheight As Integer = 0
        Dim rowtemplatesize As Integer
        Dim newgrid As WICDataGridView
        Dim labelsize As System.Drawing.Size = Me.txtFIHistoryParticipant.Size
        ' With no family members nothing is cleared, so any grids already drawn stay on screen.
        If (_presenter.Data.cFamilyMemberList.Count >= 1) Then
            grdFIHistory.DataSource = Nothing
            grdFIHistory.Controls.Clear()
            ' Removes the previous run's labels and grids so a redraw after the checkbox toggles
            ' does not stack duplicates.
            pnlGrids.Controls.Clear()

            Dim ParticipantList As ClientList(Of cParticipant) = _presenter.Data.AllParticipants
            ' Grids appear in ascending birth-date order.
            ParticipantList.SortList("BirthDtDate", System.ComponentModel.ListSortDirection.Ascending)

            For Each part As cParticipant In ParticipantList

                ' The index is looked up in Data.AllParticipants rather than taken from the loop
                ' position; it names the grid and selects the participant's FI list from the
                ' presenter.
                Dim i As Integer = _presenter.Data.AllParticipants.IndexOf(part)

                newgrid = New WICDataGridView

                Dim newlabel As New Label
                newlabel.BackColor = System.Drawing.SystemColors.GradientActiveCaption
                newlabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                newlabel.Size = labelsize
                newlabel.AutoSize = False
                newlabel.Dock = DockStyle.None

                ' Copies the designer grid's styling, then forces bold Tahoma headers on every
                ' column.
                newgrid.CloneStyles(Me.grdFIHistory)
                For Each col As DataGridViewColumn In newgrid.Columns()
                    col.HeaderCell.Style.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Next

                newgrid.Location = gridpos
                newgrid.Visible = True
                newgrid.Name = "grdFIHistory" + i.ToString()

                newgrid.DataSource = Nothing
                newlabel.Text = part.FullNameFirstNameFirst
                newlabel.AutoSize = False
                Dim pad As Integer = newgrid.ColumnHeadersHeight

                gridpos.Y = ystart
                newgrid.Location = gridpos
                newlabel.Location = New Point(gridpos.X, ystart - 15)
                newlabel.Height = 15


                Dim fiList As ClientList(Of cFI) = _presenter.GetFIList(includeArchive, i)
                newgrid.DataSource = fiList
                ' size to grid
                rowtemplatesize = CInt(newgrid.ColumnHeadersHeight * 1.8)


                ' Participants with no FI records get neither label nor grid and take no vertical
                ' space, so the next grid reuses the same ystart.
                If Not fiList Is Nothing Then
                    If fiList.Count > 0 Then
                        Dim gridheight As Integer = 0
                        gridheight = newgrid.ColumnHeadersHeight + (newgrid.RowTemplate.Height * fiList.Count)
                        ystart = ystart + gridheight + 35
                        gridSize.Height = gridheight
                        gridSize.Width = Me.grdFIHistory.Width
                        newgrid.Size = gridSize
                        ' Zero clears any size limits copied from the template, so the computed
                        ' height is kept.
                        newgrid.MaximumSize = New Size(0, 0)
                        newgrid.MinimumSize = New Size(0, 0)
                        pnlGrids.Controls.Add(newlabel)
                        pnlGrids.Controls.Add(newgrid)
                        ' Clears the default selection of the first row so no record appears
                        ' highlighted.
                        newgrid.Rows(0).Selected = False
                    End If
                End If
            Next

        End If


    End Sub
    Private Sub PrepareToClose() Implements IFIHistoryView.PrepareToClose
        If Not bsFI Is Nothing Then
            ' Stops list-change notifications before the source is released, so bound controls get
            ' no further updates while the view closes.
            bsFI.RaiseListChangedEvents = False
            bsFI = Nothing
        End If

    End Sub

    Private Sub chkIncludeArchive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeArchive.CheckedChanged
        ' Rebuilds every grid, including archived records only while the box is checked.
        SetFiHistoryGrid(chkIncludeArchive.Checked)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Used to get the Participant data from the service
    ''' </summary>
    ''' <value>Instance of the Clinic Services &amp; DataModule, cClinicData class</value>
    ''' <returns>Instance of the Clinic Services &amp; DataModule, cClinicData class</returns>
    Private ReadOnly Property Data() As ClinicServicesDataModule.Interface.BusinessEntities.cBenefitFamily
        Get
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


End Class
