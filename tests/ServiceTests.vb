''' <summary>
''' SMS and Collection, and the web database service.
''' </summary>
Public Class ServiceTests
    <Fact>
    Public Sub SmsHandsTheInvoiceToTheGateway()
        Dim f = Open("IXVOTIA")
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "sms" & Now.Ticks & ".txt")
        Dim gateway As Process = StandIn("sms", "8766", sFile)
        sSMSGateway = "http://127.0.0.1:8766/sms"
        Try
            ' The seeded invoice 00000001 is loaded first so that the SMS has a document to
            ' describe.
            C(f, "cmdNext").PerformClick()
            Dim sms As Action = Sub() C(f, "cmdSMS").PerformClick()
            ' With no mask selected, the validation message is the only dialog. Answer, given no
            ' replies, answers it OK.
            Assert.Equal({"Please Select a valid Mask!"}, Answer(sms))
            C(f, "maskname").SelectedItem = "H2OHOME"
            Assert.Equal({"Send SMS ? "}, Answer(sms, No))
            ' Answering No to the confirmation must send nothing, so the file must not exist yet.
            Assert.False(IO.File.Exists(sFile))
            ' After Yes, a second message box with the text 1 follows the confirmation.
            Assert.Equal({"Send SMS ? ", "1"}, Answer(sms, Yes))
            Dim p() As String = Split(IO.File.ReadAllLines(sFile)(0), vbTab)
            Assert.Equal({"03001234567", "H2OHOME"}, {p(0), p(1)})
            ' The balance is the invoice total less the payment: 25935 - 10000 = 15935.
            For Each s In {"Inv# 00000001", "Rs.25935", "Payment Rec Rs.10000", "Balance Rs. 15935"}
                Assert.Contains(s, p(2))
            Next
            ' With the number emptied, the window stops at its own check before any confirmation.
            C(f, "smsno").Text = ""
            Assert.Equal({"SMS Number not available!"}, Answer(sms))
        Finally
            ' This runs even when an assertion fails, so the window closes and port 8766 is free
            ' for the next run.
            f.Close()
            gateway.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Sales documents are checked in both windows and open the CRV dialog; a sales return opens
    ''' the CPV dialog with its own amount.
    ''' </summary>
    <Theory, InlineData("IXVOTIA", "SLS", "FindCRV", 25935), InlineData("DXB", "SLS", "FindCRV", 25935), InlineData("IXVOTIA", "SRT", "FindCPV", 1755)>
    Public Sub CollectionListsThePaymentsAgainstTheDocument(ByVal sWindow As String, ByVal sType As String, ByVal sDialog As String, ByVal iAmount As Integer)
        Dim f = Open(sWindow, sType)
        Try
            C(f, "cmdNext").PerformClick()
            Dim docs As New List(Of String)
            ' The reply checks the dialog's type, copies each grid row as DocNo/RefDocNo/InvcAmnt
            ' and closes the dialog itself.
            Answer(Sub() C(f, "cmdColl").PerformClick(), Sub(d)
                                                             Assert.Equal(sDialog, d.GetType().Name)
                                                             docs.AddRange(Lines(C(d, "FindGrid")).Select(Function(r) CStr(r.Cells("DocNo").Value & "/" & r.Cells("RefDocNo").Value & "/" & r.Cells("InvcAmnt").Value)))
                                                             d.Close()
                                                         End Sub)
            Assert.Equal({"00000001/00000001/" & iAmount}, docs)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With the direct connection broken, the window reads and saves through the web service
    ''' stand-in, and shows a failing statement's error text.
    ''' </summary>
    <Fact>
    Public Sub WindowWorksThroughTheWebService()
        ' Open starts the database and printer scripts once, before the direct connection is
        ' broken below.
        Open("IXVOTIA").Close()
        Dim service As Process = StandIn("webdb", "8791")
        ' The window is created while the real connection string is still set, and is shown only
        ' after it is replaced.
        Dim f As Form = OpenForm({"IXVOTIA"})
        Dim sConn As String = dsnCompStr
        ' Port 1 makes every direct connection fail, so reads and saves must go through the web
        ' service.
        dsnCompStr = "Server=127.0.0.1;Port=1;Database=none;SslMode=None"
        sPref_webservice = "http://127.0.0.1:8791" : SWebProjPath = "erp"
        Try
            f.Show()
            C(f, "cmdNext").PerformClick()
            Assert.Equal("Ahmed Traders", C(f, "prtyname").Text)
            Assert.Equal(2, Lines(C(f, "DataGridView1")).Count)
            Dim sNo As String = SaveNew(f)
            C(f, "cmdEdt").PerformClick()
            ' At 600 characters the text is too long for the remarks column, so the service's
            ' update fails.
            C(f, "remarks").Text = New String("x"c, 600)
            Dim msgs = Answer(Sub() C(f, "cmdSav").PerformClick())
            ' Settings are restored before the check so that Rows queries the database directly.
            sPref_webservice = "" : dsnCompStr = sConn
            ' The document saved by SaveNew keeps its total of 5365 after the failed edit.
            Assert.Equal(5365.0, Val(Rows("select InvcAmnt from glmast where vochtype='SLS' and vochno=@p0", sNo).Rows(0)(0)))
            Assert.Contains("Data too long for column 'remarks'", msgs(0))
        Finally
            sPref_webservice = "" : dsnCompStr = sConn
            f.Close()
            service.Kill()
        End Try
    End Sub
End Class
