Namespace Infrastructure.Control

    ''' <summary>
    ''' A check box whose ChildControl is enabled only while it is checked (unchecked when Reverse),
    ''' with a nullable Selected value and a read-only mode.
    ''' </summary>
    Public Class ToggleCheckBox
        Inherits CheckBox

        Private _childControl As System.Windows.Forms.Control
        Private _reverse As Boolean
        Private _readOnly As Boolean

        ''' <summary>True when the box drives other controls.</summary>
        Public Property ActiveControl() As Boolean

        ''' <summary>True when Selected may read Nothing (no value given).</summary>
        Public Property AllowNull() As Boolean

        ''' <summary>Name of a related control.</summary>
        Public Property ControlName() As String

        ''' <summary>While True the user cannot change the box (same as IsReadOnly).</summary>
        Public Property [ReadOnly]() As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
            End Set
        End Property

        ''' <summary>Same as ReadOnly.</summary>
        Public Property IsReadOnly() As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
            End Set
        End Property

        ''' <summary>True enables the child control while the box is unchecked instead.</summary>
        Public Property Reverse() As Boolean
            Get
                Return _reverse
            End Get
            Set(ByVal value As Boolean)
                _reverse = value
                UpdateChildControl()
            End Set
        End Property

        ''' <summary>The control enabled together with the box's check.</summary>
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
            If _readOnly Then Return
            MyBase.OnClick(e)
        End Sub

        Private Sub UpdateChildControl()
            If _childControl IsNot Nothing Then
                _childControl.Enabled = (Checked <> _reverse)
            End If
        End Sub

    End Class

End Namespace
