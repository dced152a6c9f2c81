' Controls the toolbar buttons of a voucher form and runs its New, Edit and Cancel actions.
' ButtRefr sets each button from the shared AddMode and CurRec state, the permission flags and
' whether the record is shown as cancelled. cmdNew and cmdEdt move AddMode from vbEmpty to vbNull,
' which makes ButtRefr offer Save and Revert. cmdDel refuses documents that have collections or
' fall in a posted period. After the user confirms, it flags the document cancelled in a chain of
' yearly tables, removes GL links and resets the form.
Imports MySql.Data.MySqlClient
Imports System.Math
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every button except Exit is disabled first, so each state starts from a known base. With
    ''' AddMode at vbEmpty the form offers navigation, New, Copy and Switch Branch. Edit, Delete,
    ''' Print and Collection also need a current record (CurRec &gt; 0) whose cancelled marker is
    ''' hidden. Otherwise only Save, Revert and Exit are enabled.
    ''' </summary>
    Private Sub ButtRefr()

        cmdNew.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        cmdSav.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        cmdPrnt.Enabled = False
        cmdPrntPict.Enabled = False
        cmdPrev.Enabled = False
        cmdNext.Enabled = False
        cmdCopy.Enabled = False
        cmdSwBranch.Enabled = False
        cmdColl.Enabled = False
        If AddMode = vbEmpty Then
            cmdSwBranch.Enabled = True
            cmdNew.Enabled = AlowAdd
            cmdEdt.Enabled = AlowEdt And CurRec > 0 And isCancel.Visible = False
            cmdDel.Enabled = AlowDel And CurRec > 0 And isCancel.Visible = False
            cmdPrnt.Enabled = AlowPrnt And CurRec > 0 And isCancel.Visible = False
            cmdPrntPict.Enabled = cmdPrnt.Enabled
            cmdCopy.Enabled = CurRec > 0
            ' Collection is enabled only when sColAccess is longer than three characters and one
            ' of its first three characters is "1". For example, "0100" enables it, while "100"
            ' does not because its length is only 3.
            If Len(sColAccess) > 3 Then
                If Mid$(sColAccess, 1, 1) = "1" Or Mid$(sColAccess, 2, 1) = "1" Or Mid$(sColAccess, 3, 1) = "1" Then
                    cmdColl.Enabled = CurRec > 0 And isCancel.Visible = False
                End If
            End If
            cmdSav.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            cmdSav.Enabled = True
            cmdRev.Enabled = True
        End If
        ' SMS follows the Print button, so it is always off in edit mode, where Print stays
        ' disabled. It is also limited to vochtype SLS or CSL.
        cmdSMS.Enabled = cmdPrnt.Enabled And (vochtype.Text = "SLS" Or vochtype.Text = "CSL")
    End Sub

    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        TabControl1.SelectedTab = TabPage1
        ' A new record starts only from vbEmpty. CurRec is cleared to vbEmpty (0) before InitReco
        ' runs.
        If AddMode = vbEmpty Then
            AddMode = vbNull
            CurRec = vbEmpty
            InitReco()
        Else
        End If
    End Sub

    Private Sub cmdEdt_Click(sender As Object, e As EventArgs) Handles cmdEdt.Click
        TabControl1.SelectedTab = TabPage1
        ' ActiForm runs even when AddMode is already vbNull.
        If AddMode = vbEmpty Then
            AddMode = vbNull
        End If
        ActiForm()
    End Sub
    Private Sub cmdDel_Click(sender As Object, e As EventArgs) Handles cmdDel.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = vbEmpty Then
            Dim vDate As Date
            vDate = vochdate.Value
            ' Any non-zero collected amount blocks cancellation, whatever its sign.
            If Val(tcollamnt.Text) <> 0.0 Then
                MsgBox("Payment exist, first remove Payments, Document cannot be cancelled/deleted")
                Exit Sub
            End If
            Dim vPostDt As String, tmsg As Object
            vPostDt = ""
            ' The latest postdate from adsetup marks the end of the posted period. If it is null
            ' or blank, the period check is skipped.
            vPostDt = getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adsetup ")
            If IsDBNull(vPostDt) Then
                GoTo endlbl6
            End If
            If Len(Trim(vPostDt)) <= 0 Then
                GoTo endlbl6
            End If
            ' The two values are compared as strings, so sDtQuery must give the same sortable
            ' layout as the stored postdate. A voucher dated exactly on the post date counts as
            ' posted.
            If Format(vDate, sDtQuery) <= Trim(vPostDt) Then
                tmsg = MsgBox("Cannot delete transactions in Posted Period", , "WARNING")
                misErrors = misErrors + 1
            End If
