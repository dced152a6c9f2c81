' Another program that opens the shared lookups of OEUPDTSLSIXVOTIA.exe: FindVoucher, FindIC and
' FindWMSEntries, one after the other, on sales invoices (SLS) of the program's branch, and prints
' what was picked in each.
Module Program
    Sub Main()
        Application.EnableVisualStyles()
        ' The program's settings (OEUPDTSLSIXVOTIA.exe.config), user and branch.
        LoadSettings() : LoadUser() : LoadBranch(sBranCode)

        ' FindVoucher lists the postings (gltran) of branch sBranCode of type sHelpCurrValu.
        sHelpCurrValu = "SLS" : sHelpQuery2 = "" : sHelpSele = False
        Dim frm As New FindVoucher
        frm.ShowDialog()
        Picked("FindVoucher", sHelpText)

        ' FindIC lists the documents with their lines (ictran) of the branch and type.
        Dim ic As New FindIC
        ic.brancode.Text = sBranCode : ic.vochtype.Text = "SLS"
        sHelpSele = False
        ic.ShowDialog()
        Picked("FindIC", sFindVochType & " " & sFindVochNo)

        ' FindWMSEntries lists the documents with their warehouse lines (wmstran).
        Dim wms As New FindWMSEntries
        wms.brancode.Text = sBranCode : wms.vochtype.Text = "SLS"
        sHelpSele = False
        wms.ShowDialog()
        Picked("FindWMSEntries", sFindVochType & " " & sFindVochNo)
    End Sub

    Sub Picked(ByVal sDialog As String, ByVal sPick As String)
        Console.WriteLine(sDialog & ": " & If(sHelpSele, sPick, "nothing picked"))
    End Sub
End Module
