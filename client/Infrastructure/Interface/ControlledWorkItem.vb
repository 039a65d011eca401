Imports Microsoft.Practices.CompositeUI

Namespace Infrastructure.Interface

    ''' <summary>
    ''' A work item that builds its controller in itself (with injection) when it joins its parent.
    ''' </summary>
    Public Class ControlledWorkItem(Of TController)
        Inherits WorkItem

        Private _controller As TController

        Public ReadOnly Property Controller As TController
            Get
                Return _controller
            End Get
        End Property

        Protected Overrides Sub OnAttached()
            MyBase.OnAttached()
            _controller = Items.AddNew(Of TController)()
        End Sub

    End Class

End Namespace
