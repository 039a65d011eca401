Namespace Infrastructure.Layout

    ''' <summary>
    ''' Base of the program's views: a form hosted inside a workspace, with a caption at the top, the
    ''' modified-by labels at the bottom, a hidden focus box and the user's rights on the view.
    ''' </summary>
    Public Class BaseClass_Form

        ''' <summary>True when the user may add in this view.</summary>
        Protected _canAdd As Boolean
        ''' <summary>True when the user may change data in this view.</summary>
        Protected _canEdit As Boolean
        ''' <summary>True when the user may delete in this view.</summary>
        Protected _canDelete As Boolean

        Private _viewName As String = String.Empty

        Public Sub New()
            InitializeComponent()
        End Sub

        ''' <summary>The name of the view, also its security unit name.</summary>
        Public Property ViewName() As String
            Get
                Return _viewName
            End Get
            Set(ByVal value As String)
                _viewName = value
            End Set
        End Property

        ''' <summary>The caption shown at the top of the view.</summary>
        Public Property HeaderText() As String
            Get
                Return lblHeader.Text
            End Get
            Set(ByVal value As String)
                lblHeader.Text = value
            End Set
        End Property

    End Class

End Namespace
