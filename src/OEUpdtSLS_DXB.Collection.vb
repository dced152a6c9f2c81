' Opens the document linked to the current voucher, picking its type from the voucher type and
' passing branch, type and number to ShowSourceDoc.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    Private Sub cmdColl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColl.Click
        sLinkBranch = brancode.Text
        sLinkDoc = vochno.Text
        Dim bcode As Integer
        bcode = Val(brancode.Text)
        On Error Resume Next

        Dim sDoc, sType As String
        With DataGridView1
            ' Because errors are ignored here, branch text such as "12A" fails this conversion and
            ' bcode keeps the Val result of 12.
            bcode = brancode.Text
            ' Voucher type SRT maps to CPV, and any other type, empty included, maps to CRV.
            sType = IIf(vochtype.Text = "SRT", "CPV", "CRV")
            sDoc = vochno.Text
        End With

        On Error GoTo 0

        ShowSourceDoc(bcode, sType, sDoc)

    End Sub
    Private Sub corrcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles corrcode.TextChanged

    End Sub

    Private Sub dcexist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dcexist.Click

    End Sub

End Class
