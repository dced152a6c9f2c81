''' <summary>
''' The entry jobs of both invoice windows, driven through their controls.
''' </summary>
Public Class EntryTests
    ''' <summary>
    ''' Fills a new invoice for party C002 with one line of item IT001 and a cart charge, saves it,
    ''' and checks the totals and postings it leaves. The amount and tax follow from the line: 3 ×
    ''' 1500 = 4500, tax 765 is 17% of 4500, and 4500 + 765 + 100 cart charge gives the invoice
    ''' amount of 5365.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub NewSavesTheInvoiceWithLinesAndPostings(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            Assert.Equal("**NEW**", C(f, "vochno").Text)
            Type(C(f, "corrcode"), "C002")
            Assert.Equal("Bilal Stores", C(f, "prtyname").Text)
            Assert.Equal("03219876543", C(f, "telno").Text)
            C(f, "BAdd1").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            Edit(g, 0, "locacode", "1") : Edit(g, 0, "itemcode", "IT001")
            Assert.Equal("Basin Mixer", g.Rows(0).Cells("itemdesc").Value)
            Assert.Equal(1500.0, Val(g.Rows(0).Cells("rate").Value))
            Edit(g, 0, "qty", "3")
            Assert.Equal(4500.0, Val(g.Rows(0).Cells("amount").Value))
            Assert.Equal(765.0, Val(g.Rows(0).Cells("staxamnt").Value))
            ' The cart code and its amount of 100 become the second posting, on account CART01.
            Type(C(f, "cartcode"), "CART01") : Type(C(f, "cartamnt"), "100")
            Answer(Sub() C(f, "h_reference").PerformClick(), Sub(d) CType(d, FindWind).cmdOK.PerformClick())
            Assert.Equal("Walk-in", C(f, "reference").Text)
            ' The save runs under InTheAfternoon, so its entry time must fall between 13 and 19
            ' o'clock. In the DXB window, doctime counts seconds from midnight, so 13 × 3600 =
            ' 46800 marks 13:00.
            InTheAfternoon(Sub() Assert.Empty(Answer(Sub() C(f, "cmdSav").PerformClick())))
            Dim sNo As String = C(f, "vochno").Text
            Assert.Matches("^\d{8}$", sNo)
            Assert.Matches(" 1[3-9]:", Rows("select entrdttm from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
            If sWindow = "DXB" Then Assert.True(Rows("select doctime from addocstext where docno=@p0", sNo).Rows(0)(0) >= 13 * 3600)
            Assert.Equal(5365.0, Val(C(f, "InvcAmnt").Text))
            Assert.Equal(5365.0, Val(Rows("select InvcAmnt from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0)))
            ' The stock line carries a cost rate of 800, which differs from the selling rate of
            ' 1500.
            Assert.Equal(800.0, Rows("select costrate from ictran where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
            ' The postings are read in tranno order, so the fourth row is the sales account's
            ' credit of the bare 4500.
            Dim gl As DataTable = Rows("select acctcode,dramount,cramount from gltran where vochtype='SLS' and vochno=@p0 order by tranno", sNo)
            Assert.Equal({"C002", "CART01", "STX01", "SAL01"}, gl.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            Assert.Equal(5365.0, gl.Compute("sum(dramount)", ""))
            Assert.Equal(5365.0, gl.Compute("sum(cramount)", ""))
            Assert.Equal(4500.0, gl.Rows(3)("cramount"))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A return picked from the CSL invoice posts the party on the credit side.
    ''' </summary>
    <Fact>
    Public Sub SalesReturnPostsTheOtherWay()
        Dim f = Open("IXVOTIA", "SRT")
        Try
            C(f, "cmdNew").PerformClick()
            Type(C(f, "corrcode"), "C002")
            C(f, "squoteno").Text = "00000001"
            C(f, "pickQuote").PerformClick()
            Answer(Sub() C(f, "h_reference").PerformClick(), Sub(d) CType(d, FindWind).cmdOK.PerformClick())
            Assert.Empty(Answer(Sub() C(f, "cmdSav").PerformClick()))
            Dim gl As DataTable = Rows("select acctcode,dramount,cramount from gltran where vochtype='SRT' and vochno=@p0 order by tranno", C(f, "vochno").Text)
            ' The return reverses the invoice's sides for one line at 1500: tax is 17% of 1500,
            ' which is 255, and the party is credited 1500 + 255 = 1755.
            Assert.Equal({"C002/0/1755", "STX01/255/0", "SAL01/1500/0"}, gl.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "/" & r(1) & "/" & r(2)).ToArray())
            ' drcrsign 1 counts the returned quantity into stock, matching the
            ' sum(abs(qty)*drcrsign) stock query used further on.
            Assert.Equal(1, Rows("select drcrsign from ictran where vochtype='SRT' and vochno=@p0", C(f, "vochno").Text).Rows(0)(0))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks editing in three steps. An edit is saved, a second edit is undone by cmdRev (which
    ''' also disables cmdSav), and a copy is saved under a higher number with the same amount.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub EditUndoAndCopy(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            Dim sNo As String = SaveNew(f)
            C(f, "cmdEdt").PerformClick()
            C(f, "remarks").Text = "Changed once"
            C(f, "cmdSav").PerformClick()
            Assert.Equal("Changed once", Rows("select remarks from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
            C(f, "cmdEdt").PerformClick()
            C(f, "remarks").Text = "Not kept"
            C(f, "cmdRev").PerformClick()
            Assert.Equal("Changed once", C(f, "remarks").Text)
            Assert.False(C(f, "cmdSav").Enabled)
            C(f, "cmdCopy").PerformClick()
            Assert.Empty(Answer(Sub() C(f, "cmdSav").PerformClick()))
            Dim sCopy As String = C(f, "vochno").Text
            ' The numbers are eight digits, so comparing them as strings orders them the same way
            ' as numbers.
            Assert.True(sCopy > sNo)
            Assert.Equal(5365.0, Val(Rows("select InvcAmnt from glmast where vochtype='SLS' and vochno=@p0", sCopy).Rows(0)(0)))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks that cmdPrev moves to the highest saved SLS number below the current one, and that
    ''' cmdNext returns to it.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub PrevAndNextWalkTheSavedVouchers(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            Dim sNo As String = SaveNew(f)
            C(f, "cmdPrev").PerformClick()
            Dim sPrev As String = C(f, "vochno").Text
            Assert.True(sPrev < sNo)
            Assert.Equal(Rows("select max(vochno) from glmast where vochtype='SLS' and vochno<@p0", sNo).Rows(0)(0), sPrev)
            C(f, "cmdNext").PerformClick()
            Assert.Equal(sNo, C(f, "vochno").Text)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks three cases of cancelling. A document with payments is refused. A saved one is kept
    ''' when the question is answered No, and cancelled when it is answered Yes. Once the post date
    ''' covers today, the document is refused as posted.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub DeleteCancelsUnlessPaidOrPosted(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNext").PerformClick()
            Assert.Equal({"Payment exist, first remove Payments, Document cannot be cancelled/deleted"}, Answer(Sub() C(f, "cmdDel").PerformClick()))
            Dim sNo As String = SaveNew(f)
            ' Answering No shows only the question, and nothing is changed.
            Assert.Equal({"Are You Sure, Cancel this document ?"}, Answer(Sub() C(f, "cmdDel").PerformClick(), No))
            InTheAfternoon(Sub() Assert.Equal({"Are You Sure, Cancel this document ?", "Document Cancelled Seccessfully!"}, Answer(Sub() C(f, "cmdDel").PerformClick(), Yes)))
            Assert.Equal(1, Rows("select iscancel from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
            Assert.Matches(" 1[3-9]:", Rows("select cancdttm from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
            Assert.Equal(1, Rows("select iscancel from ictran where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
            ' Cancelling marks the glmast and ictran rows with iscancel, but removes the ledger
            ' rows entirely.
            Assert.Equal(0, Rows("select * from gltran where vochtype='SLS' and vochno=@p0", sNo).Rows.Count)
            Assert.Equal("", C(f, "vochno").Text)
            sNo = SaveNew(f)
            ' Moving the post date to today puts the newly saved document inside the posted
            ' period.
            Sql("update adsetup set postdate=@p0", Format(Today, "yyyy-MM-dd"))
            Try
                Assert.Equal({"Cannot delete transactions in Posted Period"}, Answer(Sub() C(f, "cmdDel").PerformClick()))
            Finally
                ' The post date is put back even when the assertion fails, so the other tests are
                ' not refused as posted.
                Sql("update adsetup set postdate='2020-12-31'")
            End Try
            Assert.Equal(0, Rows("select iscancel from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With a year tag set, the document is saved to, read from, checked and restored in the tagged
    ''' tables, which hold copies of every table here.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub YearTaggedTablesHoldTheDocument(ByVal sWindow As String)
        Dim f = Open(sWindow)
        ' Each table is copied with the suffix _y, rows included. The quote row inserted next
        ' exists only in the tagged glmast.
        Dim tables = Rows("show tables").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        Sql(String.Join("; ", tables.Select(Function(t) "create table " & t & "_y like " & t & "; insert into " & t & "_y select * from " & t)))
        sYearTag = "_y"
        Try
            Sql("insert into glmast_y(brancode,vochtype,vochno,vochdate,iscancel) values(1,'SQT','80000001',curdate(),0)")
            Dim sNo As String = SaveNew(f)
            Dim count = Function(sTable As String) CInt(Rows("select count(*) from " & sTable & " where vochtype='SLS' and vochno=@p0 and iscancel=0", sNo).Rows(0)(0))
            ' With the tag set, one stock row and four ledger rows go to the tagged tables, and
            ' none to the plain ones.
            Assert.Equal({1, 4, 0, 0}, {count("ictran_y"), count("gltran_y"), count("ictran"), count("gltran")})
            Assert.Equal(0, Rows("select count(*) from addocstext where docno=@p0", sNo).Rows(0)(0))
            ' Going back and forward reloads the document, which shows that it is read from the
            ' tagged tables as well.
            C(f, "cmdPrev").PerformClick() : C(f, "cmdNext").PerformClick()
            Assert.Equal({"C002", "1"}, {C(f, "corrcode").Text, CStr(Lines(C(f, "DataGridView1")).Count)})
            C(f, "cmdEdt").PerformClick()
            ' Quote 80000001 exists only in glmast_y. The window its number raises is answered by
            ' blanking the field, and no message may appear.
            Assert.Empty(Answer(Sub() Type(C(f, "squoteno"), "80000001"), Sub(d)
                                                                         C(f, "squoteno").Text = ""
                                                                         Ok(d)
                                                                     End Sub))
            ' Dropping a column from ictran_y makes the save fail with an error naming that
            ' column. The count that follows shows that the tagged stock row from the earlier save
            ' is still there.
            Sql("alter table ictran_y drop column trantype")
            Assert.Contains("trantype", Answer(Sub() C(f, "cmdSav").PerformClick())(0))
            Assert.Equal(1, count("ictran_y"))
            ' The quote lookup must not offer 80000001 after it was blanked from the document.
            Answer(Sub() C(f, "h_squoteno").PerformClick(), Sub(d)
                                                                Assert.DoesNotContain("80000001", Lines(C(d, "FindGrid")).Select(Function(r) CStr(r.Cells("DocumentNo").Value)))
                                                                d.Close()
                                                            End Sub)
            ' A collection of 100 recorded against the invoice in oemast_y shows up in tcollamnt
            ' after cmdRev reloads the document.
            Sql("insert into oemast_y(brancode,doctype,docno,refbrancode,refdoctype,refdocno,tcollamnt,drcrsign,iscancel) values(1,'CRV','90000009',1,'SLS',@p0,100,-1,0)", sNo)
            C(f, "cmdRev").PerformClick()
            Assert.Equal(100.0, Val(C(f, "tcollamnt").Text))
        Finally
            f.Close()
            sYearTag = ""
            ' The tag is cleared before the tables are dropped, so the later tests use the plain
            ' tables.
            Sql(String.Join("; ", tables.Select(Function(t) "drop table if exists " & t & "_y")))
        End Try
    End Sub

    ''' <summary>
    ''' An item typed on a line before its location is read with stock 0; the location typed then
    ''' and a click on the line show its stock.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub ItemBeforeLocationShowsNoStockUntilTheLocation(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            C(f, "BAdd1").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            Edit(g, 0, "itemcode", "IT001")
            Assert.Equal({"Basin Mixer", "1500", "0"}, {g.Rows(0).Cells("itemdesc").Value, CStr(g.Rows(0).Cells("rate").Value), C(f, "stockqty").Text})
            Edit(g, 0, "locacode", "1")
            ' OnClick is protected, so it is invoked by reflection to act like a click on the
            ' line.
            g.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
            ' Stock is the signed sum of the live stock rows up to today, at location 1, for the
            ' same item.
            Dim stock = Rows("select sum(abs(qty)*drcrsign) from ictran where brancode=1 and locacode=1 and itemcode='IT001' and stcktran=1 and (iscancel is null or iscancel<=0) and vochdate<=curdate()").Rows(0)(0)
            Assert.Equal(CDbl(stock), Val(C(f, "stockqty").Text))
            Assert.True(f.Visible)
        Finally
            f.Close()
        End Try
    End Sub
End Class
