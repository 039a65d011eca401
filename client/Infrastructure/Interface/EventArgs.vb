Namespace Infrastructure.Interface

    ''' <summary>
    ''' Event data carrying one value.
    ''' </summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Public Sub New()
        End Sub

        Public Sub New(ByVal data As T)
            Me.Data = data
        End Sub

        Public Property Data As T
    End Class

    ''' <summary>
    ''' Event data carrying two values.
    ''' </summary>
    Public Class EventArgs(Of T1, T2)
        Inherits System.EventArgs

        Public Sub New(ByVal data1 As T1, ByVal data2 As T2)
            Me.Data1 = data1
            Me.Data2 = data2
        End Sub

        Public Property Data1 As T1
        Public Property Data2 As T2
    End Class

End Namespace
