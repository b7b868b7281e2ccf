Imports System.IO
Imports System.Windows.Media.Imaging

Public Module Module_RibbonGetImage

    ''' <summary>
    ''' Gets the BitmapImage for a given Bitmap.
    ''' </summary>
    ''' <param name="image">Bitmap to get BitmapImage for</param>
    Function getBitmap(image As System.Drawing.Bitmap) As BitmapImage
        ' The stream stays open because the BitmapImage may read from it after EndInit. PNG keeps
        ' the image's transparency. image must not be Nothing.
        Dim ms = New MemoryStream
        image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        Dim bi = New BitmapImage
        bi.BeginInit()
        bi.StreamSource = ms
        bi.EndInit()
        Return bi
    End Function

End Module
