''' <summary>
''' Arithmetic helpers and the item, period, numbering and ledger members that saving and
''' cancelling call.
''' </summary>
Module CommModule

    ''' <summary>
    ''' a / b, or 0 when b is 0.
    ''' </summary>
    Function Calc_Divide(ByVal a As Double, ByVal b As Double) As Double
        If b = 0 Then Return 0
        Return a / b
    End Function

    Function calcDiv(ByVal a As Double, ByVal b As Double) As Double
        Return Calc_Divide(a, b)
    End Function

    ''' <summary>
    ''' Seconds since midnight of a "hh:mm:ss" text.
    ''' </summary>
    Function Time2Sec(ByVal sTime As String) As Integer
        Dim p() As String = Split(sTime & "::", ":")
        Return Val(p(0)) * 3600 + Val(p(1)) * 60 + Val(p(2))
    End Function

    Function GetItems(ByVal sItemCode As String) As DataTable
        Return getdata(dsnCompType, dsnCompStr, "select * from icitems" & sYearTag & " where itemcode=@p0", sItemCode & "")
    End Function

    ''' <summary>
    ''' Average cost of the item's stock received in the branch, leaving out the document itself;
    ''' 0 when there is none.
    ''' </summary>
    Function GetCostRate(ByVal iBranch As Integer, ByVal sItemCode As String, ByVal sType As String, ByVal sNo As String) As Double
        Return Val(getitem(dsnCompType, dsnCompStr, "select sum(costamnt)/sum(costqty) from ictran" & sYearTag & " where brancode=@p0 and itemcode=@p1 " _
            & "and drcrsign=1 and stcktran=1 and (iscancel is null or iscancel<=0) and not (vochtype=@p2 and vochno=@p3)", iBranch, sItemCode, sType, sNo))
    End Function

    ''' <summary>
    ''' False when the date is on or before the posting date in adsetup.
    ''' </summary>
    Function ChckPerd(ByVal dDate As Date) As Boolean
        Dim vPostDt As String = getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adsetup ")
        Return Len(Trim(vPostDt)) <= 0 OrElse Format(dDate, sDtQuery) > Trim(vPostDt)
    End Function

    ''' <summary>
    ''' The next voucher number of the type and branch, eight digits wide so that text order is
    ''' number order.
    ''' </summary>
    Function ChckGLVno(ByVal dDate As Date, ByVal sType As String, ByVal sBranch As String) As String
        Dim sMax As String = getitem(dsnCompType, dsnCompStr, "select max(vochno) from glmast" & sYearTag & " where brancode=@p0 and vochtype=@p1", Val(sBranch), sType)
        Return Format(Val(sMax) + 1, "00000000")
    End Function

    ''' <summary>
    ''' Replaces the voucher's gltran rows with its double entry: the party for InvcAmnt on one
    ''' side; each header charge, the sales tax and the rest as sales on the other. SRT swaps the
    ''' sides.
    ''' </summary>
    Sub GenrGLLink(ByVal sBranch As String, ByVal sType As String, ByVal sNo As String)
        RemoveGLLink(sBranch, sType, sNo)
        Dim h As DataTable = getdata(dsnCompType, dsnCompStr, "select a.*,s.salesacct,s.staxacct,(select sum(staxamnt) from ictran" & sYearTag & " t where t.brancode=a.brancode " _
            & "and t.vochtype=a.vochtype and t.vochno=a.vochno and (t.iscancel is null or t.iscancel<=0)) as taxamnt from glmast" & sYearTag & " a left join adsetup s on s.brancode=a.brancode " _
            & "where a.brancode=@p0 and a.vochtype=@p1 and a.vochno=@p2", Val(sBranch), sType, sNo)
        If h.Rows.Count <= 0 Then Exit Sub
        Dim r As DataRow = h.Rows(0), sign As Integer = IIf(sType = "SRT", -1, 1), rest As Double = Val(r!InvcAmnt & "")
        Dim tranno As Integer = 0
        Dim post = Sub(acct As Object, amnt As Double)
                       If Len(Trim(acct & "")) = 0 Or amnt = 0 Then Exit Sub
                       tranno += 1
                       exec_sql(dsnCompType, dsnCompStr, "insert into gltran" & sYearTag & "(brancode,vochtype,vochno,tranno,vochdate,acctcode,acctdesc,dramount,cramount,iscancel) " _
                           & "select @p0,@p1,@p2,@p3,@p4,@p5,(select max(acctdesc) from glaccts" & sYearTag & " where brancode=@p0 and acctcode=@p5),@p6,@p7,0",
                           Val(sBranch), sType, sNo, tranno, r!vochdate, Trim(acct), Math.Max(amnt, 0), Math.Max(-amnt, 0))
                   End Sub
        post(r!corrcode, sign * rest)
        For Each c In {"cartcode|cartamnt", "plumbcode|plumbchgs", "cardcode|cardchgs", "adjcode|adjamnt", "staxacct|taxamnt"}
            Dim amnt As Double = Val(r(Split(c, "|")(1)) & "")
            post(r(Split(c, "|")(0)), -sign * amnt)
            rest -= amnt
        Next
        post(r!salesacct, -sign * rest)
    End Sub

    Sub RemoveGLLink(ByVal sBranch As String, ByVal sType As String, ByVal sNo As String)
        exec_sql(dsnCompType, dsnCompStr, "delete from gltran" & sYearTag & " where brancode=@p0 and vochtype=@p1 and vochno=@p2", Val(sBranch), sType, sNo)
    End Sub

    ''' <summary>
    ''' Builds the invoice grid's columns once, in the order PopulateDataGridView fills them.
    ''' </summary>
    Sub SetupSaleGrid(ByVal grid As DataGridView)
        If grid.Columns.Count > 0 Then Exit Sub
        grid.AllowUserToAddRows = False
        For Each c In Split("serial,locacode,H_LOCACODE,itemcode,H_ITEMCODE,refitemcode,H_REFITEMCODE,itemdesc,pkngunit,H_PKNGUNIT,qty,qtyc,qtyp,rate,amount," _
                & "discpct,discamnt,staxpct,staxamnt,amtbcomm2,commamnt2,netamnt,commpct,commamnt,qtyret,qtydsp", ",")
            Dim col As DataGridViewColumn = New DataGridViewTextBoxColumn
            If c.StartsWith("H_") Then col = New DataGridViewButtonColumn With {.Text = "...", .UseColumnTextForButtonValue = True, .Width = 24}
            col.Name = c : col.HeaderText = IIf(c.StartsWith("H_"), "", c)
            col.ReadOnly = (c = "serial" Or c = "itemdesc")
            grid.Columns.Add(col)
        Next
    End Sub

    ''' <summary>
    ''' Adds a numbered grid row and moves to its location cell.
    ''' </summary>
    Sub AddSaleRow(ByVal grid As DataGridView)
        Dim row As DataGridViewRow = grid.Rows(grid.Rows.Add())
        row.Cells("serial").Value = grid.Rows.Count
        grid.CurrentCell = row.Cells("locacode")
    End Sub

    ''' <summary>
    ''' The branch's salespersons (accounts with commission rates) as code and name.
    ''' </summary>
    Sub BindSalesPersons(ByVal combo As ComboBox, ByVal sBranch As String)
        combo.DisplayMember = "sperdesc" : combo.ValueMember = "spercode"
        combo.DataSource = getdata(dsnCompType, dsnCompStr, "select a.acctcode as spercode,a.acctdesc as sperdesc from glaccts a where a.brancode=@p0 " _
            & "and exists(select 1 from glspercomm b where b.brancode=a.brancode and b.spercode=a.acctcode) order by a.acctdesc", Val(sBranch))
    End Sub
End Module
