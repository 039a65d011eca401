Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Infrastructure.Library.UI

    ''' <summary>
    ''' The "ModalWindows" workspace: shows each view, a form with TopLevel = False, inside a new
    ''' modal dialog and returns when the dialog closes.
    ''' </summary>
    Public Class WindowWorkspace
        Implements IWorkspace

        Public Sub New(ByVal owner As Form)
            Me.Owner = owner
        End Sub

        ''' <summary>
        ''' The form that owns the dialogs (the main window); Nothing lets the active window own them.
        ''' </summary>
        Public Property Owner As Form

        ''' <summary>
        ''' While False the user cannot close the dialog (close box, Alt+F4); the hosted view's own
        ''' Close still closes it.
        ''' </summary>
        Public Property CanClose As Boolean = True

        ''' <summary>
        ''' Hosts the view in a fixed dialog titled smartPartInfo.Title, sized to the view, and
        ''' blocks until the dialog closes. The view's ParentForm is the dialog; closing the view
        ''' closes the dialog. Both are disposed afterwards.
        ''' </summary>
        Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim view As System.Windows.Forms.Control = DirectCast(smartPart, System.Windows.Forms.Control)
            Dim viewClosed As Boolean = False

            Using host As New Form()
                host.Text = If(smartPartInfo Is Nothing, String.Empty, smartPartInfo.Title)
                host.FormBorderStyle = FormBorderStyle.FixedDialog
                host.StartPosition = FormStartPosition.CenterParent
                host.MaximizeBox = False
                host.MinimizeBox = False
                host.ShowInTaskbar = False
                host.ClientSize = view.Size
                view.Dock = DockStyle.Fill
                host.Controls.Add(view)
                view.Show()

                Dim viewForm As Form = TryCast(view, Form)
                If viewForm IsNot Nothing Then
                    AddHandler viewForm.FormClosed,
                        Sub(sender, e)
                            viewClosed = True
                            host.Close()
                        End Sub
                End If
                ' Opening a dialog under Mono disables every open form, the hosted one included.
                AddHandler host.Load, Sub(sender, e) view.Enabled = True
                AddHandler host.FormClosing,
                    Sub(sender, e)
                        If e.CloseReason = CloseReason.UserClosing AndAlso Not CanClose AndAlso Not viewClosed Then e.Cancel = True
                    End Sub

                host.ShowDialog(Owner)
            End Using
        End Sub

    End Class

End Namespace
