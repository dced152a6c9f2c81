Imports System.Configuration

''' <summary>
''' Globals read by the forms and dialogs, and the program's start.
''' </summary>
Module DLLModule
    ''' <summary>
    ''' LoadUser fills these from adusers. ButtRefr looks for a "1" in the first three characters of
    ''' sColAccess.
    ''' </summary>
    Public sUserId As String = "", sUserType As String = "", sColAccess As String = ""
    Public sAlowAdd, sAlowEdt, sAlowDel, sAlowPrnt As Boolean
    ''' <summary>
    ''' Loaded with Val from adusers. A value of 1 or more in sEdtdateAlow lets the invoice date be
    ''' changed while editing.
    ''' </summary>
    Public SEditSaleRate, SEditSaleDisc, sEdtdateAlow As Integer
    Public sBranCode As String = "", sBranDesc As String = "", sBranTelno As String = "", sCompName As String = ""
    ''' <summary>
    ''' OpenForm resets this to SLS on every start, so the default shown here only holds before
    ''' OpenForm runs.
    ''' </summary>
    Public sVochType As String = "SLS"
    ''' <summary>
    ''' Appended to table names such as glmast, ictran and icitems, so queries reach the tables of
    ''' one year. If it is empty, the base names are used.
    ''' </summary>
    Public sYearTag As String = ""
    ''' <summary>
    ''' LoadSettings overwrites these defaults, and it writes "" when a key is missing from the
    ''' config.
    ''' </summary>
    Public sDtQuery As String = "yyyy-MM-dd", sdtqueryiso As String = "yyyyMMdd", sDTDefaultFMT As String = "yyyy-MM-dd"
    Public sReportLimitDays As Integer
    Public sRetailDiscLimit As Double
    Public stopfindnumbers As String = ""
    Public sFindAutoRefr As Boolean = True
    Public sPref_webservice As String = "", SWebProjPath As String = ""
    Public sSMSGateway As String = "", sSMSMasks As String = ""
    ''' <summary>
    ''' Set by ADPickDate. A caller reads SelectPickDate after ShowDialog before it uses sPickDate.
    ''' </summary>
    Public SelectPickDate As Boolean, sPickDate As Date
    ''' <summary>
    ''' cmdColl_Click sets these from the open invoice before it calls ShowSourceDoc.
    ''' </summary>
    Public sLinkBranch As String = "", sLinkDoc As String = ""

    ''' <summary>
    ''' The first argument DXB opens the DXB window, any other the IXVOTIA one. The second is the
    ''' document type: CSL or SRT, else SLS.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.Run(OpenForm(args))
    End Sub

    Public Function OpenForm(ByVal args() As String) As Form
        ' The order matters. LoadUser needs the connection settings and sUserId, and LoadBranch
        ' needs sBranCode, and both come from LoadSettings.
        LoadSettings()
        LoadUser()
        LoadBranch(sBranCode)
        sVochType = "SLS"
        ' The check ignores case. For example, arguments {"dxb", "srt"} give sVochType "SRT" and
        ' the DXB window.
        If args.Length > 1 AndAlso (UCase(args(1)) = "CSL" Or UCase(args(1)) = "SRT") Then sVochType = UCase(args(1))
        If args.Length > 0 AndAlso UCase(args(0)) = "DXB" Then Return New OEUpdtSLS_DXB
        Return New OEUpdtSLS_IXVOTIA
    End Function

    Public Sub LoadSettings()
        Dim cfg As AppSettingsSection = ConfigurationManager.OpenExeConfiguration(GetType(DLLModule).Assembly.Location).AppSettings
        ' A missing key reads as "", so the numeric settings below become Val("") = 0.
        Dim s As Func(Of String, String) = Function(k) If(cfg.Settings(k) Is Nothing, "", cfg.Settings(k).Value)
        dsnCompType = s("dsnCompType") : dsnCompStr = s("dsnCompStr")
        sUserId = s("sUserId") : sBranCode = s("sBranCode") : sYearTag = s("sYearTag")
        sDtQuery = s("sDtQuery") : sdtqueryiso = s("sdtqueryiso") : sDTDefaultFMT = s("sDTDefaultFMT")
        sReportLimitDays = Val(s("sReportLimitDays")) : sRetailDiscLimit = Val(s("sRetailDiscLimit"))
        ' Only the exact text "1" turns auto refresh on.
        stopfindnumbers = s("stopfindnumbers") : sFindAutoRefr = (s("sFindAutoRefr") = "1")
        sPref_webservice = s("sPref_webservice") : SWebProjPath = s("SWebProjPath")
        MWeb_URL_Items = s("MWeb_URL_Items") : sSMSGateway = s("sSMSGateway") : sSMSMasks = s("sSMSMasks")
    End Sub

    Public Sub LoadUser()
        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, "select * from adusers where userid=@p0", sUserId)
        ' If there is no user row, the rights keep their earlier values: False and 0 at start.
        If dt.Rows.Count <= 0 Then Exit Sub
        With dt.Rows(0)
            sUserType = .Item("usertype") & ""
            ' A right is granted when the column's Val is above 0. Null becomes "" and so 0, which
            ' means no right.
            sAlowAdd = Val(.Item("alowadd") & "") > 0 : sAlowEdt = Val(.Item("alowedt") & "") > 0
            sAlowDel = Val(.Item("alowdel") & "") > 0 : sAlowPrnt = Val(.Item("alowprnt") & "") > 0
            SEditSaleRate = Val(.Item("editsalerate") & "") : SEditSaleDisc = Val(.Item("editsaledisc") & "")
            sColAccess = .Item("colaccess") & "" : sEdtdateAlow = Val(.Item("edtdatealow") & "")
        End With
    End Sub

    ''' <summary>
    ''' Makes the branch current when adbranches holds it; False leaves the current one.
    ''' </summary>
    Public Function LoadBranch(ByVal sCode As String) As Boolean
        ' The code is compared as a number, so "007" finds branch 7 and non-numeric text looks for
        ' branch 0.
        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, "select * from adbranches where brancode=@p0", Val(sCode))
        If dt.Rows.Count <= 0 Then Return False
        ' The stored code is normalised, so "007" is kept as "7".
        sBranCode = CStr(Val(sCode))
        sBranDesc = dt.Rows(0).Item("brandesc") & "" : sBranTelno = dt.Rows(0).Item("telno") & ""
        sCompName = dt.Rows(0).Item("compname") & ""
        Return True
    End Function
End Module
