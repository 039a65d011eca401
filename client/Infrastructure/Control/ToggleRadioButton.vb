Namespace Infrastructure.Control

    ''' <summary>
    ''' A radio button whose ChildControl is enabled only while it is checked. With Toggling a click
    ''' on the checked button clears it. Selected gives the check as a nullable value.
    ''' </summary>
    Public Class ToggleRadioButton
        Inherits RadioButton

        Private _childControl As System.Windows.Forms.Control

        ''' <summary>True when Selected may read Nothing (no value given).</summary>
        Public Property CanBeNull() As Boolean

        ''' <summary>While True the user cannot change the button.</summary>
        Public Property [ReadOnly]() As Boolean

        ''' <summary>True when a click on the checked button clears it.</summary>
        Public Property Toggling() As Boolean

        ''' <summary>True while a click is clearing the button.</summary>
        Public Property StillToggling() As Boolean

        ''' <summary>Name of a related control.</summary>
        Public Property ControlName() As String

        ''' <summary>The control enabled together with the button's check.</summary>
        Public Property ChildControl() As System.Windows.Forms.Control
            Get
                Return _childControl
            End Get
            Set(ByVal value As System.Windows.Forms.Control)
                _childControl = value
                UpdateChildControl()
            End Set
        End Property

        ''' <summary>The check as a nullable value; Nothing leaves the check as it is.</summary>
        Public WriteOnly Property Selected() As Boolean?
            Set(ByVal value As Boolean?)
                If value.HasValue Then Checked = value.Value
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(ByVal e As System.EventArgs)
            UpdateChildControl()
            MyBase.OnCheckedChanged(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            If [ReadOnly] Then Return
            If Toggling AndAlso Checked Then
                StillToggling = True
                Try
                    Checked = False
                Finally
                    StillToggling = False
                End Try
                Return
            End If
            MyBase.OnClick(e)
        End Sub

        Private Sub UpdateChildControl()
            If _childControl IsNot Nothing Then
                _childControl.Enabled = Checked
            End If
        End Sub

    End Class

End Namespace
