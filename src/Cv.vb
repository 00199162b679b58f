Imports System.Runtime.InteropServices

''' <summary>
''' Inherits CvTypes so that Imports Histogram.Cv reaches the cv types as well.
''' </summary>
Public Class Cv
    Inherits CvTypes

    ''' <summary>
    ''' sizes is passed by reference, so the native side receives the address of a single Integer,
    ''' which holds the bin count of a one-dimensional histogram; uniform nonzero asks for evenly
    ''' spaced bins.
    ''' </summary>
    <DllImport(DLLFile.Cv, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function cvCreateHist(ByVal dims As Integer, ByRef sizes As Integer, ByVal type As Integer, ByVal ranges As IntPtr, ByVal uniform As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' ByRef lets the native release reset the caller's pointer to zero after freeing the
    ''' histogram.
    ''' </summary>
    <DllImport(DLLFile.Cv, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvReleaseHist(ByRef hist As IntPtr)
    End Sub

    ''' <summary>
    ''' arr is a pointer to an array of image pointers; accumulate nonzero adds to existing bin
    ''' counts instead of clearing them, and IntPtr.Zero as mask counts every pixel.
    ''' </summary>
    <DllImport(DLLFile.Cv, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvCalcArrHist(ByVal arr As IntPtr, ByVal hist As IntPtr, ByVal accumulate As Integer, ByVal mask As IntPtr)
    End Sub

    <DllImport(DLLFile.Cv, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvGetMinMaxHistValue(ByVal hist As IntPtr, ByRef min_value As Single, ByRef max_value As Single, ByVal min_idx As IntPtr, ByVal max_idx As IntPtr)
    End Sub

End Class
