Imports System.Runtime.InteropServices

Public Class HighGUI

    ''' <summary>
    ''' iscolor above zero loads three channels and zero loads grayscale.
    ''' </summary>
    <DllImport(DLLFile.HighGUI, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function cvLoadImage(ByVal filename As String, ByVal iscolor As Integer) As IntPtr
    End Function

End Class
