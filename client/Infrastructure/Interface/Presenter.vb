Imports Microsoft.Practices.CompositeUI

Namespace Infrastructure.Interface

    ''' <summary>
    ''' Base of a view's presenter. It is built in the view's work item (by the view's CreateNew
    ''' property), which it receives; the view sets itself into View.
    ''' </summary>
    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

        Public Property View As TView

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        ''' <summary>
        ''' Called by the view once it is loaded.
        ''' </summary>
        Public Overridable Sub OnViewReady()
        End Sub

        ''' <summary>
        ''' Closes the view; a hosted dialog's host closes with it.
        ''' </summary>
        Public Sub CloseView()
            Dim form As Form = TryCast(CObj(View), Form)
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        End Sub

        ''' <summary>
        ''' Takes the presenter out of its work item, so it no longer publishes or receives events.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            If WorkItem IsNot Nothing Then WorkItem.Items.Remove(Me)
        End Sub

    End Class

End Namespace
