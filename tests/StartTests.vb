''' <summary>
''' The start, the database functions and the SQL they rewrite for MariaDB.
''' </summary>
Public Class StartTests
    <Theory, InlineData("IXVOTIA"), InlineData("DXB")>
    Public Sub OpensAndLoadsTheSeededInvoice(ByVal sWindow As String)
        Dim f = Open(sWindow)
        Try
            Assert.Equal("SLS", C(f, "vochtype").Text)
            ' The invoice is loaded as not cancelled so that Edit stays enabled. The Finally block
            ' sets the flag back to 0.
            Sql("update glmast set iscancel=null where vochtype='SLS' and vochno='00000001'")
            C(f, "cmdNext").PerformClick()
            Assert.Equal("00000001", C(f, "vochno").Text)
            Assert.Equal("Ahmed Traders", C(f, "prtyname").Text)
            Assert.Equal(2, C(f, "DataGridView1").Rows.Count)
            Assert.Equal("IT002", C(f, "DataGridView1").Rows(1).Cells("itemcode").Value)
            Assert.Equal(23000.0, Val(C(f, "tamount").Text))
            Assert.Equal(25935.0, Val(C(f, "InvcAmnt").Text))
            Assert.Equal(10000.0, Val(C(f, "tcollamnt").Text))
            ' The net balance is the invoice amount less collections: 25935 - 10000 = 15935.
            Assert.Equal(15935.0, Val(C(f, "netbalance").Text))
            Assert.True(C(f, "cmdEdt").Enabled)
        Finally
            f.Close()
            Sql("update glmast set iscancel=0 where vochtype='SLS' and vochno='00000001'")
        End Try
    End Sub

    <Fact>
    Public Sub TheSecondArgumentOpensSalesReturns()
        Dim f = Open("IXVOTIA", "SRT")
        Try
            Assert.Equal("SRT", C(f, "vochtype").Text)
            C(f, "cmdNext").PerformClick()
            Assert.Equal("Bilal Stores", C(f, "prtyname").Text)
            Assert.Equal(1755.0, Val(C(f, "tcollamnt").Text))
            ' The return's collection equals its amount of 1755, which leaves a balance of 0.
            Assert.Equal(0.0, Val(C(f, "netbalance").Text))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RewritesTheSqlServerFormsForMariaDB()
        ' The top 1 inside a subquery becomes limit 1 just before that subquery's closing
        ' parenthesis.
        Assert.Equal("update t set b=(select x.b from y x where x.c=t.c limit 1) where d=1",
                     ToDialect("MYSQL", "update t set b=(select top 1 x.b from y x where x.c=t.c) where d=1"))
        ' The quoted ')' is not taken as a closing parenthesis. The trailing space goes and limit
        ' 500 follows the order by.
        Assert.Equal("select a.vochno from glmast a where a.b=')' order by a.vochno desc limit 500",
                     ToDialect("MYSQL", "select top 500 a.vochno from glmast a where a.b=')' order by a.vochno desc "))
        ' Each statement of a batch is rewritten on its own, and a statement without top is left
        ' as it is.
        Assert.Equal("Insert into t(a) select 1 limit 1; Insert into t(a) values(2);",
                     ToDialect("MYSQL", "Insert into t(a) select top 1 1; Insert into t(a) values(2);"))
        ' Two-argument isnull becomes ifnull, while the one-argument isnull(c) is kept.
        Assert.Equal("select sum(ifnull(a.qty,0)*ifnull(b,0)),isnull(c) from t", ToDialect("MYSQL", "select sum(isnull(a.qty,0)*isnull(b,0)),isnull(c) from t"))
        ' Style 112 of convert becomes the format '%Y%m%d'.
        Assert.Equal("where DATE_FORMAT(a.vochdate,'%Y%m%d')>='20261201'", ToDialect("MYSQL", "where convert(varchar(8),a.vochdate,112)>='20261201'"))
        ' For MSSQL the SQL passes through unchanged.
        Assert.Equal("select top 1 a from t", ToDialect("MSSQL", "select top 1 a from t"))
    End Sub

    <Fact>
    Public Sub DatabaseFunctionsReportErrorsAndRunBatches()
        Open("IXVOTIA").Close()
        ' A failing query gives an empty table instead of throwing.
        Assert.Equal(0, Rows("select * from nosuchtable").Rows.Count)
        ' exec_sql returns the error text, which names the table; on success it returns "", as Sql
        ' asserts.
        Assert.Contains("nosuchtable", exec_sql(dsnCompType, dsnCompStr, "update nosuchtable set a=1"))
        ' A max over no rows comes back as an empty string.
        Assert.Equal("", getitem(dsnCompType, dsnCompStr, "select max(vochno) from glmast where vochtype='XXX'"))
        ' Both statements of the batch must run, which the check for T2 proves.
        Sql("insert into adperiods(perioddesc) values('T1'); insert into adperiods(perioddesc) values('T2');")
        Assert.True(check_tranexist(dsnCompType, dsnCompStr, "adperiods", "perioddesc='T2'"))
        Sql("delete from adperiods where perioddesc in ('T1','T2')")
    End Sub
End Class
