''' <summary>
''' Mirrors flags, a callback signature, an enum and native struct layouts from the OpenCV C API, so
''' managed code can pass option values and read native memory through interop. Constants are Shared
''' ReadOnly fields, not Const, so their values are read at run time rather than copied into calling
''' code. Structures use sequential layout, and the two Haar ones pack to 4 bytes so their field
''' offsets match the native ones.
''' </summary>
Public Class CvTypes
    Public Shared ReadOnly CV_RETR_EXTERNAL As Integer = 0
    Public Shared ReadOnly CV_RETR_LIST As Integer = 1
    Public Shared ReadOnly CV_RETR_CCOMP As Integer = 2
    Public Shared ReadOnly CV_RETR_TREE As Integer = 3
    Public Shared ReadOnly CV_CHAIN_CODE As Integer = 0
    Public Shared ReadOnly CV_CHAIN_APPROX_NONE As Integer = 1
    Public Shared ReadOnly CV_CHAIN_APPROX_SIMPLE As Integer = 2
    Public Shared ReadOnly CV_CHAIN_APPROX_TC89_L1 As Integer = 3
    Public Shared ReadOnly CV_CHAIN_APPROX_TC89_KCOS As Integer = 4
    Public Shared ReadOnly CV_LINK_RUNS As Integer = 5
    ''' <summary>
    ''' Only bit 30 is set, so this value can be OR-ed into an integer and tested with And without
    ''' touching the low bits.
    ''' </summary>
    Public Shared ReadOnly CV_SUBDIV2D_VIRTUAL_POINT_FLAG As Integer = &H40000000
    Public Shared ReadOnly CV_DIST_USER As Integer = -1
    Public Shared ReadOnly CV_DIST_L1 As Integer = 1
    Public Shared ReadOnly CV_DIST_L2 As Integer = 2
    Public Shared ReadOnly CV_DIST_C As Integer = 3
    Public Shared ReadOnly CV_DIST_L12 As Integer = 4
    Public Shared ReadOnly CV_DIST_FAIR As Integer = 5
    Public Shared ReadOnly CV_DIST_WELSCH As Integer = 6
    Public Shared ReadOnly CV_DIST_HUBER As Integer = 7

    ''' <summary>
    ''' Native code calls this with the cdecl convention, and the delegate instance must stay
    ''' referenced while native code holds its pointer, or the garbage collector can reclaim it.
    ''' </summary>
    <System.Runtime.InteropServices.UnmanagedFunctionPointer(System.Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Delegate Function CvDistanceFunction(ByRef a As Single, ByRef b As Single, ByVal userparam As IntPtr) As Single

    Public Enum CvFilter
        CV_GAUSSIAN_5x5 = 7
    End Enum

    Public Shared ReadOnly CV_HAAR_MAGIC_VAL As Integer = &H42500000
    Public Shared ReadOnly CV_TYPE_NAME_HAAR As String = "opencv-haar-classifier"

    Public Shared ReadOnly CV_HAAR_FEATURE_MAX As Integer = 3

    Public Shared ReadOnly CV_HIST_ARRAY As Integer = 0

    ''' <summary>
    ''' The head of the native structure, as far as bins. The rest is not read.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure CvHistogram
        Public type As Integer
        Public bins As IntPtr
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)> _
    Public Structure CvHaarClassifierCascade
        Public flags As Integer
        Public count As Integer
        ''' <summary>
        ''' CvSize is embedded by value, so its fields sit inline in this layout rather than behind
        ''' a pointer.
        ''' </summary>
        Public orig_window_size As CxTypes.CvSize
        Public real_window_size As CxTypes.CvSize
        ''' <summary>
        ''' With Pack:=4 this Double aligns to 4 bytes, not its natural 8.
        ''' </summary>
        Public scale As Double
        Public stage_classifier As IntPtr
        Public hid_cascade As IntPtr
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)> _
    Public Structure CvHaarStageClassifier
        Public count As Integer
        Public threshold As Single
        Public classifier As IntPtr
        ''' <summary>
        ''' next, child and parent are Integer values, not pointers like classifier.
        ''' </summary>
        Public [next] As Integer
        Public child As Integer
        Public parent As Integer
    End Structure

End Class
