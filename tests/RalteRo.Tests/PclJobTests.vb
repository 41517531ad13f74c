Imports System.Net
Imports System.Text
Imports JalveTia

''' <summary>
''' PCL print jobs over TCP and UDP become stored documents (live MariaDB).
''' </summary>
Public Class PclJobTests
    Inherits TestSettings

    ''' <summary>
    ''' A PCL job with one sheet a letter: D a duplex sheet of two pages, S a simplex sheet of one.
    ''' </summary>
    Private Shared Function PclJob(ByVal sheets As String) As Byte()
        ' Every job starts and ends with ESC E, the PCL reset.
        Dim job As New StringBuilder(ChrW(27) & "E")
        Dim page As Integer = 0
        For Each sheet As Char In sheets
            ' ESC &l0S selects simplex and ESC &l1S selects duplex for the sheet that follows.
            job.Append(ChrW(27) & If(sheet = "S"c, "&l0S", "&l1S"))
            For side As Integer = 1 To If(sheet = "S"c, 1, 2)
                ' Page numbers run across the whole job, so "DS" gives Page 1 to Page 3. A form
                ' feed ends each page.
                page += 1
                job.Append("Page " & page & vbFormFeed)
            Next
        Next
        Return Encoding.ASCII.GetBytes(job.Append(ChrW(27) & "E").ToString())
    End Function

    ''' <summary>
    ''' The pages in order, with BlankPage.tif exactly at the given page numbers.
    ''' </summary>
    Private Shared Sub AssertPages(ByVal document As Document, ByVal pageCount As Integer, ParamArray blankPages As Integer())
        ' Sorting by PageNo means the numbers must be exactly 1 to pageCount, with no gap and no
        ' repeat.
        Dim pages = document.DocumentPages.OrderBy(Function(p) p.PageNo).ToList()
        Assert.Equal(Enumerable.Range(1, pageCount), pages.Select(Function(p) p.PageNo))
        Dim blank As Byte() = TestSettings.BlankPage
        ' Pages that equal the blank TIFF byte for byte are collected. Their numbers must match
        ' blankPages exactly, so an extra or missing blank fails.
        Assert.Equal(blankPages, pages.Where(Function(p) p.Page.SequenceEqual(blank)).Select(Function(p) p.PageNo).ToArray())
        Assert.True(document.Pending)
    End Sub

    <Fact>
    Public Sub TcpJobIsStoredAsOneDocumentWithABlankPageAfterTheSimplexPage()
        Dim lastId = TestSettings.LastDocumentId()
        Dim listener As New BeldaRel.TCPListener()
        Dim packets As Integer, bytes As Long
        ' The handler runs on the listener thread. The totals are read only after the document is
        ' stored.
        AddHandler listener.SetText, Sub(p, b)
                                         packets += p
                                         bytes += b
                                     End Sub
        listener.StartListener()
        ' A duplex sheet, then a simplex one: three printed pages, stored as four with a blank
        ' page 4.
        Dim job = PclJob("DS")
        Using client As New Sockets.TcpClient("127.0.0.1", TestSettings.Port)
            client.GetStream().Write(job, 0, job.Length)
        End Using

        Dim stored = TestSettings.DocumentsAfter(lastId)
        listener.DoExit = True
        Assert.Single(stored)
        AssertPages(stored(0), 4, 4)
        Assert.Equal(1, packets)
        ' The byte count is the whole job, because the listener reads until the client closes.
        Assert.Equal(job.Length, bytes)
        ' The working PCL and TIFF folders end up empty once the job is stored.
        Assert.True(TestSettings.WaitFor(Function() Directory.GetFiles(TestSettings.Pcl).Length + Directory.GetFiles(TestSettings.Tif).Length = 0))
        Assert.False(TestSettings.IsKeptAsNotSent(job))
    End Sub

    <Fact>
    Public Sub UdpDatagramIsStoredAsOneDocument()
        Dim lastId = TestSettings.LastDocumentId()
        Dim listener As New BeldaRel.UDPListener()
        listener.StartListener()
        ' Simplex first, so page 2 is the blank, followed by the duplex pages 3 and 4.
        Dim job = PclJob("SD")
        Using client As New Sockets.UdpClient()
            client.Send(job, job.Length, "127.0.0.1", TestSettings.Port)
        End Using

        Dim stored = TestSettings.DocumentsAfter(lastId)
        listener.DoExit = True
        Assert.Single(stored)
        AssertPages(stored(0), 4, 2)
    End Sub

    <Fact>
    Public Sub JobThatCanNotBeConvertedIsKeptInTheNotSentFolder()
        Dim lastId = TestSettings.LastDocumentId()
        ' No form feed: the converter finds no page.
        Dim job = Encoding.ASCII.GetBytes(ChrW(27) & "E" & ChrW(27) & "&l0SNo page end")
        Dim business As New BeldaRel.BeldaRel(True)
        ' SendData runs on this thread, so all of its work is finished when it returns.
        business.SendData(job)

        ' The unconvertible job is kept as not sent, no document is stored, and the temporary PCL
        ' file is removed.
        Assert.True(TestSettings.IsKeptAsNotSent(job))
        Assert.Empty(TestSettings.DocumentsAfter(lastId, 0))
        Assert.Empty(Directory.GetFiles(TestSettings.Pcl))
    End Sub

    <Fact>
    Public Sub JobOfTenOrMorePagesIsStoredWhole()
        Dim lastId = TestSettings.LastDocumentId()
        Dim business As New BeldaRel.BeldaRel(True)
        ' Five duplex sheets and one simplex sheet give 11 pages, plus a blank as page 12.
        Dim job = PclJob("DDDDDS")
        business.SendData(job)

        Dim stored = TestSettings.DocumentsAfter(lastId)
        Assert.Single(stored)
        AssertPages(stored(0), 12, 12)
        Assert.False(TestSettings.IsKeptAsNotSent(job))
    End Sub

    <Fact>
    Public Sub ConverterKeepsTheVerticalResolutionApartFromTheHorizontal()
        Dim pclFile As String = Path.Combine(TestSettings.Pcl, "letter.pcl")
        File.WriteAllBytes(pclFile, PclJob("S"))
        ' 300 dots per inch across, 200 down, 1-bit G4.
        Dim converter As New BeldaRel.CPCLConverter(BeldaRel.CPCLConverter.OAK_Compression.OAK_COMPRESSION_G4, 300, 200, BeldaRel.CPCLConverter.OAK_ColorDepth.oak_color_1)
        Try
            ' Zero means success. Pages are named by adding a four-digit number to the output
            ' name, so page one is letter0001.tif.
            Assert.Equal(0, converter.ConvertFile(pclFile, Path.Combine(TestSettings.Tif, "letter.tif")))
            ' A letter page is 11 inches high.
            Using page As New Drawing.Bitmap(Path.Combine(TestSettings.Tif, "letter0001.tif"))
                ' 8.5 inches at 300 gives 2550 wide and 11 inches at 200 gives 2200 high. Swapped
                ' resolutions would give 1700 and 3300.
                Assert.Equal(2550, page.Width)
                Assert.Equal(2200, page.Height)
            End Using
        Finally
            ' Clears every converted page so later tests find the TIFF folder empty.
            Array.ForEach(Directory.GetFiles(TestSettings.Tif), AddressOf File.Delete)
            File.Delete(pclFile)
        End Try
    End Sub
End Class
