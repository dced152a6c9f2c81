''' <summary>
''' The lookups: HelpShow opens the Find dialog for a key and returns what was picked.
''' </summary>
Module HelpModule
    ''' <summary>
    ''' HelpShow resets this to False before each dialog and returns sHelpText only when it is True
    ''' afterwards.
    ''' </summary>
    Public sHelpSele As Boolean
    Public sHelpText As String = "", sHelpCapt As String = "", sHelpRSet As String = ""
    Public sHelpQuery As String = "", sHelpQuery2 As String = "", sHelpCond1 As String = "", sHelpCond2 As String = ""
    Public sHelpOrder As String = "", sHelpColName As String = "", sHelpRetuCol As String = "", sHelpCurrValu As String = ""
    ''' <summary>
    ''' The example program reads these after FindIC and FindWMSEntries to learn the picked
    ''' document.
    ''' </summary>
    Public sFindVochNo As String = "", sFindVochType As String = ""

    ''' <summary>
    ''' Returns the picked value, or "" when the dialog was cancelled.
    ''' </summary>
    Public Function HelpShow(ByVal sKey As String, ByVal sFormName As String, ByVal sSeed As String, ByVal sRetuCol As String, ByVal sBranch As Object, ByVal sExtra As String) As String
        ' Appending "" lets a Nothing or DBNull branch pass through Val as 0. sType starts as the
        ' seed and may be overridden for csl_sinvno.
        Dim frm As Form = Nothing, sType As String = sSeed, iBranch As Integer = Val(sBranch & "")
        ' These are reset before every lookup so that a pick from an earlier dialog cannot be
        ' returned again.
        sHelpSele = False : sHelpText = "" : sHelpRetuCol = sRetuCol : sHelpCurrValu = sSeed
        sHelpQuery2 = "" : sHelpCond2 = ""
        ' Keys are matched in lower case. An unknown key returns "" at once, without opening a
        ' dialog.
        Select Case LCase(sKey)
            Case "vochno", "csl_sinvno", "squoteno"
                ' csl_sinvno always searches CSL documents, whatever the seed.
                If LCase(sKey) = "csl_sinvno" Then sType = "CSL"
                sHelpCapt = "Documents (" & sType & ")"
                ' squoteno is checked before the type, so it opens FindUnInvoiced even for CSL or
                ' SRT.
                If LCase(sKey) = "squoteno" Then
                    frm = New FindUnInvoiced
                ElseIf sType = "CSL" Then
                    frm = New FindCSL
                ElseIf sType = "SRT" Then
                    frm = New FindSRT
                Else
                    frm = New FindVoch
                End If
                ' Controls.Find searches nested controls, and (0) takes the first match. FindVoch
                ' is the only form that is not given the type.
                If Not TypeOf frm Is FindVoch Then frm.Controls.Find("vochtype", True)(0).Text = sType
                frm.Controls.Find("brancode", True)(0).Text = CStr(iBranch)
            Case "acctcode"
                SetHelp("Accounts", "select acctcode,acctdesc from glaccts" & sYearTag, "brancode=" & iBranch, "acctdesc")
            Case "locacode"
                ' The branch goes into the condition as an integer, so only digits reach the SQL
                ' text.
                SetHelp("Locations", "select locacode,locadesc from icloca" & sYearTag, "brancode=" & iBranch & " and (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0)", "locadesc")
            Case "itemcode", "refitemcode"
                ' The key names the selected column, so refitemcode lookups return the reference
                ' code and not the item code.
                SetHelp("Items", "select " & LCase(sKey) & ",itemdesc from icitems" & sYearTag, "(iscancel is null or iscancel<=0) and (inactive is null or inactive<=0)", "itemdesc")
            Case "unitcode"
                SetHelp("Units", "select distinct pkngunit as unitcode,pkngunit as unitdesc from icitems" & sYearTag, "pkngunit<>''", "pkngunit")
            Case "pctrcode"
                SetHelp("Profit Centres", "select pctrcode,pctrdesc from glprofctrs", "(iscancel is null or iscancel<=0)", "pctrdesc")
            Case "reference"
                SetHelp("References", "select textcode,textdesc as refdesc from adtext", "texttype='REFERENCE'", "textdesc")
            Case Else
                Return ""
        End Select
        ' Only the document keys set frm. Every other key uses FindWind, which reads the globals
        ' that SetHelp filled.
        If frm Is Nothing Then frm = New FindWind
        frm.ShowDialog()
        frm.Dispose()
        ' The picked text is trimmed. A cancelled dialog returns "".
        Return IIf(sHelpSele, Trim(sHelpText), "")
    End Function

    ''' <summary>
    ''' FindWind runs sHelpRSet first, then rebuilds it from these parts as the user types.
    ''' </summary>
    Private Sub SetHelp(ByVal sCapt As String, ByVal sQuery As String, ByVal sCond As String, ByVal sColName As String)
        sHelpCapt = sCapt : sHelpQuery = sQuery : sHelpCond1 = sCond : sHelpColName = sColName : sHelpOrder = sColName
        ' The sort uses the description column. For example, acctcode with branch 3 and an empty
        ' sYearTag gives "select acctcode,acctdesc from glaccts where brancode=3 order by
        ' acctdesc".
        sHelpRSet = sHelpQuery & " where " & sHelpCond1 & " order by " & sHelpOrder
    End Sub

    ''' <summary>
    ''' Lists the receipts (CRV) or payments (CPV) of the branch made against a document.
    ''' </summary>
    Public Sub ShowSourceDoc(ByVal iBranch As Integer, ByVal sType As String, ByVal sDocNo As String)
        ' Only "CPV" opens FindCPV. Any other type, including "CRV", opens FindCRV.
        Dim frm As Form = If(sType = "CPV", CType(New FindCPV, Form), New FindCRV)
        frm.Controls.Find("brancode", True)(0).Text = CStr(iBranch)
        frm.Controls.Find("vochtype", True)(0).Text = sType
        ' The document number is put in findrefdocno, so the list shows only vouchers made against
        ' that document.
        frm.Controls.Find("findrefdocno", True)(0).Text = sDocNo
        frm.ShowDialog()
        frm.Dispose()
    End Sub
End Module
