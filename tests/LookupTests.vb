''' <summary>
''' The lookups of both windows through HelpShow, and the query rules of the Find dialogs.
''' </summary>
Public Class LookupTests
    ''' <summary>
    ''' Builds a reply for Answer that types sFilter into a FindWind's search box and confirms it
    ''' with OK. The cast fails if the dialog that comes up is another form.
    ''' </summary>
    Private Shared Function Pick(ByVal sFilter As String) As Action(Of Form)
        Return Sub(d)
                   Dim w As FindWind = d
                   w.TextBox1.Text = sFilter
                   w.cmdOK.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Runs for both entry windows. Each run fills the party, the four charge accounts and the
    ''' commission account through lookups, then checks Escape and a wrong code.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub AccountLookupsFillCodeAndDescription(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            Dim iRows As Integer
            ' The row count is read before any filter is typed, so it must match every glaccts row
            ' of branch 1. Typing "Traders" must narrow the list to one row without Find Now being
            ' clicked.
            Answer(Sub() C(f, "h_corrcode").PerformClick(), Sub(d)
                                                                Dim w As FindWind = d
                                                                iRows = Lines(w.DataGridView1).Count
                                                                w.TextBox1.Text = "Traders"
                                                                Assert.Equal(1, Lines(w.DataGridView1).Count)
                                                                w.cmdOK.PerformClick()
                                                            End Sub)
            Assert.Equal(Rows("select * from glaccts where brancode=1").Rows.Count, iRows)
            Assert.Equal("C001", C(f, "corrcode").Text)
            ' Typing the same code again goes through the box's own validation, and the
            ' description must still be the picked account's.
            Type(C(f, "corrcode"), "C001")
            Assert.Equal("Ahmed Traders", C(f, "corrdesc").Text)
            ' Each entry pairs a box prefix with a filter text, e.g. "cart" gives cartcode and
            ' cartdesc. Only "comm" takes the suffix 2 (commcode2, commdesc2), and those boxes sit
            ' on the second tab, so that tab is selected first.
            For Each p In {"cart|Cartage", "adj|Rounding", "plumb|Plumber", "card|Card Charges", "comm|Commission"}
                If p.StartsWith("comm") Then C(f, "TabControl1").SelectedIndex = 1
                Dim sBox As String = Split(p, "|")(0) & "code" & If(p.StartsWith("comm"), "2", "")
                Dim sDesc As String = Split(p, "|")(0) & "desc" & If(p.StartsWith("comm"), "2", "")
                ' F2 goes to the focused box, so focus has to move there before Press.
                C(f, sBox).Focus()
                Answer(Sub() Press(C(f, sBox), Keys.F2), Pick(Split(p, "|")(1)))
                ' Retyping the picked code checks that validation keeps the description the lookup
                ' wrote. StartsWith lets the description run on past the filter word.
                Type(C(f, sBox), C(f, sBox).Text)
                Assert.StartsWith(Split(p, "|")(1), C(f, sDesc).Text)
            Next
            C(f, "TabControl1").SelectedIndex = 0
            ' Escape closes the Accounts lookup with nothing picked, so cartcode stays empty. The
            ' one-element array shows that only that window appeared.
            Assert.Equal({"Accounts"}, Answer(Sub() C(f, "h_cartcode").PerformClick(), Sub(d) Press(CType(d, FindWind).TextBox1, Keys.Escape)))
            Assert.Equal("", C(f, "cartcode").Text)
            ' A code not in glaccts raises exactly one message. The box is emptied inside the
            ' reply, before the message is confirmed.
            Assert.Equal({"Invalid Code, Please re-enter correct one!"}, Answer(Sub() Type(C(f, "adjcode"), "NOPE"), Sub(d)
                                                                                                                C(f, "adjcode").Text = ""
                                                                                                                Ok(d)
                                                                                                            End Sub))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' SLS is looked up through a dialog whose grid is DataGridView1, with the number in column 1.
    ''' The other types use FindGrid, with the number in column 0. DXB runs only for SLS.
    ''' </summary>
    <Theory, InlineData("IXVOTIA", "SLS"), InlineData("DXB", "SLS"), InlineData("IXVOTIA", "CSL"), InlineData("IXVOTIA", "SRT")>
    Public Sub FindOpensThePickedDocument(ByVal sWindow As String, ByVal sType As String)
        Dim f = Open(sWindow, sType)
        Try
            Answer(Sub() C(f, "cmdFind").PerformClick(), Sub(d)
                                                             Dim g As DataGridView = C(d, If(sType = "SLS", "DataGridView1", "FindGrid"))
                                                             ' First throws if no row holds 00000001, so the
                                                             ' seeded document must be listed.
                                                             Dim iRow As Integer = Lines(g).First(Function(r) r.Cells(If(sType = "SLS", 1, 0)).Value = "00000001").Index
                                                             ClickCell(g, iRow, g.Columns(0).Name, True)
                                                         End Sub)
            Assert.Equal("00000001", C(f, "vochno").Text)
            ' The loaded document must be of the requested type for its party, not another type
            ' that shares the number.
            Assert.Equal(sType, Rows("select vochtype from glmast where corrcode=@p0 and vochtype=@p1", C(f, "corrcode").Text, sType).Rows(0)(0))
            Assert.True(C(f, "cmdEdt").Enabled)
            ' Cancelling a second Find must leave the loaded document in place.
            Answer(Sub() C(f, "cmdFind").PerformClick(), Cancel)
            Assert.Equal("00000001", C(f, "vochno").Text)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new line with BAdd1, then fills its location, item, reference item and packing unit
    ''' through lookups on row 0.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub GridLookupsFillTheLine(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            C(f, "BAdd1").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            g.CurrentCell = g.Rows(0).Cells("locacode")
            ' F2 on the current locacode cell opens the location lookup, and picking Main stores
            ' code 1.
            Answer(Sub() Press(g, Keys.F2), Pick("Main"))
            Assert.Equal("1", g.Rows(0).Cells("locacode").Value)
            Answer(Sub() ClickCell(g, 0, "H_ITEMCODE"), Pick("Floor"))
            ' Picking an item fills its code, description and rate. The rate is compared as a
            ' string.
            Assert.Equal({"IT003", "Floor Tile 60x60", "1200"}, {g.Rows(0).Cells("itemcode").Value, g.Rows(0).Cells("itemdesc").Value, CStr(g.Rows(0).Cells("rate").Value)})
            Answer(Sub() ClickCell(g, 0, "H_REFITEMCODE"), Pick("Basin"))
            ' Picking reference item R-001 also rewrites itemcode, here to IT001.
            Assert.Equal({"R-001", "IT001"}, {g.Rows(0).Cells("refitemcode").Value, g.Rows(0).Cells("itemcode").Value})
            Answer(Sub() ClickCell(g, 0, "H_PKNGUNIT"), Pick("BOX"))
            Assert.Equal("BOX", g.Rows(0).Cells("pkngunit").Value)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' SRT picks its source document through FindCSL, the other types through FindUnInvoiced. Each
    ''' run takes the first listed row.
    ''' </summary>
    <Theory, InlineData("IXVOTIA", "SLS"), InlineData("DXB", "SLS"), InlineData("IXVOTIA", "SRT")>
    Public Sub SourceDocumentLookupFillsAndChecksTheNumber(ByVal sWindow As String, ByVal sType As String)
        Dim f = Open(sWindow, sType)
        Try
            C(f, "cmdNew").PerformClick()
            Answer(Sub() C(f, "h_squoteno").PerformClick(), Sub(d)
                                                                Dim g As DataGridView = C(d, "FindGrid")
                                                                Assert.Equal(If(sType = "SRT", "FindCSL", "FindUnInvoiced"), d.GetType().Name)
                                                                ClickCell(g, 0, g.Columns(0).Name, True)
                                                            End Sub)
            Assert.Equal("00000001", C(f, "squoteno").Text)
            ' Retyping the picked number must raise no message. An unknown number raises the
            ' single Invalid Ref # message.
            Assert.Empty(Answer(Sub() Type(C(f, "squoteno"), "00000001")))
            Assert.Equal({"Invalid Ref #, Please re-enter correct one!"}, Answer(Sub() Type(C(f, "squoteno"), "99999999"), Sub(d)
                                                                                                                         C(f, "squoteno").Text = ""
                                                                                                                         Ok(d)
                                                                                                                     End Sub))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The CSL lookup shows a receipt only when it names the CSL document: CSL 00000001 has none,
    ''' though the receipt of SLS 00000001 carries the same number.
    ''' </summary>
    <Fact>
    Public Sub CslLookupShowsOnlyTheCslDocumentsReceipt()
        Dim f = Open("IXVOTIA", "SRT")
        Try
            C(f, "cmdNew").PerformClick()
            Dim receipts As New List(Of String)
            Answer(Sub() C(f, "h_squoteno").PerformClick(), Sub(d)
                                                                ' FormattedValue is taken so that an empty receipt
                                                                ' cell reads as an empty string. A list holding one
                                                                ' empty string means document 00000001 is listed
                                                                ' once, with no receipt.
                                                                receipts.AddRange(Lines(C(d, "FindGrid")).Where(Function(r) r.Cells("DocNo").Value = "00000001").Select(Function(r) CStr(r.Cells("ReceiptNo").FormattedValue)))
                                                                d.Close()
                                                            End Sub)
            Assert.Equal({""}, receipts)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' FindIC lists the branch's documents of the type; INT lists every branch's.
    ''' </summary>
    <Fact>
    Public Sub FindICFiltersByBranchExceptForINT()
        ' A window is opened and closed before the dialogs are used alone. The INT voucher goes
        ' into branch 2 only and is deleted in Finally.
        Open("IXVOTIA").Close()
        Sql("insert into glmast(brancode,vochtype,vochno,vochdate,iscancel) values(2,'INT','00000001',curdate(),0)")
        Try
            ' Branch 2 has no SLS documents, yet the branch 2 INT voucher still appears when
            ' branch 1 asks for INT. FindWMSEntries does not list it for branch 1 at all.
            Assert.NotEmpty(Listed(New FindIC, "1", "SLS"))
            Assert.Equal(0, Listed(New FindIC, "2", "SLS").Count)
            Assert.Equal(1, Listed(New FindIC, "1", "INT").Count)
            Assert.Equal(0, Listed(New FindWMSEntries, "1", "INT").Count)
        Finally
            Sql("delete from glmast where vochtype='INT'")
        End Try
    End Sub

    ''' <summary>
    ''' Users other than A and S see only the last sReportLimitDays days; the seeded invoice is
    ''' 40 days old. The row limit applies to the first search of a dialog only.
    ''' </summary>
    <Fact>
    Public Sub DateWindowByUserTypeAndRowLimitOnFirstSearch()
        Open("IXVOTIA").Close()
        ' The three globals are saved here and restored in Finally.
        Dim sType As String = sUserType, iDays As Integer = sReportLimitDays, sRowLimit As String = stopfindnumbers
        Try
            sReportLimitDays = 30
            sUserType = "U"
            ' With user type U and a 30 day window, the 40 day old invoice drops out of both
            ' FindIC and FindVoucher. Type S sees it again: twice in FindIC and five times in
            ' FindVoucher.
            Assert.Equal(0, Listed(New FindIC, "1", "SLS").Where(Function(r) r.Cells(0).Value = "00000001").Count)
            ' FindVoucher lists the type held in sHelpCurrValu.
            sHelpCurrValu = "SLS"
            Assert.Equal(0, VoucherRows(New FindVoucher).Where(Function(r) r.Cells(1).Value = "00000001").Count)
            sUserType = "S"
            Assert.Equal(2, Listed(New FindIC, "1", "SLS").Where(Function(r) r.Cells(0).Value = "00000001").Count)
            Assert.Equal(5, VoucherRows(New FindVoucher).Where(Function(r) r.Cells(1).Value = "00000001").Count)
            ' With the row limit set, each dialog's first listing holds one row. Find Now on the
            ' same dialog then lists more than one, so the limit applies only to the first search.
            stopfindnumbers = "top 1 "
            Dim frm As New FindVoucher
            Assert.Equal(1, VoucherRows(frm).Count)
            frm.FindNow.PerformClick()
            Assert.True(Lines(frm.DataGridView1).Count > 1)
            frm.Close()
            Dim ic As New FindIC
            Assert.Equal(1, Listed(ic, "1", "SLS").Count)
            ic.FindNow.PerformClick()
            Assert.True(Lines(ic.FindGrid).Count > 1)
        Finally
            sUserType = sType : sReportLimitDays = iDays : stopfindnumbers = sRowLimit
        End Try
    End Sub

    ''' <summary>
    ''' The Find dialogs search on the typed text with Auto Refresh and through Find Now without it,
    ''' keep the text, and return the row that a double-click picks.
    ''' </summary>
    <Fact>
    Public Sub SearchTextFiltersAndThePickIsKept()
        Open("IXVOTIA").Close()
        Dim bAuto As Boolean = sFindAutoRefr
        ' Asserts that the grid is not empty and that column iCol of every row holds sText.
        ' Without the first check, an empty grid would pass Assert.All.
        Dim described = Sub(g As DataGridView, iCol As Integer, sText As String)
                            Assert.NotEmpty(Lines(g))
                            Assert.All(Lines(g), Sub(r) Assert.Contains(sText, CStr(r.Cells(iCol).Value)))
                        End Sub
        Try
            sFindAutoRefr = True : sHelpCurrValu = "SLS" : sHelpQuery2 = ""
            Dim fv As New FindVoucher
            ' VoucherRows shows the dialog first. Typing then filters without Find Now, because
            ' Auto Refresh is on.
            VoucherRows(fv)
            fv.TextBox1.Text = "Ahmed"
            described(fv.DataGridView1, 3, "Ahmed")
            Assert.Equal("Ahmed", fv.TextBox1.Text)
            Dim sPicked As String = fv.DataGridView1.Rows(0).Cells(1).Value
            ClickCell(fv.DataGridView1, 0, fv.DataGridView1.Columns(0).Name, True)
            ' A double-click on row 0 puts that row's column 1 value, the document number, into
            ' sHelpText.
            Assert.Equal(sPicked, sHelpText)
            ' FindWind lists rows from these help globals. sHelpRSet is rebuilt on each pass
            ' before the form is created.
            sHelpQuery = "select acctcode,acctdesc from glaccts" : sHelpCond1 = "" : sHelpColName = "acctdesc" : sHelpOrder = "acctdesc"
            ' Find Now is clicked in both passes, so the filter must hold whether or not typing
            ' has already refreshed the grid.
            For Each bAutoRefr In {True, False}
                sFindAutoRefr = bAutoRefr
                sHelpRSet = sHelpQuery & " order by " & sHelpOrder
                Dim w As New FindWind
                w.Show() : Application.DoEvents()
                w.TextBox1.Text = "Traders"
                w.FindNow.PerformClick()
                described(w.DataGridView1, 1, "Traders")
                Assert.Equal("Traders", w.TextBox1.Text)
                w.Close()
            Next
            ' FindVoch takes its branch from brancode, which is set before Show.
            Dim fc As New FindVoch
            fc.brancode.Text = "1"
            fc.Show() : Application.DoEvents()
            fc.TextBox1.Text = "Ahmed"
            fc.FindNow.PerformClick()
            described(fc.DataGridView1, 3, "Ahmed")
            Assert.Equal("Ahmed", fc.TextBox1.Text)
            fc.Close()
        Finally
            sFindAutoRefr = bAuto
        End Try
    End Sub

    ''' <summary>
    ''' Branch and type are written before Show, so the first listing already uses them. DoEvents
    ''' lets the shown form finish loading before its FindGrid is read.
    ''' </summary>
    Private Shared Function Listed(ByVal frm As Form, ByVal sBranch As String, ByVal sType As String) As List(Of DataGridViewRow)
        C(frm, "brancode").Text = sBranch : C(frm, "vochtype").Text = sType
        frm.Show() : Application.DoEvents()
        Return Lines(C(frm, "FindGrid"))
    End Function

    ''' <summary>
    ''' Shows the FindVoucher with the current sHelpCurrValu and limits, and returns its first
    ''' listing.
    ''' </summary>
    Private Shared Function VoucherRows(ByVal frm As FindVoucher) As List(Of DataGridViewRow)
        frm.Show() : Application.DoEvents()
        Return Lines(frm.DataGridView1)
    End Function
End Class
