Imports DPUruNet

''' <summary>
''' Holds the fingerprint reader. Each thread has its own default instance, so a caller on the
''' capture thread finds CurrentReader empty until it puts back the reader it kept.
''' </summary>
Public Class Form_Main
    ''' <summary>
    ''' Set by the caller before any other member here is used; every method dereferences it without
    ''' a check.
    ''' </summary>
    Public Property CurrentReader As Reader

    Public Function OpenReader() As Boolean
        ' A failed open is reported by showing its result code; the caller only sees False.
        Dim result As Constants.ResultCode = CurrentReader.Open()
        If result <> Constants.ResultCode.DP_SUCCESS Then
            MessageBox.Show("Error:  " & result.ToString())
            Return False
        End If
        Return True
    End Function

    Public Function StartCaptureAsync(ByVal OnCaptured As Reader.CaptureCallback) As Boolean
        ' The handler goes on before CaptureAsync starts, so a finger taken right after the start
        ' still reaches OnCaptured.
        AddHandler CurrentReader.On_Captured, OnCaptured
        Dim result As Constants.ResultCode = CurrentReader.CaptureAsync()
        If result <> Constants.ResultCode.DP_SUCCESS Then
            MessageBox.Show("Error:  " & result.ToString())
            Return False
        End If
        Return True
    End Function

    Public Sub CancelCaptureAndCloseReader(ByVal OnCaptured As Reader.CaptureCallback)
        ' Pass the same callback given to StartCaptureAsync so RemoveHandler finds it. It is
        ' removed before the cancel so no capture arrives while the reader is being disposed.
        RemoveHandler CurrentReader.On_Captured, OnCaptured
        CurrentReader.CancelCapture()
        CurrentReader.Dispose()
    End Sub

    Public Function CheckCaptureResult(ByVal captureResult As CaptureResult) As Boolean
        ' Missing data or a failing code shows a message. A good read of low quality returns False
        ' silently, so the caller can wait for the next finger without a box popping up.
        If captureResult.Data Is Nothing OrElse captureResult.ResultCode <> Constants.ResultCode.DP_SUCCESS Then
            MessageBox.Show("Capture failed:  " & captureResult.ResultCode.ToString())
            Return False
        End If
        Return captureResult.Quality = Constants.CaptureQuality.DP_QUALITY_GOOD
    End Function

    ''' <summary>
    ''' Makes a Bitmap of an 8-bit grey image, one byte a pixel, row by row.
    ''' </summary>
    Public Function CreateBitmap(ByVal bytes As Byte(), ByVal width As Integer, ByVal height As Integer) As Bitmap
        ' Uses 24-bit RGB rather than an 8-bit indexed format, so no grey palette has to be built.
        Dim bmp As New Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)
        Dim data As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, width, height), Imaging.ImageLockMode.WriteOnly, bmp.PixelFormat)
        ' Stride is each row's byte length rounded up to a multiple of 4. For width 357 that is
        ' 357*3 = 1071 rounded to 1072, so one padding byte per row stays zero. bytes must hold at
        ' least width*height values.
        Dim rgb(data.Stride * height - 1) As Byte
        For y As Integer = 0 To height - 1
            For x As Integer = 0 To width - 1
                Dim grey As Byte = bytes(y * width + x)
                ' The three writes set blue, green and red of the pixel to the same grey level.
                rgb(y * data.Stride + x * 3) = grey
                rgb(y * data.Stride + x * 3 + 1) = grey
                rgb(y * data.Stride + x * 3 + 2) = grey
            Next
        Next
        ' All rows go in one copy, padding included, before UnlockBits commits them to the bitmap.
        Runtime.InteropServices.Marshal.Copy(rgb, 0, data.Scan0, rgb.Length)
        bmp.UnlockBits(data)
        Return bmp
    End Function
End Class
