Imports Microsoft.Practices.CompositeUI.SmartParts

''' <summary>
''' The "MainWorkspace": shows one view at a time (a Form with TopLevel False, or any control)
''' docked in a panel of the main window. Showing another view closes the one shown before.
''' </summary>
Public Class MainWorkspace
    Implements IWorkspace

    Private ReadOnly _host As Control
    Private _view As Control

    Public Sub New(ByVal host As Control)
        _host = host
    End Sub

    ''' <summary>The view shown now, or Nothing.</summary>
    Public ReadOnly Property ActiveView() As Control
        Get
            Return _view
        End Get
    End Property

    Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
        Dim view As Control = DirectCast(smartPart, Control)
        If _view IsNot Nothing AndAlso _view IsNot view Then Close(_view)

        Dim form As Form = TryCast(view, Form)
        If form IsNot Nothing Then
            form.TopLevel = False
            form.FormBorderStyle = FormBorderStyle.None
        End If
        view.Dock = DockStyle.Fill
        _view = view
        AddHandler view.Disposed, AddressOf OnViewDisposed
        _host.Controls.Add(view)
        view.Show()
        view.BringToFront()
    End Sub

    ''' <summary>
    ''' Takes the view out of the window and disposes it. Any other object is ignored.
    ''' </summary>
    Public Sub Close(ByVal smartPart As Object)
        Dim view As Control = TryCast(smartPart, Control)
        If view Is Nothing OrElse view IsNot _view Then Return
        _view = Nothing
        RemoveHandler view.Disposed, AddressOf OnViewDisposed
        _host.Controls.Remove(view)
        view.Dispose()
    End Sub

    Private Sub OnViewDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender Is _view Then _view = Nothing
    End Sub

End Class
