Imports System.Drawing
Imports System.Text

''' <summary>
''' PDF files from the watched folder become stored documents (live MariaDB), through DIRListener
''' as the program starts it.
''' </summary>
Public Class PdfJobTests
    Inherits TestSettings

    ''' <summary>
    ''' A letter-size PDF with one black square a page, lower on each next page.
    ''' </summary>
    Friend Shared Function SquaresPdf(ByVal pageCount As Integer) As Byte()
        ' Object numbers are list index plus one, so the catalog is object 1 and points at object
        ' 2, whose slot is held empty until every page number is known.
        Dim objects As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", Nothing}
        Dim kids As New List(Of String)
        For page As Integer = 0 To pageCount - 1
            ' The square is 144 points wide from x 72. Its bottom edge is 600 on the first page
            ' and 400 on the second.
            Dim content As String = String.Format("0 g 72 {0} 144 144 re f", 600 - page * 200)
            objects.Add(String.Format("<< /Length {0} >>" & vbLf & "stream" & vbLf & "{1}" & vbLf & "endstream", content.Length, content))
            ' After the stream is added, objects.Count is that stream's object number. For
            ' example, page 0 gets stream object 3 and page object 4.
            objects.Add(String.Format("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Contents {0} 0 R >>", objects.Count))
            kids.Add(objects.Count & " 0 R")
        Next
        ' The page tree is filled in last because it must list every page object that the loop
        ' added.
        objects(1) = String.Format("<< /Type /Pages /Kids [{0}] /Count {1} >>", String.Join(" ", kids), pageCount)
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objects.Count - 1
            ' The text is plain ASCII, so the builder's length equals the byte offset where the
            ' next object starts.
            offsets.Add(pdf.Length)
            pdf.Append(i + 1 & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = pdf.Length
        ' The xref has one entry per object plus object 0, the free head of the list, which is why
        ' it uses Count + 1.
        pdf.Append("xref" & vbLf & "0 " & objects.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
        ' Each offset is padded to ten digits.
        offsets.ForEach(Sub(o) pdf.Append(o.ToString("D10") & " 00000 n " & vbLf))
        pdf.Append("trailer" & vbLf & "<< /Size " & objects.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
        Return Encoding.ASCII.GetBytes(pdf.ToString())
    End Function

    ''' <summary>
    ''' 300 dpi makes a 612 by 792 point page 2550 by 3300 pixels. The Y axis is flipped because PDF
    ''' points rise from the bottom. For example, (144, 672) becomes pixel (600, 500), inside the
    ''' first page's square.
    ''' </summary>
    Private Shared Function IsBlack(ByVal page As Bitmap, ByVal xPoints As Integer, ByVal yPoints As Integer) As Boolean
        ' PDF points from the page's lower left corner, at the 300 dpi of the rendering.
        Return page.GetPixel(xPoints * 300 \ 72, (792 - yPoints) * 300 \ 72).GetBrightness() < 0.5
    End Function

    <Fact>
    Public Sub DroppedPdfBecomesOneDocumentAndExcludedFileIsLeftAlone()
        ' Only documents with a higher ID than this one count as made by this test.
        Dim lastId = LastDocumentId()
        Dim listener As New BeldaRel.DIRListener()
        Dim packets As Integer
        ' Every SetText event adds its first argument, and the test expects a total of 1.
        AddHandler listener.SetText, Sub(p, b) packets += p
        listener.StartListener()
        Dim excluded As String = Path.Combine(Watch, "notes.txt")
        ' The file starts with a PDF header but is not named .pdf, and it must still exist at the
        ' end.
        File.WriteAllText(excluded, "%PDF-1.4 not to be read")
        Dim pdfFile As String = Path.Combine(Watch, "report.pdf")
        File.WriteAllBytes(pdfFile, SquaresPdf(2))

        ' Waits up to 60 seconds, returning as soon as any new document appears.
        Dim stored = DocumentsAfter(lastId, 60)
        Assert.True(WaitFor(Function() Not File.Exists(pdfFile)))
        listener.StopListener()
        Assert.Single(stored)
        Assert.Equal("report.pdf", stored(0).DocumentDescription)
        ' Pages are sorted by PageNo so that the index matches the page number.
        Dim pages = stored(0).DocumentPages.OrderBy(Function(p) p.PageNo).ToList()
        Assert.Equal({1, 2}, pages.Select(Function(p) p.PageNo))
        Using first As New Bitmap(New MemoryStream(pages(0).Page)), second As New Bitmap(New MemoryStream(pages(1).Page))
            Assert.Equal(2550, first.Width)
            ' 672 is inside page one's square, which spans 600 to 744. 472 is inside page two's
            ' square, which spans 400 to 544.
            Assert.True(IsBlack(first, 144, 672) And Not IsBlack(first, 144, 472))
            Assert.True(IsBlack(second, 144, 472) And Not IsBlack(second, 144, 672))
        End Using
        Assert.Equal(1, packets)
        Assert.True(File.Exists(excluded))
    End Sub

    <Fact>
    Public Sub FileThatIsNotAPdfEndsInTheNotSentFolderAndTheNextFileIsStillSent()
        Dim lastId = LastDocumentId()
        Dim listener As New BeldaRel.DIRListener()
        listener.StartListener()
        ' Delete File off, so the failed file stays in the folder and in the queue.
        Dim business = DirectCast(GetType(BeldaRel.DIRListener).GetField("_Business", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(listener), BeldaRel.BeldaRel)
        business.IsDeleteFiles = False
        Dim data = Encoding.ASCII.GetBytes("Not a PDF at all")
        Dim fake As String = Path.Combine(Watch, "fake.pdf")
        File.WriteAllBytes(fake, data)
        Try
            Assert.True(WaitFor(Function() IsKeptAsNotSent(data)))
            ' With 0 seconds, this is a single query that does not wait.
            Assert.Empty(DocumentsAfter(lastId, 0))

            File.WriteAllBytes(Path.Combine(Watch, "next.pdf"), SquaresPdf(1))
            Dim stored = DocumentsAfter(lastId, 60)
            Assert.Equal("next.pdf", Assert.Single(stored).DocumentDescription)
        Finally
            listener.StopListener()
            File.Delete(fake)
            File.Delete(Path.Combine(Watch, "next.pdf"))
        End Try
    End Sub

    <Fact>
    Public Sub PdfWhoseFileIsGoneBeforeItsDeleteIsStillStored()
        Dim lastId = LastDocumentId()
        Dim business As New BeldaRel.BeldaRel(True)
        Assert.True(business.IsDeleteFiles)

        ' gone.pdf is never written, so no file exists when it is deleted after storing, yet the
        ' call must still return True.
        Assert.True(business.SendPDFData(SquaresPdf(1), Path.Combine(Watch, "gone.pdf")))
        Assert.Equal("gone.pdf", Assert.Single(DocumentsAfter(lastId, 0)).DocumentDescription)
    End Sub
End Class
