' Opens the voucher's source document on request and, while AddMode is at least 1, keeps the due
' date in step with the credit days.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    Private Sub cmdColl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColl.Click
        sLinkBranch = brancode.Text
        sLinkDoc = vochno.Text

        On Error Resume Next
        With DataGridView1
            ' A voucher type of "SRT" selects "CPV", and any other type selects "CRV"; an error
            ' from CInt on a non-numeric branch code is swallowed by the handler above.
            ShowSourceDoc(CInt(brancode.Text), IIf(vochtype.Text = "SRT", "CPV", "CRV"), vochno.Text)
        End With
        On Error GoTo 0
    End Sub

    Private Sub creddays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles creddays.TextChanged
        If AddMode >= 1 Then
            ' Credit days of 30 put the due date 30 days after vochdate; non-numeric text gives
            ' Val 0, so the due date equals the voucher date.
            duedate.Text = Format(vochdate.Value.AddDays(Val(creddays.Text)), "yyyy-MM-dd")
        End If
    End Sub
End Class
