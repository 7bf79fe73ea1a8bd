' Compares strings in natural order, reading digit runs as numbers, by passing each Compare call
' to the Windows StrCmpLogicalW function.
Imports System.Runtime.InteropServices

<System.Security.SuppressUnmanagedCodeSecurity()> _
Public Class NaturalStringComparer
    Implements IComparer(Of String)

    ' need to pinvoke windows API
    Public Declare Unicode Function StrCmpLogicalW Lib "shlwapi.dll" (ByVal psz1 As String, _
                                                                      ByVal psz2 As String) As Integer

    Public Function Compare(ByVal psz1 As String, _
                            ByVal psz2 As String) As Integer _
                                Implements IComparer(Of String).Compare
        ' So "file2" sorts before "file10"; the sign of the native result is returned unchanged.
        Return StrCmpLogicalW(psz1, psz2)
    End Function
End Class
