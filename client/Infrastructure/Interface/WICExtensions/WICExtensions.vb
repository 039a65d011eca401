Imports System.Runtime.CompilerServices

Namespace Infrastructure.Interface.WICExtensions

    ''' <summary>
    ''' String helpers used throughout the program.
    ''' </summary>
    Public Module WICExtensions

        ''' <summary>
        ''' Compares two strings ignoring case and surrounding blanks. Nothing counts as an empty string.
        ''' </summary>
        <Extension()> _
        Public Function IsEqual(ByVal value As String, ByVal other As String) As Boolean
            Return String.Equals(If(value, String.Empty).Trim(), If(other, String.Empty).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Module

End Namespace
