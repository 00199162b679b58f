Imports System.Drawing.Imaging
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test shows Frm_Image as the program does, on the install's sample picture, which runs
''' from black at the top left to white at the bottom right.
''' </summary>
Public Class FormTests
    Implements IDisposable

    Private ReadOnly mImageForm As New Frm_Image
    Private ReadOnly mHistForm As Frm_Hist

    Public Sub New()
        mImageForm.Show()
        mHistForm = Application.OpenForms.OfType(Of Frm_Hist)().Single()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mImageForm.IsDisposed Then mImageForm.Close()
        mHistForm.Close()
    End Sub

    <Fact>
    Public Sub StartShowsTheSampleInGrayOverItsHistogram()
        Dim Img As Image = mImageForm.Pic_Image.Image
        Assert.Equal(PixelFormat.Format8bppIndexed, Img.PixelFormat)
        Assert.Equal(Img.Size, mImageForm.Pic_Image.Size)
        Assert.Equal(Img.Height + mImageForm.Pnl_Control.Height, mImageForm.ClientSize.Height)
        Dim Heights As Integer() = Bars()
        Assert.All(Heights, Sub(H) Assert.True(H > 0))
        Assert.Equal(mHistForm.Pic_Hist.ClientSize.Height, Heights.Max())
    End Sub

    <Fact>
    Public Sub BrightnessRemapsThePictureAndRedrawsTheHistogram()
        Dim Before As Integer = Gray(10, 10)
        Dim HistBefore As Image = mHistForm.Pic_Hist.Image
        Scroll(mImageForm.Scr_Brightness, 50)
        Assert.Equal("50", mImageForm.Lbl_Brightness.Text)
        Assert.InRange(Gray(10, 10), Before + 50, Before + 51)
        Assert.NotSame(HistBefore, mHistForm.Pic_Hist.Image)
        ' No pixel is darker than 50 now, so the 12 bars below 48 are gone.
        Assert.All(Bars().Take(12), Sub(H) Assert.Equal(0, H))
    End Sub

    <Fact>
    Public Sub ContrastStretchesOrFlattensThePicture()
        Scroll(mImageForm.Scr_Contrast, 50)
        Assert.Equal("50", mImageForm.Lbl_Contrast.Text)
        Assert.Equal(0, Gray(10, 10))
        Assert.Equal(255, Gray(245, 245))

        Scroll(mImageForm.Scr_Contrast, -100)
        Assert.Equal("-100", mImageForm.Lbl_Contrast.Text)
        Dim Img As Image = mImageForm.Pic_Image.Image
        For Y As Integer = 0 To Img.Height - 1 Step 5
            For X As Integer = 0 To Img.Width - 1 Step 5
                Assert.Equal(128, Gray(X, Y))
            Next
        Next
        Dim Heights As Integer() = Bars()
        Assert.Equal(mHistForm.Pic_Hist.ClientSize.Height, Heights(32))
        Assert.Equal(mHistForm.Pic_Hist.ClientSize.Height, Heights.Sum())
    End Sub

    <Fact>
    Public Sub ResizingTheHistogramWindowRedrawsItAtTheNewSize()
        Dim Old As Image = mHistForm.Pic_Hist.Image
        mHistForm.ClientSize = New Size(320, 100)
        Assert.Equal(New Size(320, 100), mHistForm.Pic_Hist.Image.Size)
        ' The replaced bitmap is disposed, so its size can no longer be read.
        Assert.Throws(Of ArgumentException)(Function() Old.Width)
        Assert.Equal(100, Bars().Max())
        ' A window with no room is left undrawn.
        mHistForm.ClientSize = New Size(320, 0)
        Assert.Equal(New Size(320, 100), mHistForm.Pic_Hist.Image.Size)
    End Sub

    <Fact>
    Public Sub ClosingReleasesTheImagesTheHistogramAndTheTable()
        mImageForm.Close()
        Assert.Equal(IntPtr.Zero, CType(Field("mSrcImg"), IplImageWrapper).Ptr)
        Assert.Equal(IntPtr.Zero, CType(Field("mDstImg"), IplImageWrapper).Ptr)
        Assert.Equal(IntPtr.Zero, CType(Field("mHistPtr"), IntPtr))
        Assert.Equal(IntPtr.Zero, CType(Field("mLUTMatPtr"), IntPtr))
    End Sub

    Private Function Field(ByVal Name As String) As Object
        Return GetType(Frm_Image).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mImageForm)
    End Function

    ''' <summary>
    ''' Moves the slider and raises its Scroll event, as a user's drag does.
    ''' </summary>
    Private Shared Sub Scroll(ByVal Bar As ScrollBar, ByVal Value As Integer)
        Bar.Value = Value
        GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(Bar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, Value)})
    End Sub

    Private Function Gray(ByVal X As Integer, ByVal Y As Integer) As Integer
        Return CType(mImageForm.Pic_Image.Image, Bitmap).GetPixel(X, Y).R
    End Function

    ''' <summary>
    ''' The height of each of the 64 bars that starts inside the window: the black pixels in its
    ''' first column.
    ''' </summary>
    Private Function Bars() As Integer()
        Dim Hist As Bitmap = CType(mHistForm.Pic_Hist.Image, Bitmap)
        Dim BarW As Integer = CInt(Hist.Width / 64)
        Return Enumerable.Range(0, 64).TakeWhile(Function(I) BarW * I < Hist.Width).Select(Function(I) Enumerable.Range(0, Hist.Height) _
            .Count(Function(Y) Hist.GetPixel(BarW * I, Y).ToArgb() = Color.Black.ToArgb())).ToArray()
    End Function
End Class
