' Shows a grayscale image with brightness and contrast scrollbars, and keeps a second window with
' the image's 64-bin intensity histogram. Load allocates unmanaged memory for the histogram range
' and a 256-entry lookup table, opens the histogram window and loads the sample image; FormClosing
' frees these. Each scroll rebuilds the lookup table from both scroll values and maps the
' untouched source image into the destination image. The histogram is recomputed from the
' destination image after every load, adjustment or histogram-window resize.
Imports System.Runtime.InteropServices
Imports Histogram.CxCore
Imports Histogram.CxTypes
Imports Histogram.Cv
Imports Histogram.HighGUI
Imports Histogram.OpenCVUtility


Public Class Frm_Image

    Dim IMAGEFILENAME As String = "\samples\c\baboon.jpg"
    Dim mSrcImg As New IplImageWrapper
    Dim mDstImg As New IplImageWrapper

    ' q[Ot®
    Dim mHistPtr As IntPtr
    ''' <summary>
    ''' With the 0 to 256 range below, each of the 64 bins counts four intensity levels.
    ''' </summary>
    Dim mHistSize As Integer = 64
    ' ³æÍÍ
    Dim mRange0() As Single = {0.0F, 256.0F}
    Dim mRange0Ptr As IntPtr
    ''' <summary>
    ''' Array holding one pointer to the range pair, because the histogram call takes a table of
    ''' ranges per dimension; it must outlive the histogram.
    ''' </summary>
    Dim mRangeTBLPtr As IntPtr

    ' ÆãeucueuÌÇí
    Dim mLUTPtr As IntPtr
    ' ÆãeucueustÌ|C^
    Dim mLUTMatPtr As IntPtr

    Private WithEvents mHistForm As Frm_Hist

    Private Sub Frm_Image_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ³æÍÍÌÇí
        mRange0Ptr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(Single)) * mRange0.Length)
        Marshal.Copy(mRange0, 0, mRange0Ptr, mRange0.Length)
        ' ³æÍÍe[uÌÇí
        mRangeTBLPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(IntPtr)) * 1)
        Marshal.WriteIntPtr(mRangeTBLPtr, 0, mRange0Ptr)

        ' q[OÌÇí
        mHistPtr = cvCreateHist(1, mHistSize, CV_HIST_ARRAY, mRangeTBLPtr, 1)

        ' ÆãeucueustÌíæ
        mLUTPtr = Marshal.AllocHGlobal(256)
        ' A 1x256 8-bit header over the unmanaged buffer, so bytes written to mLUTPtr are what
        ' cvLUT reads, without rebuilding the matrix.
        mLUTMatPtr = cvCreateMatHeader(1, 256, CV_8UC1)
        cvSetData(mLUTMatPtr, mLUTPtr, 0)

        ' q[OÖéÊ\¦
        mHistForm = New Frm_Hist
        mHistForm.Show()

        ' æ³Ì\¦
        LoadImage(GetDLLPath() & IMAGEFILENAME)

    End Sub

    Private Sub Frm_Image_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Open CvÌæ³Ì
        mSrcImg.Release()
        mDstImg.Release()

        ' q[OÌJú
        cvReleaseHist(mHistPtr)

        ' ³æÍÍÌJú
        Marshal.FreeHGlobal(mRange0Ptr)
        Marshal.FreeHGlobal(mRangeTBLPtr)

        ' ÆãeucueÌJú
        Marshal.FreeHGlobal(mLUTPtr)
        cvReleaseMat(mLUTMatPtr)
    End Sub

    Private Sub LoadImage(ByVal Filename As String)

        ' æÌJú
        mSrcImg.Release()
        mDstImg.Release()
        ' Resets both sliders so a new image starts unadjusted.
        Scr_Brightness.Value = 0
        Scr_Contrast.Value = 0

        ' ÇÝÝ
        mSrcImg.Ptr = cvLoadImage(Filename, 0)

        ' ÇÝÝÉ¸s·éÆI¹
        If mSrcImg.Ptr = IntPtr.Zero Then
            MsgBox("イメージを読み込めません。- " & Filename)
            Exit Sub
        End If

        Pic_Image.Size = mSrcImg.Size
        Dim Sz As Size = Pic_Image.Size
        Sz.Height += Pnl_Control.Height
        ' Window height is the image plus the control panel below it.
        Me.ClientSize = Sz
        ' The clone receives lookup results while the source keeps the original pixels.
        mDstImg.Ptr = cvCloneImage(mSrcImg.Ptr)
        mDstImg.Update()
        Pic_Image.Image = mDstImg.Bitmap
        Pic_Image.Refresh()

        ' q[OÌXV
        UpdateHistogram()
    End Sub

    Private Sub Scr_Brightness_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Scr_Brightness.Scroll
        Lbl_Brightness.Text = Scr_Brightness.Value.ToString
        UpdateImage()
    End Sub

    Private Sub Scr_Contrast_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Scr_Contrast.Scroll
        Lbl_Contrast.Text = Scr_Contrast.Value.ToString
        UpdateImage()
    End Sub

    ' q[OæÌTCYßØèÖ¦ÉXV·é
    Private Sub mHistForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles mHistForm.Resize
        UpdateHistogram()
    End Sub

    Private Sub UpdateImage()
        Dim I As Integer
        Dim F As Double

        If mSrcImg.Ptr = IntPtr.Zero Then
            Exit Sub
        End If

        Dim B As Integer = Scr_Brightness.Value
        Dim C As Integer = Scr_Contrast.Value

        Dim A As Double
        Dim Shift As Double
        ' Positive contrast steepens the mapping, negative flattens it around mid-gray. For
        ' example, C=-50, B=0 gives F=64, A=128/255, Shift=64, so inputs 0..255 map to 64..192.
        ' For C=50, F=63.5 and A is about 1.99, so inputs near 0 clip to 0 and high inputs clip to
        ' 255.
        If C > 0 Then
            F = 127.0 * C / 100.0
            A = 255.0 / (255 - F * 2)
            Shift = A * (B - F)
        Else
            F = -128.0 * C / 100.0
            A = (256.0 - F * 2) / 255.0
            Shift = A * B + F
        End If

        ' eucueu
        For I = 0 To 255
            ' Clamped to one byte since the table is 8-bit.
            Dim J As Integer = CInt(A * I + Shift)
            If J < 0 Then J = 0
            If J > 255 Then J = 255
            Marshal.WriteByte(mLUTPtr, I, CByte(J))
        Next

        'eucueu
        cvLUT(mSrcImg.Ptr, mDstImg.Ptr, mLUTMatPtr)
        mDstImg.Update()
        Pic_Image.Image = mDstImg.Bitmap
        Pic_Image.Refresh()

        'q[OÌXV
        UpdateHistogram()
    End Sub

    Private Sub UpdateHistogram()
        ' No image is loaded when loading failed.
        If mDstImg.Ptr = IntPtr.Zero Then
            Exit Sub
        End If

        Dim I As Integer
        Dim F As Integer
        Dim Min As Single
        Dim Max As Single
        Dim HistPtrs As IntPtr

        ' q[Og\¦æÌTCYæ¾
        Dim PicW As Integer = mHistForm.Pic_Hist.ClientSize.Width
        Dim PicH As Integer = mHistForm.Pic_Hist.ClientSize.Height
        If (PicW = 0) Or (PicH = 0) Then
            Exit Sub
        End If
        ' A zero-sized bitmap cannot be created, hence the check above. The bitmap follows the
        ' current client size, and the one it replaces is disposed.
        Dim OldImage As Image = mHistForm.Pic_Hist.Image
        mHistForm.Pic_Hist.Image = New Bitmap(PicW, PicH)
        If OldImage IsNot Nothing Then OldImage.Dispose()

        ' Oðú»
        Dim Grp As Graphics = Graphics.FromImage(mHistForm.Pic_Hist.Image)
        Grp.Clear(Color.White)

        ' q[OvZpÌIplImageó
        HistPtrs = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(IntPtr)))

        ' q[OÌvZ
        Marshal.WriteIntPtr(HistPtrs, 0, mDstImg.Ptr)
        ' Accumulate flag 0 clears the bins before counting.
        cvCalcArrHist(HistPtrs, mHistPtr, 0, IntPtr.Zero)
        Marshal.FreeHGlobal(HistPtrs)

        ' vZµ½q[OÌæ¾
        Dim Hist As CvHistogram = PtrToStructure(Of CvHistogram)(mHistPtr)

        ' q[OÌÅå^ÅÌæ¾
        cvGetMinMaxHistValue(mHistPtr, Min, Max, IntPtr.Zero, IntPtr.Zero)

        ' Å¬1ü³¢çêÊ
        If Max = 0 Then
            ' An all-zero histogram would divide by zero; a huge Max scales every bar to nothing.
            Max = Int32.MaxValue
        End If

        ' q[OÌxNgð\¦æÌTCY­kèÖ¦
        cvConvertScale(Hist.bins, Hist.bins, PicH / Max, 0)

        ' q[O\¦
        Dim BarW As Integer = CInt(PicW / mHistSize)    ' O³
        For I = 0 To mHistSize - 1
            ' xNgæ¾
            F = CInt(cvGetReal1D(Hist.bins, I))
            ' Bars grow upward from the bottom edge, since rectangle origins are at the top.
            Grp.FillRectangle(Brushes.Black, BarW * I, PicH - F, BarW, F)
        Next

        ' Jú
        Grp.Dispose()
        Grp = Nothing

        ' æÌXV
        mHistForm.Pic_Hist.Refresh()
    End Sub
End Class
