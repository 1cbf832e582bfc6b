Imports System.Runtime.CompilerServices

''' <summary>
''' String checks the program's parts call on strings themselves.
''' </summary>
Public Module UtilStringExtension

    ''' <summary>True when the string holds more than blanks.</summary>
    <Extension()>
    Public Function hasContents(ByVal value As String) As Boolean
        Return value IsNot Nothing AndAlso value.Trim().Length > 0
    End Function

End Module
