''' <summary>
''' The rules the entry jobs rest on: the Save refusals, the discount limit, the quantity split,
''' the totals and the due date; and the grid buttons, Pick and Switch Branch.
''' </summary>
Public Class RuleTests
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub SaveRefusesEachMissingOrWrongEntry(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            Dim save As Action = Sub() C(f, "cmdSav").PerformClick()
            C(f, "cmdNew").PerformClick()
            Assert.Equal({"Amount not exist, Document cannot be Saved!"}, Answer(save))
            AddLine(f, "IT001", "1")
            Assert.Equal({"Invalid Party Code, Document cannot be Saved!"}, Answer(save))
            Type(C(f, "corrcode"), "C002")
            ' A non-zero cartage amount with no cartage account is refused. Setting it back to 0
            ' clears that refusal, and an adjustment of -3 trips the adjustment account check the
            ' same way.
            Type(C(f, "cartamnt"), "50")
            Assert.Equal({"Invalid Cartage A/c Code, Document cannot be Saved!"}, Answer(save))
            Type(C(f, "cartamnt"), "0") : Type(C(f, "adjamnt"), "-3")
            Assert.Equal({"Invalid Adjustment A/c Code, Document cannot be Saved!"}, Answer(save))
            Type(C(f, "adjamnt"), "0") : Type(C(f, "telno"), "0321987654")
            ' Ten digits are refused, and eleven pass.
            Assert.Equal({"Invalid Contact Number (should be of 11 digit mobile number atleast), Please correct!"}, Answer(save))
            Type(C(f, "telno"), "03219876543")
            Assert.Equal({"Invalid Reference, Document cannot be Saved!"}, Answer(save))
            ' OK with no filter takes the lookup's current row as the reference.
            Answer(Sub() C(f, "h_reference").PerformClick(), Sub(d) CType(d, FindWind).cmdOK.PerformClick())
            C(f, "vochdate").Value = #6/1/2020#
            Assert.Equal({"Invalid Date"}, Answer(save))
            ' Every Save was refused, so the number is still the new-document marker.
            Assert.Equal("**NEW**", C(f, "vochno").Text)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' IXVOTIA: a user who may not give discounts picks a quotation line 15% off, over the 10%
    ''' limit; the line is flagged and Save refuses it.
    ''' </summary>
    <Fact>
    Public Sub DiscountOverTheLimitStopsTheSave()
        Dim f = Open("IXVOTIA")
        Try
            ' Clears editsaledisc for every user. Finally sets it back to 1 and removes the
            ' quotation.
            Sql("update adusers set editsaledisc=0")
            ' Quotation 90000001 has one line: 2 of IT001 at 1500 is 3000, and 15% off is 450,
            ' leaving 2550. That discount is above the 10% limit.
            Sql("insert into glmast(brancode,vochtype,vochno,vochdate,iscancel) values(1,'SQT','90000001',curdate(),0); " _
                & "insert into ictran(brancode,vochtype,vochno,tranno,locacode,itemcode,qty,rate,amount,discpct,discamnt,staxpct,staxamnt,amtbcomm2,netamnt,iscancel) " _
                & "values(1,'SQT','90000001',1,1,'IT001',2,1500,3000,15,450,0,0,2550,2550,0)")
            C(f, "cmdNew").PerformClick()
            C(f, "squoteno").Text = "90000001"
            Assert.Contains("Sorry your discount exceeds limit percentage!", Answer(Sub() C(f, "pickQuote").PerformClick()))
            Dim g As DataGridView = C(f, "DataGridView1")
            ' The over-limit line turns light pink, and Save then refuses with the discount
            ' message.
            Assert.Equal(Drawing.Color.LightPink, g.Rows(0).DefaultCellStyle.BackColor)
            Type(C(f, "corrcode"), "C002")
            Answer(Sub() C(f, "h_reference").PerformClick(), Sub(d) CType(d, FindWind).cmdOK.PerformClick())
            Assert.Contains("Please correct highlighted entries, Discount exceeds Limits then save again!", Answer(Sub() C(f, "cmdSav").PerformClick()))
            Assert.Equal("**NEW**", C(f, "vochno").Text)
        Finally
            f.Close()
            Sql("update adusers set editsaledisc=1; delete from glmast where vochno='90000001'; delete from ictran where vochno='90000001'")
        End Try
    End Sub

    ''' <summary>
    ''' DXB: a typed discount over the 10% limit is refused and reset; one within it stays.
    ''' </summary>
    <Fact>
    Public Sub DiscountOverTheLimitIsResetInDXB()
        Dim f = Open("DXB")
        Try
            C(f, "cmdNew").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            AddLine(f, "IT001", "2")
            ' The line is 2 of IT001, amount 3000. A 15% discount is refused and the discount
            ' amount stays 0; 5% is accepted and gives 150.
            Assert.Equal({"Sorry your discount exceeds limit percentage!"}, Answer(Sub() Edit(g, 0, "discpct", "15")))
            Assert.Equal(0.0, Val(g.Rows(0).Cells("discamnt").Value))
            Assert.Empty(Answer(Sub() Edit(g, 0, "discpct", "5")))
            Assert.Equal(150.0, Val(g.Rows(0).Cells("discamnt").Value))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A typed amount takes the discount percent; a typed discount amount is kept; the tax, net and
    ''' totals follow both.
    ''' </summary>
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub TypedAmountAndDiscountCarryThroughTheLine(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            AddLine(f, "IT001", "2")
            ' Reads the discount, tax, amount before commission and net of row 0 as numbers.
            Dim line = Function() {"discamnt", "staxamnt", "amtbcomm2", "netamnt"}.Select(Function(c) Val(g.Rows(0).Cells(c).Value)).ToArray()
            Edit(g, 0, "discpct", "5")
            ' With 5% set, typing 2000 gives a discount of 100. The asserted tax of 323 is 17% of
            ' 1900, and 2000 - 100 + 323 = 2223.
            Assert.Empty(Answer(Sub() Edit(g, 0, "amount", "2000")))
            Assert.Equal({100.0, 323.0, 2223.0, 2223.0}, line())
            ' A typed discount of 200 is kept, not recomputed from the percent. The tax of 306 is
            ' 17% of 1800, and 2000 - 200 + 306 = 2106, which is also the total.
            Assert.Empty(Answer(Sub() Edit(g, 0, "discamnt", "200")))
            Assert.Equal({200.0, 306.0, 2106.0, 2106.0}, line())
            Assert.Equal(2106.0, Val(C(f, "tamtbcomm2").Text))
        Finally
            f.Close()
        End Try
    End Sub

    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub QuantitySplitsIntoCartonsAndPieces(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            AddLine(f, "IT002", "10")
            ' 10 of IT002 splits into 2 cartons and 2 pieces. Entering 3 cartons and 1 piece gives
            ' qty 13, and 13 at 2500 is 32500.
            Assert.Equal({2, 2}, {g.Rows(0).Cells("qtyc").Value, g.Rows(0).Cells("qtyp").Value})
            Edit(g, 0, "qtyc", "3") : Edit(g, 0, "qtyp", "1")
            Assert.Equal(13.0, Val(g.Rows(0).Cells("qty").Value))
            Assert.Equal(32500.0, Val(g.Rows(0).Cells("amount").Value))
            AddLine(f, "IT003", "10")
            ' Other items split differently: 10 of IT003 gives 6 and 8, and 5 of IT001 gives no
            ' carton.
            Assert.Equal({6, 8}, {g.Rows(1).Cells("qtyc").Value, g.Rows(1).Cells("qtyp").Value})
            AddLine(f, "IT001", "5")
            Assert.Equal({0, 5}, {g.Rows(2).Cells("qtyc").Value, g.Rows(2).Cells("qtyp").Value})
        Finally
            f.Close()
        End Try
    End Sub

    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub TotalsAddTheChargesAndSpreadTheCommission(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            C(f, "cmdNew").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            AddLine(f, "IT001", "2")
            AddLine(f, "IT002", "4")
            ' 2 of IT001 is 3510 and 4 of IT002 is 11700, so the total before commission is 15210.
            Assert.Equal(15210.0, Val(C(f, "tamtbcomm2").Text))
            Type(C(f, "cartamnt"), "100") : Type(C(f, "plumbchgs"), "50") : Type(C(f, "cardchgs"), "20") : Type(C(f, "adjamnt"), "-5")
            Type(C(f, "commamnt2"), "300")
            ' The invoice amount adds the charges: 15210 + 100 + 50 + 20 - 5 = 15375. The net
            ' document amount takes off the 300 commission, giving 15075.
            Assert.Equal(15375.0, Val(C(f, "InvcAmnt").Text))
            Assert.Equal(15075.0, Val(C(f, "ndocamnt").Text))
            ' The 300 commission is spread over the two lines, and each line's net drops by its
            ' share, e.g. row 0 from 3510.
            Assert.Equal(300.0, Val(g.Rows(0).Cells("commamnt2").Value) + Val(g.Rows(1).Cells("commamnt2").Value))
            Assert.Equal(3510 - Val(g.Rows(0).Cells("commamnt2").Value), Val(g.Rows(0).Cells("netamnt").Value))
            Assert.Equal(15375.0, Val(C(f, "netbalance").Text))
            ' BDel1 removes the IT002 line here, leaving only the 3510 line in the total.
            C(f, "BDel1").PerformClick()
            Assert.Equal(1, g.Rows.Count)
            Assert.Equal(3510.0, Val(C(f, "tamtbcomm2").Text))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CreditDaysSetTheDueDate()
        Dim f = Open("IXVOTIA")
        Try
            C(f, "cmdNew").PerformClick()
            Type(C(f, "corrcode"), "C001")
            ' Party C001 brings 30 credit days. Changing creddays to 7 moves the due date, shown
            ' as yyyy-MM-dd.
            Assert.Equal(Format(Today.AddDays(30), "yyyy-MM-dd"), C(f, "duedate").Text)
            C(f, "creddays").Text = "7"
            Assert.Equal(Format(Today.AddDays(7), "yyyy-MM-dd"), C(f, "duedate").Text)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The expected total is what picking document 00000001 gives for the type: 5799 for SLS and
    ''' 1755 for SRT.
    ''' </summary>
    <Theory, InlineData("IXVOTIA", "SLS", 5799.0), InlineData("DXB", "SLS", 5799.0), InlineData("IXVOTIA", "SRT", 1755.0)>
    Public Sub AddRowAndPickFillTheGrid(ByVal sWindow As String, ByVal sType As String, ByVal dTotal As Double)
        Dim f = Open(sWindow, sType)
        Try
            C(f, "cmdNew").PerformClick()
            Dim g As DataGridView = C(f, "DataGridView1")
            C(f, "BAdd1").PerformClick() : C(f, "BAdd1").PerformClick()
            ' Two BAdd1 clicks number the rows 1 and 2. The pick then puts IT001 in row 0 and
            ' leaves the document unsaved.
            Assert.Equal({1, 2}, {g.Rows(0).Cells("serial").Value, g.Rows(1).Cells("serial").Value})
            C(f, "squoteno").Text = "00000001"
            C(f, "pickQuote").PerformClick()
            Assert.Equal("IT001", g.Rows(0).Cells("itemcode").Value)
            Assert.Equal(dTotal, Val(C(f, "InvcAmnt").Text))
            Assert.Equal("**NEW**", C(f, "vochno").Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SwitchBranchReloadsForAKnownBranch()
        Dim f = Open("IXVOTIA")
        ' Branch 2 exists only for this test. Finally deletes it and reloads branch 1 so later
        ' tests see the first branch.
        Sql("insert into adbranches(brancode,brandesc,telno,compname) values(2,'Second Showroom','042-1','IXVOTIA Home')")
        Try
            ' Builds a reply that writes s into the first TextBox of the input dialog and closes
            ' it with OK.
            Dim enter = Function(s As String) CType(Sub(d As Form)
                                                        d.Controls.OfType(Of TextBox).First().Text = s
                                                        d.DialogResult = DialogResult.OK
                                                    End Sub, Action(Of Form))
            ' Unknown branch 9 gives the error after the Switch Branch prompt and leaves branch 1
            ' in place.
            Assert.Equal({"Switch Branch", "Invalid Branch Code!"}, Answer(Sub() C(f, "cmdSwBranch").PerformClick(), enter("9")))
            Assert.Equal("1", C(f, "brancode").Text)
            Answer(Sub() C(f, "cmdSwBranch").PerformClick(), enter("2"))
            Assert.Equal("2", C(f, "brancode").Text)
            ' After the switch, the caption ends with the new branch's description.
            Assert.EndsWith("Second Showroom", f.Text)
            ' Branch 2 has no documents, so Next leaves the number empty.
            C(f, "cmdNext").PerformClick()
            Assert.Equal("", C(f, "vochno").Text)
        Finally
            f.Close()
            Sql("delete from adbranches where brancode=2")
            LoadBranch("1")
        End Try
    End Sub
End Class
