' Provides interop helpers for native OpenCV images: kernel32 calls for raw memory copies and for
' locating a loaded DLL on disk, a generic pointer-to-structure reader, and IplImageWrapper.
' IplImageWrapper holds a native IplImage pointer and lazily caches two things: a managed copy of
' the image header and a Bitmap rendering of its pixels. Assigning Ptr, directly or through any
' Create overload, clears both caches. The next Data or Bitmap access then rebuilds them from
' native memory.
Option Strict On

Imports System
Imports System.Runtime.InteropServices
Imports Histogram.CxTypes
Imports System.Drawing

Public Module OpenCVUtility

    ' コピー用。
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" _
        (ByVal hpvDest As IntPtr, ByVal hpvSource As IntPtr, ByVal Count As Integer)

#Region " DLL パス取得用関数群"
    ' ※ 以下のコードは、ブレークポイントを設定する等して、デバッグ中に使用してください。

    ' ダイナミック DLL のパスを取得するための関数です。
    Public Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As IntPtr
    Public Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As IntPtr) As Integer
    Public Declare Function GetModuleFileName Lib "kernel32" Alias "GetModuleFileNameA" _
        (ByVal hModule As IntPtr, ByVal lpFileName As String, ByVal nSize As Integer) As Integer
#End Region

    ''' <summary>
    ''' Reads the unmanaged memory at Ptr into a new managed value of type DataType; later changes
    ''' to either side are not reflected in the other.
    ''' </summary>
    Public Function PtrToStructure(Of DataType)(ByVal Ptr As IntPtr) As DataType
        Return CType(Marshal.PtrToStructure(Ptr, GetType(DataType)), DataType)
    End Function

    ''' <summary>
    ''' Loads the named DLL only long enough to ask Windows for the full path of the module, then
    ''' releases it; returns an empty string when loading fails.
    ''' </summary>
    Public Function GetDLLPath(ByVal DllName As String) As String
        ' DLL のパスを取得。
        Dim hModule As IntPtr = LoadLibrary(DllName)
        If hModule = IntPtr.Zero Then
            Return ""
        End If

        ' The buffer holds 512 NUL characters, but only 511 is passed as its size, so the API can
        ' never fill the last slot.
        Dim buf As String = New String(ChrW(0), 512)
        GetModuleFileName(hModule, buf, 511)

        ' The unused tail of the buffer is still NUL; turning it into spaces and trimming leaves
        ' only the path text.
        buf = buf.Replace(vbNullChar, " ")
        buf = buf.Trim()

        FreeLibrary(hModule)

        Return buf
    End Function

    ''' <summary>
    ''' Returns the directory one level above the folder holding the Cv library, so a DLL at
    ''' X\bin\lib.dll yields X. Any exception along the way makes it return an empty string instead.
    ''' </summary>
    Public Function GetDLLPath() As String
        ' cv100.dll の格納ディレクトリを捜す。
        Try
            Dim DllPath As String = GetDLLPath(DLLFile.Cv)
            Dim DirPath As String
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(DllPath)
            DirPath = file.Directory.Parent.FullName

            Return DirPath
        Catch
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Wrapper holds the native pointer but does not free it on its own; Release must be called
    ''' explicitly.
    ''' </summary>
    Public Class IplImageWrapper
        Private mImagePtr As IntPtr
        Private mIplImage As IplImage
        Private mIplImageCreated As Boolean = False
        Private mBitmap As Bitmap
        Private mBitmapCreated As Boolean = False

        Public Sub New()
        End Sub

        Public Sub New(ByVal ImagePtr As IntPtr)
            Me.New()
            Me.Ptr = ImagePtr
        End Sub

        Public Sub New(ByVal Template As IplImageWrapper)
            Me.New()
            Me.Create(Template)
        End Sub

        Public Sub New(ByVal Template As IplImageWrapper, ByVal Channels As Integer)
            Me.New()
            Me.Create(Template, Channels)
        End Sub

        Public Sub New(ByVal Width As Integer, ByVal Height As Integer, ByVal Channels As Integer)
            Me.New()

            Me.Create(Width, Height, Channels)
        End Sub

        Public Sub New(ByVal Bmp As Bitmap)
            Me.New()

            Me.Create(Bmp)
        End Sub

        ''' <summary>
        ''' Setting a new pointer only invalidates the caches; it does not release the image
        ''' previously held.
        ''' </summary>
        Public Property Ptr() As IntPtr
            Get
                Return Me.mImagePtr
            End Get
            Set(ByVal Value As IntPtr)
                Me.mImagePtr = Value
                Me.Update()
            End Set
        End Property
        ''' <summary>
        ''' The header is read from native memory once and then served from the cache until Update
        ''' or a new Ptr clears it.
        ''' </summary>
        Public ReadOnly Property Data() As IplImage
            Get
                Me.ConvertIplImage()
                Return Me.mIplImage
            End Get
        End Property
        Public ReadOnly Property CvSize() As CvSize
            Get
                Return New CvSize(Me.Data.width, Me.Data.height)
            End Get
        End Property
        Public ReadOnly Property Size() As Size
            Get
                Return New Size(Me.Data.width, Me.Data.height)
            End Get
        End Property
        ''' <summary>
        ''' Setting the origin edits the cached header and then writes the whole structure back, so
        ''' native code sees the change.
        ''' </summary>
        Public Property Origin() As Integer
            Get
                Return Me.Data.origin
            End Get
            Set(ByVal Value As Integer)
                Me.ConvertIplImage()
                Me.mIplImage.origin = Value
                Me.UpdateIplImage()
            End Set
        End Property
        Public ReadOnly Property Bitmap() As Bitmap
            Get
                Me.CreateBitmap()
                Return Me.mBitmap
            End Get
        End Property

        ''' <summary>
        ''' Call this after native code modifies the image, otherwise Data and Bitmap keep returning
        ''' the stale cached copies.
        ''' </summary>
        Public Sub Update()
            Me.mIplImageCreated = False
            Me.mBitmapCreated = False
        End Sub

        Private Sub ConvertIplImage()
            If Me.mIplImageCreated = False Then
                Me.mIplImage = CType(Marshal.PtrToStructure(Me.mImagePtr, GetType(IplImage)), IplImage)
                Me.mIplImageCreated = True
            End If
        End Sub

        Private Sub UpdateIplImage()
            Marshal.StructureToPtr(Me.mIplImage, Me.mImagePtr, True)
        End Sub

        Private Sub CreateBitmap()
            If Me.mBitmapCreated = True Then
                Return
            End If

            Dim pf As System.Drawing.Imaging.PixelFormat
            Dim r As Rectangle
            Dim bmpdata As System.Drawing.Imaging.BitmapData
            ' Only 8-bit images are accepted: 1 channel becomes an indexed bitmap and 3 channels
            ' become 24-bit RGB; anything else throws.
            If Me.Data.depth <> IPL_DEPTH_8U Then
                Throw New Exception("ビット深度は IPL_DEPTH_8U のみ対応しています。")
            End If
            Select Case Me.Data.nChannels
                Case 1
                    pf = System.Drawing.Imaging.PixelFormat.Format8bppIndexed
                Case 3
                    pf = System.Drawing.Imaging.PixelFormat.Format24bppRgb
                Case Else
                    Throw New Exception("チャンネル数は 1 又は 3 のみ対応しています。")
            End Select

            Me.ConvertIplImage()

            If Me.mBitmap IsNot Nothing Then
                ' An existing Bitmap is reused only when its size and pixel format still match;
                ' otherwise it is disposed and rebuilt.
                If Me.mBitmap.Size <> Me.Size OrElse Me.mBitmap.PixelFormat <> pf Then
                    Me.mBitmap.Dispose()
                    Me.mBitmap = Nothing
                End If
            End If

            If Me.mBitmap Is Nothing Then
                Me.mBitmap = New Bitmap(Me.Size.Width, Me.Size.Height, pf)
                If pf = System.Drawing.Imaging.PixelFormat.Format8bppIndexed Then
                    Dim col As Integer
                    Dim pal As System.Drawing.Imaging.ColorPalette
                    pal = Me.mBitmap.Palette
                    ' Fills the palette with a grey ramp (index n maps to RGB n,n,n), so
                    ' single-channel values display as grey levels.
                    For col = 0 To 255
                        pal.Entries(col) = System.Drawing.Color.FromArgb(col, col, col)
                    Next col
                    Me.mBitmap.Palette = pal
                End If
            End If

            r = New Rectangle(0, 0, Me.Size.Width, Me.Size.Height)
            bmpdata = Me.mBitmap.LockBits(r, System.Drawing.Imaging.ImageLockMode.WriteOnly, Me.mBitmap.PixelFormat)

            ' Pixels are copied in one block only when both layouts agree. For a 10x4 3-channel
            ' image with a bitmap stride of 32, 128 bytes must equal imageSize. Otherwise the copy
            ' is skipped and the bitmap keeps whatever pixels it held before.
            If bmpdata.Stride * bmpdata.Height = Me.Data.imageSize Then
                CopyMemory(bmpdata.Scan0, Me.Data.imageData, Me.Data.imageSize)
            End If

            Me.mBitmap.UnlockBits(bmpdata)

            ' An image whose origin is bottom-left stores its rows upside down relative to a
            ' Bitmap, so it is flipped vertically after the copy.
            If Me.Origin = IPL_ORIGIN_BL Then
                Me.mBitmap.RotateFlip(RotateFlipType.RotateNoneFlipY)
            End If

            Me.mBitmapCreated = True
        End Sub

        Public Sub Create(ByVal ImgSize As CvSize, ByVal Channels As Integer)
            Me.Ptr = CxCore.cvCreateImage(ImgSize, IPL_DEPTH_8U, Channels)
        End Sub
        Public Sub Create(ByVal Width As Integer, ByVal Height As Integer, ByVal Channels As Integer)
            Me.Create(New CvSize(Width, Height), Channels)
        End Sub

        Public Sub Create(ByVal ImgSize As Size, ByVal Channels As Integer)
            Me.Ptr = CxCore.cvCreateImage(New CvSize(ImgSize.Width, ImgSize.Height), IPL_DEPTH_8U, Channels)
        End Sub

        Public Sub Create(ByVal Template As IplImageWrapper)
            Me.Create(Template, Template.Data.nChannels)
        End Sub

        Public Sub Create(ByVal Template As IplImageWrapper, ByVal Channels As Integer)
            ' The origin is copied only after the new pointer is assigned, so it is written into
            ' the freshly created header.
            Me.Ptr = CxCore.cvCreateImage(Template.CvSize, IPL_DEPTH_8U, Channels)
            Me.Origin = Template.Origin
        End Sub

        Public Sub Create(ByVal Bmp As Bitmap)
            Dim r As Rectangle
            Dim bmpdata As System.Drawing.Imaging.BitmapData
            Dim bmpSize As CvSize

            bmpSize.width = Bmp.Width
            bmpSize.height = Bmp.Height

            ' Always creates a 3-channel image; LockBits with Format24bppRgb converts the source
            ' bitmap's pixel format into that layout.
            Me.Ptr = CxCore.cvCreateImage(bmpSize, IPL_DEPTH_8U, 3)
            Me.ConvertIplImage()

            r = New Rectangle(0, 0, bmpSize.width, bmpSize.height)
            bmpdata = Bmp.LockBits(r, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            Dim i As Integer
            Dim h1 As Integer
            Dim s1 As Integer

            Dim bmp_s As IntPtr
            Dim ipl_s As IntPtr

            bmp_s = bmpdata.Scan0
            s1 = 0
            ipl_s = Me.mIplImage.imageData
            h1 = 0

            ' Copies row by row because the two buffers may have different row pitches. Each row
            ' moves width*3 bytes (30 for width 10), then each pointer advances by its own stride,
            ' which skips any end-of-row padding.
            For i = 0 To bmpSize.height - 1
                CopyMemory(ipl_s, bmp_s, bmpSize.width * 3)
                bmp_s = CType(bmp_s.ToInt64() + bmpdata.Stride, IntPtr)
                ipl_s = CType(ipl_s.ToInt64() + Me.mIplImage.widthStep, IntPtr)
            Next i

            Bmp.UnlockBits(bmpdata)
        End Sub

        ''' <summary>
        ''' Frees the native image, but mImagePtr and the caches keep their values, so the wrapper
        ''' must not be used again until Ptr is reassigned.
        ''' </summary>
        Public Sub Release()
            CxCore.cvReleaseImage(Me.mImagePtr)
        End Sub

    End Class
End Module
