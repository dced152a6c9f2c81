''' <summary>
''' Print, Print Pict, the report window's dialogs and exports, and Export to Excel.
''' </summary>
Public Class PrintTests
    ''' <summary>
    ''' Prints the document on the window and hands the report window to look, then closes it.
    ''' </summary>
    Private Shared Function Report(ByVal f As Form, ByVal sButton As String, Optional ByVal look As Action(Of ShowHTMLRpt) = Nothing, Optional ByVal more() As Action(Of Form) = Nothing) As String
        Dim sHtml As String = ""
        Dim replies As New List(Of Action(Of Form)) From {Sub(d)
                                                              Dim r As ShowHTMLRpt = d
                                                              sHtml = r.WebBrowser1.DocumentText
                                                              If look IsNot Nothing Then look(r)
                                                              r.cmdExt.PerformClick()
                                                          End Sub}
        If more IsNot Nothing Then replies.AddRange(more)
        Assert.Equal("Report Preview", Answer(Sub() C(f, sButton).PerformClick(), replies.ToArray())(0))
        Return sHtml
    End Function

    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub PrintShowsTheInvoiceWithItsReceipts(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNext").PerformClick()
            Dim sHtml As String = Report(f, "cmdPrnt")
            For Each s In {"Main Showroom", "12 Mall Road", "Ahmed Traders", "00000001", "Basin Mixer", "Wall Tile 30x60", "23,000.00", "25,935.00", "10,000.00", "15,935.00"}
                Assert.Contains(s, sHtml)
            Next
            Assert.DoesNotContain("items_IT001.jpg", sHtml)
            Assert.Contains(MWeb_URL_Items & "items_IT001.jpg", Report(f, "cmdPrntPict"))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The report of an invoice saved through the window carries the saved figures.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub ReportFiguresMatchTheSavedInvoice(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            Dim sNo As String = SaveNew(f)
            Dim h As DataRow = Rows("select * from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)
            Dim l As DataRow = Rows("select * from ictran where vochtype='SLS' and vochno=@p0", sNo).Rows(0)
            Dim sHtml As String = Report(f, "cmdPrnt")
            Assert.Contains(sNo, sHtml)
            Assert.Contains(Format(h("InvcAmnt"), "#,##0.00"), sHtml)
            Assert.Contains(Format(h("cartamnt"), "#,##0.00"), sHtml)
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
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rpt" & Now.Ticks)
        IO.Directory.CreateDirectory(sDir)
        Try
            C(f, "cmdNext").PerformClick()
            Dim dialogs As New List(Of String)
            Dim sHtml As String = Report(f, "cmdPrnt", Sub(r)
                                                           dialogs.AddRange(Answer(Sub() r.cmdPrvw.PerformClick(), Cancel))
                                                           dialogs.AddRange(Answer(Sub() r.cmdPrnt.PerformClick(), Cancel))
                                                           For Each b In {"XLS", "HTML", "Doc", "PDF"}
                                                               dialogs.AddRange(Answer(Sub() C(r, "cmd" & b).PerformClick(), SaveAs(IO.Path.Combine(sDir, "r." & b))))
                                                           Next
                                                       End Sub)
            Assert.Equal("Print", dialogs(1))
            Assert.Contains("Preview", dialogs(0))
            For Each b In {"XLS", "HTML", "Doc"}
                Assert.Equal(sHtml, IO.File.ReadAllText(IO.Path.Combine(sDir, "r." & b)))
                Assert.Contains(IO.Path.Combine(sDir, "r." & b) & " created successfully!", dialogs)
            Next
            Dim pdf As New iTextSharp.text.pdf.PdfReader(IO.Path.Combine(sDir, "r.PDF"))
            Dim sText As String = String.Concat(Enumerable.Range(1, pdf.NumberOfPages).Select(Function(p) Text.Encoding.ASCII.GetString(pdf.GetPageContent(p))))
            Assert.Contains("00000001", sText)
            Assert.Contains("Ahmed Traders", sText)
        Finally
            f.Close()
            IO.Directory.Delete(sDir, True)
        End Try
    End Sub

    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub ExportToExcelWritesTheReport(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "x" & Now.Ticks & ".xls")
        Try
            C(f, "cmdNext").PerformClick()
            Dim msgs = Answer(Sub() C(f, "CompanyProfileToolStripMenuItem").PerformClick(), SaveAs(sFile))
            Assert.Equal(sFile & " created successfully!", msgs(1))
            Assert.Contains("Ahmed Traders", IO.File.ReadAllText(sFile))
            Assert.Contains("25,935.00", IO.File.ReadAllText(sFile))
        Finally
            f.Close()
            IO.File.Delete(sFile)
        End Try
    End Sub
End Class
