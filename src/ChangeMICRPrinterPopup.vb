' A popup form lets the user pick the MICR printer from the installed printers and passes the
' choice to its presenter. The presenter is injected through Presenter, which also sets the view
' back-reference. OnLoad fills the combo box and preselects the system default printer, then calls
' OnViewReady. OnViewReady calls back into BindData, which replaces that selection with the stored
' MICRPrinter. Saving sends the combo text to the presenter and closes the form.
Imports TALMEBEX.Infrastructure.Interface
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Public Class ChangeMICRPrinterPopup
    Inherits Infrastructure.Layout.BaseClass_Simple_Popup
    Implements IChangeMICRPrinterPopupView
    Private _presenter As ChangeMICRPrinterPopupViewPresenter = Nothing

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' With TopLevel off, the form is not its own window and can be hosted inside another
        ' container.
        MyBase.TopLevel = False
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        'Load all available printers
        Dim def As New Printing.PrintDocument
        Dim defaultPrinterName As String = def.PrinterSettings.PrinterName
        Try
            For Each pName As String In Printing.PrinterSettings.InstalledPrinters
                cboMICRPrinter.Items.Add(pName)
                If pName = defaultPrinterName Then
                    ' The default printer is only a starting choice; BindData may override it once
                    ' the settings load.
                    cboMICRPrinter.SelectedIndex = cboMICRPrinter.Items.IndexOf(pName)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Error while reading printers")
        End Try

        ' This must run after the list is filled, because it leads to BindData setting the combo
        ' text. The Presenter must already be injected, or this call fails on Nothing.
        _presenter.OnViewReady()
    End Sub

    <CreateNew()> _
    Public WriteOnly Property Presenter() As ChangeMICRPrinterPopupViewPresenter
        Set(ByVal value As ChangeMICRPrinterPopupViewPresenter)
            _presenter = value
            ' The back-reference lets the presenter call BindData and ShowMessage on this form.
            _presenter.View = Me
        End Set
    End Property

    Public Sub BindData() Implements IChangeMICRPrinterPopupView.BindData
        If Not (_presenter.Data Is Nothing) Then
            ' When no settings are cached, Data is Nothing and the default printer stays selected.
            cboMICRPrinter.Text = _presenter.Data.MICRPrinter
        End If
    End Sub

    Public Sub ShowMessage(ByVal message As String) Implements IChangeMICRPrinterPopupView.ShowMessage
        lblBaseStatus.Text = message
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Whatever text the combo shows is saved as is, including an empty string.
        _presenter.SaveMICRPrinter(cboMICRPrinter.Text)

        Close()
    End Sub
End Class
