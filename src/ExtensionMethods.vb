Imports System.Runtime.CompilerServices

Public Module ExtensionMethods
    ''' <summary>
    ''' A short human-readable size: 512 gives "512 B", 3481 gives "3.4 KB".
    ''' </summary>
    <Extension()>
    Public Function ToFileSize(ByVal size As Long) As String
        Dim units As String() = {"B", "KB", "MB", "GB", "TB"}
        Dim value As Double = size
        Dim unit As Integer = 0
        ' Math.Abs also scales negative sizes; the loop stops at TB, so 2^50 bytes gives "1024.0
        ' TB".
        While Math.Abs(value) >= 1024 AndAlso unit < units.Length - 1
            value /= 1024
            unit += 1
        End While
        ' Sizes below 1024 keep their exact whole number.
        If unit = 0 Then Return size & " B"
        ' The invariant culture always gives a "." decimal point, so 1048576 gives "1.0 MB".
        Return value.ToString("0.0", Globalization.CultureInfo.InvariantCulture) & " " & units(unit)
    End Function
End Module
