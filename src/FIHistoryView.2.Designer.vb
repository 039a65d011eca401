<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FIHistoryView
    Inherits TALMEBEX.CSViewModule.ClinicServiceView


    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents pGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents tab As System.Windows.Forms.TabControl
    Friend WithEvents tabStatus As System.Windows.Forms.TabPage
    Friend WithEvents lblAltName As System.Windows.Forms.Label
    Friend WithEvents lblEAPfrmName As System.Windows.Forms.Label
    Friend WithEvents lblEAPto As System.Windows.Forms.Label
    Friend WithEvents txtAltName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtEAPFromName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtEAPToName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents lblIBID As System.Windows.Forms.Label
    Friend WithEvents txtIdBdgID As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtLastName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtFirstName As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtMidInit As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents txtSSN As TALMEBEX.Infrastructure.Control.TextBoxNode
    Friend WithEvents dtpEAPPConferenceDt As TALMEBEX.Infrastructure.Control.DateTimePickerNode
    Friend WithEvents dtpBirthdate As TALMEBEX.Infrastructure.Control.DateTimePickerNode
    Friend WithEvents cboSuffix As TALMEBEX.Infrastructure.Control.ComboBoxNode
    Friend WithEvents lblDOB As System.Windows.Forms.Label
    Friend WithEvents lblSuffix As System.Windows.Forms.Label
    Friend WithEvents lblSSN As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblEAPPCDt As System.Windows.Forms.Label
    Friend WithEvents dateToBeDisplayed As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbTerminated As System.Windows.Forms.CheckBox
    Friend WithEvents lblNote3 As System.Windows.Forms.Label

End Class
