Imports System.Runtime.InteropServices
Imports Histogram.CxTypes

Public Class CxCore

    ''' <summary>
    ''' CvSize goes by value as two Integers, so its sequential layout must match the native struct;
    ''' the caller owns the returned image.
    ''' </summary>
    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function cvCreateImage(ByVal size As CvSize, ByVal depth As Integer, ByVal channels As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' ByRef lets the native call zero the caller's pointer once the image is freed.
    ''' </summary>
    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvReleaseImage(ByRef image As IntPtr)
    End Sub

    ''' <summary>
    ''' The clone has its own pixel buffer and needs its own cvReleaseImage.
    ''' </summary>
    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function cvCloneImage(ByVal image As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Creates a matrix header without pixel storage; cvSetData attaches a buffer whose rows are
    ''' step bytes apart.
    ''' </summary>
    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function cvCreateMatHeader(ByVal rows As Integer, ByVal cols As Integer, ByVal type As Integer) As IntPtr
    End Function

    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvSetData(ByVal arr As IntPtr, ByVal data As IntPtr, ByVal [step] As Integer)
    End Sub

    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvReleaseMat(ByRef mat As IntPtr)
    End Sub

    ''' <summary>
    ''' Each source value is used as an index into lut, so an 8-bit source needs a 256-entry table.
    ''' </summary>
    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvLUT(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal lut As IntPtr)
    End Sub

    ''' <summary>
    ''' Each destination element becomes src times scale plus shift, saturated to the destination
    ''' depth.
    ''' </summary>
    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub cvConvertScale(ByVal src As IntPtr, ByVal dst As IntPtr, ByVal scale As Double, ByVal shift As Double)
    End Sub

    <DllImport(DLLFile.CxCore, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function cvGetReal1D(ByVal arr As IntPtr, ByVal idx0 As Integer) As Double
    End Function

End Class
