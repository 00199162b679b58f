Imports System.Drawing.Imaging
Imports Histogram.CxTypes

Public Class IplImageWrapperTests
    ''' <summary>
    ''' Built once and shared read-only by every test.
    ''' </summary>
    Private Shared ReadOnly Bmp As Bitmap = MakeBitmap()

    ''' <summary>
    ''' A 10 x 4 picture whose pixels all differ.
    ''' </summary>
    Private Shared Function MakeBitmap() As Bitmap
        Dim Result As New Bitmap(10, 4, PixelFormat.Format24bppRgb)
        For Y As Integer = 0 To 3
            For X As Integer = 0 To 9
                ' Red steps 25 per column, green 60 per row, and blue is 200 minus X minus 10Y, so
                ' all 40 pixels differ; for example (9,3) gives (225,180,161).
                Result.SetPixel(X, Y, Color.FromArgb(X * 25, Y * 60, 200 - X - Y * 10))
            Next
        Next
        Return Result
    End Function

    Private Shared Sub AssertPixels(ByVal Expected As Bitmap, ByVal Actual As Bitmap, ByVal Flipped As Boolean)
        For Y As Integer = 0 To 3
            For X As Integer = 0 To 9
                ' When Flipped, actual row Y is compared with source row 3 minus Y, so actual row
                ' 0 must equal source row 3.
                Assert.Equal(Expected.GetPixel(X, If(Flipped, 3 - Y, Y)).ToArgb(), Actual.GetPixel(X, Y).ToArgb())
            Next
        Next
    End Sub

    <Fact>
    Public Sub BitmapComesBackPixelForPixel()
        Dim Wrapper As New IplImageWrapper(Bmp)
        AssertPixels(Bmp, Wrapper.Bitmap, False)
        Wrapper.Release()
    End Sub

    <Fact>
    Public Sub ImageFromABottomLeftTemplateKeepsItsOriginAndComesOutFlipped()
        Dim Template As New IplImageWrapper(Bmp)
        ' Setting bottom-left origin on the template lets the next constructor show that it copies
        ' the origin.
        Template.Origin = IPL_ORIGIN_BL
        Dim Wrapper As New IplImageWrapper(Template)
        Assert.Equal(IPL_ORIGIN_BL, Wrapper.Origin)
        ' Raw bytes are copied whole, so the rows match in storage order and only the bottom-left
        ' origin makes the bitmap come out upside down.
        CopyMemory(Wrapper.Data.imageData, Template.Data.imageData, Template.Data.imageSize)
        AssertPixels(Bmp, Wrapper.Bitmap, True)
        Template.Release()
        Wrapper.Release()
    End Sub

    <Fact>
    Public Sub BitmapRefusesOtherDepthsAndChannelCounts()
        ' 16 is IPL_DEPTH_16U.
        Dim Deep As New IplImageWrapper(CxCore.cvCreateImage(New CvSize(4, 4), 16, 1))
        ' xUnit's Assert.Throws passes only if the thrown exception is of type Exception itself,
        ' not a subclass.
        Assert.Throws(Of Exception)(Function() Deep.Bitmap)
        Dim TwoChannels As New IplImageWrapper(4, 4, 2)
        Assert.Throws(Of Exception)(Function() TwoChannels.Bitmap)
        Deep.Release()
        TwoChannels.Release()
    End Sub
End Class
