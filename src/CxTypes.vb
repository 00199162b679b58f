Imports System.Runtime.InteropServices

Public Class CxTypes
    ''' <summary>
    ''' Depth code for unsigned 8-bit channels, passed as depth to cvCreateImage.
    ''' </summary>
    Public Shared ReadOnly IPL_DEPTH_8U As Integer = 8
    ''' <summary>
    ''' Origin 1 means rows are stored bottom-up; 0 means top-left.
    ''' </summary>
    Public Shared ReadOnly IPL_ORIGIN_BL As Integer = 1
    ''' <summary>
    ''' Type code for one-channel 8-bit matrices, as passed to cvCreateMatHeader.
    ''' </summary>
    Public Shared ReadOnly CV_8UC1 As Integer = 0

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CvSize
        Public width As Integer
        Public height As Integer

        Public Sub New(ByVal width As Integer, ByVal height As Integer)
            Me.width = width
            Me.height = height
        End Sub
    End Structure

    ''' <summary>
    ''' The whole native header, in its native order, since IplImageWrapper writes it back.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure IplImage
        Public nSize As Integer
        Public ID As Integer
        Public nChannels As Integer
        Public alphaChannel As Integer
        Public depth As Integer
        ''' <summary>
        ''' ByValArray with SizeConst 4 embeds the four bytes inline, keeping later field offsets
        ''' equal to the native header's.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public colorModel() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public channelSeq() As Byte
        Public dataOrder As Integer
        Public origin As Integer
        Public align As Integer
        Public width As Integer
        Public height As Integer
        ''' <summary>
        ''' Pointer fields are IntPtr, so their width follows the process bitness just as native
        ''' pointers do.
        ''' </summary>
        Public roi As IntPtr
        Public maskROI As IntPtr
        Public imageId As IntPtr
        Public tileInfo As IntPtr
        Public imageSize As Integer
        Public imageData As IntPtr
        ''' <summary>
        ''' Bytes per row including padding, which can exceed width times channels.
        ''' </summary>
        Public widthStep As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public BorderMode() As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public BorderConst() As Integer
        Public imageDataOrigin As IntPtr
    End Structure

End Class
