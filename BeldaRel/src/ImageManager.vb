Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports BitMiracle.LibTiff.Classic

Namespace Global.DocImaging
    ''' <summary>
    ''' Turns PDF files into page images, rendered by Ghostscript (gs), and images into 1-bit G4
    ''' TIFF pages.
    ''' </summary>
    Public Class ImageManager
        ''' <summary>
        ''' Dots per inch passed to Ghostscript as -r. ToG4Tiff also falls back to it when an image
        ''' reports no usable horizontal resolution.
        ''' </summary>
        Private Const Resolution As Integer = 300

        ''' <summary>
        ''' True when the bytes start with the PDF file signature "%PDF-".
        ''' </summary>
        Public Shared Function IsPDF(ByVal bytes As Byte()) As Boolean
            Dim signature As Byte() = System.Text.Encoding.ASCII.GetBytes("%PDF-")
            ' AndAlso short-circuits, so a null array or one shorter than five bytes returns False
            ' before Take runs. Only a prefix is compared, so any bytes may follow the signature.
            Return bytes IsNot Nothing AndAlso bytes.Length >= signature.Length AndAlso
                bytes.Take(signature.Length).SequenceEqual(signature)
        End Function

        ''' <summary>
        ''' Renders the pages from firstPage (counted from 1) to the last, one image a page, in
        ''' order. A PDF that Ghostscript can't render gives an empty list.
        ''' </summary>
        Public Shared Function ConvertPdf(ByVal bytes As Byte(), ByVal firstPage As Integer) As List(Of Image)
            Dim images As New List(Of Image)
            ' Each call gets its own GUID-named folder, so calls running at the same time never
            ' share input.pdf or page files.
            Dim workFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(workFolder)
            Try
                Dim pdfFile As String = Path.Combine(workFolder, "input.pdf")
                File.WriteAllBytes(pdfFile, bytes)
                ' NOPAUSE and BATCH make gs exit after the last page instead of waiting. SAFER
                ' limits its file access. png16m writes 24-bit RGB PNGs. The page%05d pattern
                ' writes one five-digit numbered file for each rendered page.
                Dim arguments As String = String.Format("-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=png16m -r{0} -dFirstPage={1} -sOutputFile=""{2}"" ""{3}""",
                                                        Resolution, firstPage, Path.Combine(workFolder, "page%05d.png"), pdfFile)
                ' The exit code is not read. A render that fails shows up only as missing page
                ' files, which gives the empty list.
                Using gs As Process = Process.Start(New ProcessStartInfo("gs", arguments) With {.UseShellExecute = False, .CreateNoWindow = True})
                    gs.WaitForExit()
                End Using
                ' Zero padding makes ordinal name order equal page order. page00010 sorts after
                ' page00009, where unpadded numbers would put page10 before page2.
                For Each pageFile As String In Directory.GetFiles(workFolder, "page*.png").OrderBy(Function(f) f)
                    ' The whole file is read into memory first, so the Bitmap does not hold the
                    ' file open and the folder can be deleted in Finally.
                    images.Add(New Bitmap(New MemoryStream(File.ReadAllBytes(pageFile))))
                Next
            Finally
                ' Runs even when writing, gs or decoding throws, so the PDF and page files are
                ' removed before the exception reaches the caller.
                Directory.Delete(workFolder, True)
            End Try
            Return images
        End Function

        ''' <summary>
        ''' One TIFF file a frame of the image: 1-bit, G4-compressed, at the image's resolution.
        ''' </summary>
        Public Shared Function ConvertImage(ByVal image As Image) As List(Of Byte())
            Dim pages As New List(Of Byte())
            ' Takes the first frame dimension the image reports. A single-frame image has a count
            ' of 1 and gives one TIFF.
            Dim dimension As New FrameDimension(image.FrameDimensionsList(0))
            For frame As Integer = 0 To image.GetFrameCount(dimension) - 1
                ' This changes the caller's image, which is left on its last frame. ToG4Tiff draws
                ' whichever frame is active.
                image.SelectActiveFrame(dimension, frame)
                pages.Add(ToG4Tiff(image))
            Next
            Return pages
        End Function

        Private Shared Function ToG4Tiff(ByVal image As Image) As Byte()
            Dim width As Integer = image.Width
            Dim height As Integer = image.Height
            Dim pixels As Byte()
            ' Drawing onto a white 32bpp ARGB canvas turns any source format or palette into B, G,
            ' R, A bytes. Transparent areas become white before the threshold is applied.
            Using canvas As New Bitmap(width, height, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(canvas)
                    g.Clear(Color.White)
                    g.DrawImage(image, 0, 0, width, height)
                End Using
                Dim data As BitmapData = canvas.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                ' The copy covers whole rows including any stride padding, which is why the pixel
                ' index below uses the stride and not width * 4.
                pixels = New Byte(data.Stride * height - 1) {}
                Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)
                canvas.UnlockBits(data)
            End Using

            ' The vertical resolution is never read, so both resolution tags get the horizontal
            ' value, or 300 when that value is zero or negative.
            Dim dpi As Double = If(image.HorizontalResolution > 0, image.HorizontalResolution, Resolution)
            Using output As New MemoryStream()
                ' Closing the Tiff at End Using finishes the image in output. ToArray is therefore
                ' taken only after this block.
                Using tif As Tiff = Tiff.ClientOpen("page", "w", output, New TiffStream())
                    tif.SetField(TiffTag.IMAGEWIDTH, width)
                    tif.SetField(TiffTag.IMAGELENGTH, height)
                    tif.SetField(TiffTag.BITSPERSAMPLE, 1)
                    tif.SetField(TiffTag.SAMPLESPERPIXEL, 1)
                    ' Group 4 works only on bilevel data, which the one-bit, one-sample tags above
                    ' set up.
                    tif.SetField(TiffTag.COMPRESSION, Compression.CCITTFAX4)
                    ' With MINISWHITE a 0 bit is white and a 1 bit is black. Only dark pixels set
                    ' bits below.
                    tif.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISWHITE)
                    tif.SetField(TiffTag.FILLORDER, FillOrder.MSB2LSB)
                    ' All rows go into a single strip.
                    tif.SetField(TiffTag.ROWSPERSTRIP, height)
                    tif.SetField(TiffTag.XRESOLUTION, dpi)
                    tif.SetField(TiffTag.YRESOLUTION, dpi)
                    tif.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
                    ' Recovers the stride from the buffer. With height 3300 and a stride of 10200,
                    ' the length is 33,660,000, and dividing by 3300 gives 10200 back.
                    Dim stride As Integer = pixels.Length \ height
                    ' One bit per pixel, rounded up to whole bytes. Width 2550 gives 2557 \ 8 =
                    ' 319 bytes, the last holding 6 pixels and 2 zero bits.
                    Dim row As Byte() = New Byte((width + 7) \ 8 - 1) {}
                    For y As Integer = 0 To height - 1
                        ' The row buffer is reused, so it is zeroed on every line. Any pixel not
                        ' set stays white.
                        Array.Clear(row, 0, row.Length)
                        For x As Integer = 0 To width - 1
                            Dim p As Integer = y * stride + x * 4
                            ' Pixels are stored as B, G, R, A; a dark pixel is a set (black) bit.
                            If CInt(pixels(p + 2)) * 299 + CInt(pixels(p + 1)) * 587 + CInt(pixels(p)) * 114 < 128000 Then
                                ' The weights sum to 1000, so the test is luma below 128 on a 0 to
                                ' 255 scale. Pure red gives 76245 and turns black, while pure
                                ' green gives 149685 and stays white. x >> 3 picks the byte and
                                ' &H80 >> (x And 7) the bit, leftmost pixel first. For x = 10 that
                                ' sets &H20 in byte 1.
                                row(x >> 3) = row(x >> 3) Or CByte(&H80 >> (x And 7))
                            End If
                        Next
                        ' Rows go out strictly in order from 0, which LibTiff needs when writing
                        ' compressed scanlines.
                        tif.WriteScanline(row, y)
                    Next
                End Using
                Return output.ToArray()
            End Using
        End Function
    End Class
End Namespace