endlbl6:
            If misErrors > 0 Then
                Exit Sub
            End If
            tmsg = MsgBox("Are You Sure, Cancel this document ?", MsgBoxStyle.YesNo, "Question")
            If tmsg = vbYes Then
                misErrors = 0

                mErrMessage = ""

                ' exec_sql returns error text, and an empty result means success. Each later
                ' Update runs only while mErrMessage is still blank. If the glmast update fails,
                ' for example, oemast, dmmast and addocstext stay untouched, and the earlier
                ' ictran change remains.
                mQuery = "Update ictran" + sYearTag + " set "
                mQuery = mQuery + "iscancel=1 "
                mQuery = mQuery + "Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update glmast" + sYearTag + " set "
                    mQuery = mQuery + "iscancel=1,"
                    mQuery = mQuery + "cancuser='" & sUserId & "',"
                    mQuery = mQuery + "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
                    mQuery = mQuery + "Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update oemast" + sYearTag + " set "
                    mQuery = mQuery + "iscancel=1,"
                    mQuery = mQuery + "cancuser='" & sUserId & "',"
                    ' oemast rows are matched through refdoctype and refdocno, which point back to
                    ' this document. They are not matched on their own vochtype and vochno.
                    mQuery = mQuery + "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' where "
                    mQuery = mQuery + "brancode=" & Val(brancode.Text) & " and refdoctype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and refdocno='" & MySqlHelper.EscapeString(vochno.Text) & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update dmmast" + sYearTag + " set "
                    mQuery = mQuery + "iscancel=1,"
                    mQuery = mQuery + "cancuser='" & sUserId & "',"
                    mQuery = mQuery + "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' where "
                    mQuery = mQuery + "brancode=" & Val(brancode.Text) & " and vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If

                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update addocstext" + sYearTag + " Set "
                    mQuery = mQuery + "iscancel=1,"
                    mQuery = mQuery + "cancuser='" & sUserId & "',"
                    mQuery = mQuery + "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' where "
                    mQuery = mQuery + "brancode=" & Val(brancode.Text) & " and doctype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and docno='" & MySqlHelper.EscapeString(vochno.Text) & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) > 0 Then
                        MsgBox(mErrMessage)
                    End If
                End If
                ' GL links are removed only when the updates above succeeded.
                If Len(Trim(mErrMessage)) <= 0 Then Call RemoveGLLink(brancode.Text, vochtype.Text, vochno.Text)
                ' On failure the error is put in txtMessage and the form keeps its current record.
                ' On success the voucher number is cleared, AddMode and CurRec go back to vbEmpty,
                ' and InitReco runs.
                If Len(Trim(mErrMessage)) > 0 Then
                    misErrors = misErrors + 1
                    txtMessage.Text = mErrMessage
                    MsgBox("Cancellation Failed ...... " & Trim(mErrMessage))
                    Exit Sub
                Else

                    MsgBox("Document Cancelled Seccessfully!")
                    vochno.Text = ""
                    AddMode = vbEmpty
                    CurRec = vbEmpty
                    Call InitReco()
                End If
            End If
        End If
    End Sub

End Class
