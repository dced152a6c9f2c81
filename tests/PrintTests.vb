''' <summary>
''' Print, Print Pict, the report window's dialogs and exports, and Export to Excel.
''' </summary>
Public Class PrintTests
    ''' <summary>
    ''' Prints the document on the window and hands the report window to look, then closes it.
    ''' </summary>
    Private Shared Function Report(ByVal f As Form, ByVal sButton As String, Optional ByVal look As Action(Of ShowHTMLRpt) = Nothing, Optional ByVal more() As Action(Of Form) = Nothing) As String
        ' sHtml is filled by the first reply and returned after Answer finishes.
        Dim sHtml As String = ""
        ' The first reply must be the report window. It reads the HTML before look runs, then
        ' closes the window with cmdExt so Answer can go on to the replies in more.
        Dim replies As New List(Of Action(Of Form)) From {Sub(d)
                                                              Dim r As ShowHTMLRpt = d
                                                              sHtml = r.WebBrowser1.DocumentText
                                                              If look IsNot Nothing Then look(r)
                                                              r.cmdExt.PerformClick()
                                                          End Sub}
        If more IsNot Nothing Then replies.AddRange(more)
        ' The first text Answer returns has to be the report window's, so a message raised before
        ' the report fails here.
        Assert.Equal("Report Preview", Answer(Sub() C(f, sButton).PerformClick(), replies.ToArray())(0))
        Return sHtml
    End Function

    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub PrintShowsTheInvoiceWithItsReceipts(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            ' cmdNext loads the seeded invoice. The figures below are its header, line and receipt
            ' amounts, e.g. 25,935.00 less the 10,000.00 receipt leaves 15,935.00.
            C(f, "cmdNext").PerformClick()
            Dim sHtml As String = Report(f, "cmdPrnt")
            For Each s In {"Main Showroom", "12 Mall Road", "Ahmed Traders", "00000001", "Basin Mixer", "Wall Tile 30x60", "23,000.00", "25,935.00", "10,000.00", "15,935.00"}
                Assert.Contains(s, sHtml)
            Next
            ' Plain Print carries no item pictures, while Print Pict links each one under
            ' MWeb_URL_Items.
            Assert.DoesNotContain("items_IT001.jpg", sHtml)
            Assert.Contains(MWeb_URL_Items & "items_IT001.jpg", Report(f, "cmdPrntPict"))
            Sql("insert into ictran select * from ictran where vochtype='SLS' and vochno='00000001' and tranno=1; " _
                & "update ictran set tranno=9,itemcode='GONE' where vochtype='SLS' and vochno='00000001' and tranno=1 limit 1")
            Assert.Contains(MWeb_URL_Items & "items_.jpg", Report(f, "cmdPrntPict"))
        Finally
            f.Close()
            Sql("delete from ictran where itemcode='GONE'")
        End Try
    End Sub

    ''' <summary>
    ''' The report of an invoice saved through the window carries the saved figures.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub ReportFiguresMatchTheSavedInvoice(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            ' SaveNew returns the new number. The saved header and first line are read back so
            ' that the report is checked against the stored figures.
            Dim sNo As String = SaveNew(f)
            Dim h As DataRow = Rows("select * from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)
            Dim l As DataRow = Rows("select * from ictran where vochtype='SLS' and vochno=@p0", sNo).Rows(0)
            Dim sHtml As String = Report(f, "cmdPrnt")
            Assert.Contains(sNo, sHtml)
            Assert.Contains(Format(h("InvcAmnt"), "#,##0.00"), sHtml)
            Assert.Contains(Format(h("cartamnt"), "#,##0.00"), sHtml)
            ' The line total as printed: amount less discount plus sales tax, with thousands
            ' separators and two decimals.
            Assert.Contains(Format(l("amount") - l("discamnt") + l("staxamnt"), "#,##0.00"), sHtml)
            Assert.Contains(CStr(l("qty")), sHtml)
            Assert.Contains(h("prtyname"), sHtml)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReportWindowPreviewsPrintsExportsAndCloses()
        Dim f = Open("IXVOTIA")
        ' Ticks in the folder name keep each run apart. The folder and the three exports are
        ' deleted in Finally.
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rpt" & Now.Ticks)
        IO.Directory.CreateDirectory(sDir)
        Try
            C(f, "cmdNext").PerformClick()
            Dim dialogs As New List(Of String), sPrinted As String = ""
            ' All dialogs of the report window are raised inside look, while the window is still
            ' open. Their texts are gathered in order: preview, print, then the three save
            ' confirmations.
            Dim sHtml As String = Report(f, "cmdPrnt", Sub(r)
                                                           dialogs.AddRange(Answer(Sub() r.cmdPrvw.PerformClick(), Cancel))
                                                           sPrinted = Printed(Sub() dialogs.AddRange(Answer(Sub() r.cmdPrnt.PerformClick(), Ok)))
                                                           For Each b In {"XLS", "HTML", "Doc"}
                                                               ' Each export is answered with a save path in sDir.
                                                               ' Each file must hold exactly the HTML the window
                                                               ' shows.
                                                               dialogs.AddRange(Answer(Sub() C(r, "cmd" & b).PerformClick(), SaveAs(IO.Path.Combine(sDir, "r." & b))))
                                                           Next
                                                       End Sub)
            Assert.Equal("Print", dialogs(1))
            Assert.Contains("Preview", dialogs(0))
            For Each b In {"XLS", "HTML", "Doc"}
                Assert.Equal(sHtml, IO.File.ReadAllText(IO.Path.Combine(sDir, "r." & b)))
                Assert.Contains(IO.Path.Combine(sDir, "r." & b) & " created successfully!", dialogs)
            Next
            For Each s In {"SLS - 1-00000001", "Ahmed Traders", "1 R-001 Basin Mixer", "2 R-002 Wall Tile 30x60", "23,000.00", "25,935.00", "15,935.00"}
                Assert.Contains(s, sPrinted)
            Next
        Finally
            f.Close()
            IO.Directory.Delete(sDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs act and returns the text of the PDF that the printer stand-in (stubs/printer) writes
    ''' for what it prints, with each run of white space as one space.
    ''' </summary>
    Private Shared Function Printed(ByVal act As Action) As String
        ' Files already in the PDF folder of the user profile before act are ignored, so only a
        ' PDF written by this print is read.
        Dim sDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        IO.Directory.CreateDirectory(sDir)
        Dim before() As String = IO.Directory.GetFiles(sDir)
        act()
        ' Polls up to 300 times, 100 ms apart, for about 30 seconds in all. An empty string means
        ' no readable PDF appeared.
        For i As Integer = 1 To 300
            For Each sFile In IO.Directory.GetFiles(sDir).Except(before)
                ' The trailing "-" makes pdftotext write the text to standard output, which is
                ' read to the end before WaitForExit.
                Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-raw """ & sFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim sText As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                ' A non-zero exit, e.g. while the file is still being written, goes on to the next
                ' pass and tries again.
                If p.ExitCode = 0 Then Return Text.RegularExpressions.Regex.Replace(sText, "\s+", " ")
            Next
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The PDF export saved twice under one name gives a whole file each time.
    ''' </summary>
    <Fact>
    Public Sub PdfSavedTwiceUnderOneName()
        Dim f = Open("IXVOTIA")
        ' Ticks give a fresh name, and the same path is then saved twice from one report window.
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "r" & Now.Ticks & ".pdf")
        Try
            C(f, "cmdNext").PerformClick()
            Report(f, "cmdPrnt", Sub(r)
                                     For i As Integer = 1 To 2
                                         Assert.Contains(sFile & " created successfully!", Answer(Sub() r.cmdPDF.PerformClick(), SaveAs(sFile)))
                                         Dim pdf As New iTextSharp.text.pdf.PdfReader(sFile)
                                         ' Page content streams are read as ASCII, so the texts
                                         ' are found only where the streams hold them literally.
                                         Dim sText As String = String.Concat(Enumerable.Range(1, pdf.NumberOfPages).Select(Function(p) Text.Encoding.ASCII.GetString(pdf.GetPageContent(p))))
                                         pdf.Close()
                                         Assert.Contains("00000001", sText)
                                         Assert.Contains("Ahmed Traders", sText)
                                     Next
                                 End Sub)
        Finally
            f.Close()
            IO.File.Delete(sFile)
        End Try
    End Sub

    ''' <summary>
    ''' Print Pict's PDF export fetches the item pictures from the picture server stand-in.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub PrintPictPdfHoldsThePictures(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p" & Now.Ticks & ".pdf")
        Dim server As Process = StandIn("pictures", "8781", IO.Path.Combine(Root(), "stubs", "pictures"))
        Dim sUrl As String = MWeb_URL_Items
        MWeb_URL_Items = "http://127.0.0.1:8781/items/"
        Try
            C(f, "cmdNext").PerformClick()
            Report(f, "cmdPrntPict", Sub(r) Assert.Contains(sFile & " created successfully!", Answer(Sub() r.cmdPDF.PerformClick(), SaveAs(sFile))))
            Dim pdf As New iTextSharp.text.pdf.PdfReader(sFile)
            Dim picture() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(Root(), "stubs", "pictures", "items_IT001.jpg"))
            Dim iPictures As Integer = 0
            ' Walks every object in the cross-reference table. GetStreamBytesRaw gives a stream
            ' before decoding, so a match means the JPEG file was embedded byte for byte. Two such
            ' streams are expected.
            For i As Integer = 1 To pdf.XrefSize - 1
                Dim st = TryCast(pdf.GetPdfObject(i), iTextSharp.text.pdf.PRStream)
                If st IsNot Nothing AndAlso iTextSharp.text.pdf.PdfReader.GetStreamBytesRaw(st).SequenceEqual(picture) Then iPictures += 1
            Next
            pdf.Close()
            Assert.Equal(2, iPictures)
        Finally
            MWeb_URL_Items = sUrl
            f.Close()
            server.Kill()
            IO.File.Delete(sFile)
        End Try
    End Sub

    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub ExportToExcelWritesTheReport(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "x" & Now.Ticks & ".xls")
        Try
            C(f, "cmdNext").PerformClick()
            ' The save dialog is answered with sFile, and the second text Answer returns is the
            ' confirmation.
            Dim msgs = Answer(Sub() C(f, "ExportToExcelToolStripMenuItem").PerformClick(), SaveAs(sFile))
            Assert.Equal(sFile & " created successfully!", msgs(1))
            Assert.Contains("Ahmed Traders", IO.File.ReadAllText(sFile))
            Assert.Contains("25,935.00", IO.File.ReadAllText(sFile))
        Finally
            f.Close()
            IO.File.Delete(sFile)
        End Try
    End Sub
End Class
