Imports System.Runtime.CompilerServices

''' <summary>
''' Turns tag values read with TagLib into list text: a missing text becomes "", and a zero number
''' (no track or year) becomes "".
''' </summary>
Public Module StringExtension

    <Extension>
    Public Function NullToEmpty(str As String) As String
        Return If(str, "")
    End Function

    <Extension>
    Public Function ZeroToEmpty(int As Integer) As String
        Return If(int = 0, "", int.ToString)
    End Function

End Module
