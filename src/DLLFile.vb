''' <summary>
''' Holds the OpenCV native library file names used for platform invocation.
''' </summary>
Public Class DLLFile
    '!arar TELÌÚ!arar 

    Public Const Cv As String = "cv100.dll"
    Public Const CxCore As String = "cxcore100.dll"
    Public Const HighGUI As String = "highgui100.dll"

End Class
