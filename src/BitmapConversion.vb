''' <summary>
''' Copies a GDI+ bitmap into a WPF BitmapSource, which an Image or ImageBrush can show, and
''' releases the GDI bitmap handle the copy goes through. The caller still disposes the bitmap.
''' </summary>
Public Module BitmapConversion
    <System.Runtime.InteropServices.DllImport("gdi32.dll")> Private Function DeleteObject(hObject As IntPtr) As Boolean
    End Function

    Public Function ToBitmapSource(Bitmap As System.Drawing.Bitmap) As BitmapSource
        Dim hBitmap As IntPtr = Bitmap.GetHbitmap()
        Try
            Return System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap, IntPtr.Zero, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())
        Finally
            DeleteObject(hBitmap)
        End Try
    End Function
End Module
