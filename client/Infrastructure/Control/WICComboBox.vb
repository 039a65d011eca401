Imports System.ComponentModel

Namespace Infrastructure.Control

    ''' <summary>
    ''' A combo box over a code list. Set DisplayMember and ValueMember first, then MyList (every code)
    ''' and MyActiveList (the codes that may be chosen). The box offers a blank "no choice" entry at
    ''' index 0 followed by the active codes; an inactive code of MyList given as SelectedValue is
    ''' added so that a stored value still displays.
    ''' </summary>
    Public Class WICComboBox
        Inherits ComboBox

        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_CHAR As Integer = &H102
        Private Const WM_LBUTTONDOWN As Integer = &H201
        Private Const WM_LBUTTONDBLCLK As Integer = &H203
        Private Const WM_MOUSEWHEEL As Integer = &H20A

        Private _myList As IEnumerable
        Private _myActiveList As IEnumerable
        Private _offered As IList

        ''' <summary>True when no choice (the blank entry) is an acceptable value.</summary>
        Public Property AllowNull() As Boolean

        ''' <summary>While True the user cannot change the selection.</summary>
        Public Property [ReadOnly]() As Boolean

        ''' <summary>The kind of entry the box accepts.</summary>
        Public Property Type() As AcceptedType

        ''' <summary>The full code list (active and inactive codes), or Nothing.</summary>
        <Browsable(False)> _
        Public Property MyList() As IEnumerable
            Get
                Return _myList
            End Get
            Set(ByVal value As IEnumerable)
                _myList = value
                BindLists(Nothing)
            End Set
        End Property

        ''' <summary>The codes offered for choice, or Nothing (then MyList is offered).</summary>
        <Browsable(False)> _
        Public Property MyActiveList() As IEnumerable
            Get
                Return _myActiveList
            End Get
            Set(ByVal value As IEnumerable)
                _myActiveList = value
                BindLists(Nothing)
            End Set
        End Property

        ''' <summary>
        ''' The value (ValueMember) of the selected code. Setting a code of MyList that is not offered
        ''' (an inactive one) adds it to the entries so it displays.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Shadows Property SelectedValue() As Object
            Get
                Return MyBase.SelectedValue
            End Get
            Set(ByVal value As Object)
                If value IsNot Nothing AndAlso _offered IsNot Nothing AndAlso FindByValue(_offered, value) Is Nothing Then
                    Dim inactive As Object = FindByValue(_myList, value)
                    If inactive IsNot Nothing Then
                        BindLists(inactive)
                    End If
                End If
                MyBase.SelectedValue = value
            End Set
        End Property

        ''' <summary>Offers the blank entry, the active codes and, when given, one more (inactive) code.</summary>
        Private Sub BindLists(ByVal extra As Object)
            Dim source As IEnumerable = If(_myActiveList, _myList)
            If source Is Nothing Then
                _offered = Nothing
                DataSource = Nothing
                Return
            End If

            Dim itemType As System.Type = ListBindingHelper.GetListItemType(source)
            Dim offered As IList = DirectCast(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(itemType)), IList)
            offered.Add(CreateBlank(itemType))
            For Each item As Object In source
                offered.Add(item)
            Next
            If extra IsNot Nothing Then
                offered.Add(extra)
            End If
            _offered = offered
            DataSource = offered
        End Sub

        ''' <summary>An item of the list's type whose display and value members are empty.</summary>
        Private Function CreateBlank(ByVal itemType As System.Type) As Object
            Dim blank As Object = Activator.CreateInstance(itemType)
            For Each member As String In New String() {DisplayMember, ValueMember}
                If String.IsNullOrEmpty(member) Then Continue For
                Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(blank).Find(member, True)
                If prop IsNot Nothing AndAlso Not prop.IsReadOnly AndAlso prop.PropertyType Is GetType(String) Then
                    prop.SetValue(blank, String.Empty)
                End If
            Next
            Return blank
        End Function

        ''' <summary>The item of the list whose ValueMember equals value, or Nothing.</summary>
        Private Function FindByValue(ByVal list As IEnumerable, ByVal value As Object) As Object
            If list Is Nothing OrElse String.IsNullOrEmpty(ValueMember) Then Return Nothing
            For Each item As Object In list
                If item Is Nothing Then Continue For
                Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(ValueMember, True)
                If prop IsNot Nothing AndAlso Object.Equals(prop.GetValue(item), value) Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>While ReadOnly, mouse clicks, the wheel and keys do not reach the box.</summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            If [ReadOnly] Then
                Select Case m.Msg
                    Case WM_KEYDOWN, WM_CHAR, WM_LBUTTONDOWN, WM_LBUTTONDBLCLK, WM_MOUSEWHEEL
                        Return
                End Select
            End If
            MyBase.WndProc(m)
        End Sub

    End Class

End Namespace
