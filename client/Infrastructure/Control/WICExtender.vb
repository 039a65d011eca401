Imports System.ComponentModel

Namespace Infrastructure.Control

    ''' <summary>
    ''' Extends the controls of a view with entry settings: a required mark on labels (red text), and
    ''' the resize, number and toggle settings of entry controls.
    ''' </summary>
    Public Class WICExtender
        Inherits Component
        Implements IExtenderProvider

        ''' <summary>The text colour of a label marked required.</summary>
        Public Shared ReadOnly RequiredForeColor As Color = Color.Red

        Private ReadOnly _settings As New Dictionary(Of System.Windows.Forms.Control, ControlSettings)

        Private Class ControlSettings
            Public Required As Boolean
            Public NormalForeColor As Color
            Public NeverResize As Boolean
            Public CanBeNegative As Boolean
            Public IntegerLength As Byte
            Public ValueType As AcceptedType
            Public Toggle As Boolean
        End Class

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            container.Add(Me)
        End Sub

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is System.Windows.Forms.Control
        End Function

        ''' <summary>Marks the control (a label) as naming a required entry, or removes the mark.</summary>
        Public Sub SetRequired(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            Dim settings As ControlSettings = SettingsOf(control)
            If settings.Required = value Then Return
            settings.Required = value
            If value Then
                settings.NormalForeColor = control.ForeColor
                control.ForeColor = RequiredForeColor
            Else
                control.ForeColor = settings.NormalForeColor
            End If
        End Sub

        ''' <summary>True keeps the control at its size when the view is resized.</summary>
        Public Sub SetNeverResize(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).NeverResize = value
        End Sub

        ''' <summary>True lets a number entry take negative values.</summary>
        Public Sub SetCanBeNegative(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).CanBeNegative = value
        End Sub

        ''' <summary>The most digits before the decimal point of a number entry (0 = no limit).</summary>
        Public Sub SetIntegerLength(ByVal control As System.Windows.Forms.Control, ByVal value As Byte)
            SettingsOf(control).IntegerLength = value
        End Sub

        ''' <summary>The kind of entry the control accepts.</summary>
        Public Sub SetValueType(ByVal control As System.Windows.Forms.Control, ByVal value As AcceptedType)
            SettingsOf(control).ValueType = value
        End Sub

        ''' <summary>True lets a click on a checked toggle button clear it.</summary>
        Public Sub SetToggle(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).Toggle = value
            Dim toggleButton As ToggleRadioButton = TryCast(control, ToggleRadioButton)
            If toggleButton IsNot Nothing Then
                toggleButton.Toggling = value
            End If
        End Sub

        ''' <summary>Removes the required marks and lets go of every extended control.</summary>
        Public Sub CleanUp()
            For Each pair As KeyValuePair(Of System.Windows.Forms.Control, ControlSettings) In _settings
                If pair.Value.Required AndAlso Not pair.Key.IsDisposed Then
                    pair.Key.ForeColor = pair.Value.NormalForeColor
                End If
            Next
            _settings.Clear()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                _settings.Clear()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Function SettingsOf(ByVal control As System.Windows.Forms.Control) As ControlSettings
            Dim settings As ControlSettings = Nothing
            If Not _settings.TryGetValue(control, settings) Then
                settings = New ControlSettings()
                _settings.Add(control, settings)
            End If
            Return settings
        End Function

    End Class

End Namespace
