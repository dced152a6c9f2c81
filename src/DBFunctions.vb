Imports MySql.Data.MySqlClient
Imports System.Text.RegularExpressions

''' <summary>
''' Runs the program's SQL on MySql.Data, or on the web service when sPref_webservice is set.
''' Values after the SQL fill the parameters @p0, @p1, ...
''' </summary>
Module DBFunctions
    Public dsnCompType As String = ""
    Public dsnCompStr As String = ""
    Public sDBFErr As Integer
    Public sDBFErrMsg As String = ""

    ''' <summary>
    ''' Always returns a table; it is empty when there are no rows or on an error.
    ''' </summary>
    Function getdata(ByVal sType As String, ByVal sConn As String, ByVal sSql As String, ByVal ParamArray args() As Object) As DataTable
        Dim dt As New DataTable("Table1")
        Try
            If Len(Trim(sPref_webservice)) > 0 Then Return GetDataWeb("getdata?sql=" & Web.HttpUtility.UrlEncode(InlineArgs(sSql, args)))
            Using cn As New MySqlConnection(sConn), da As New MySqlDataAdapter(ToDialect(sType, sSql), cn)
                AddArgs(da.SelectCommand, args)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            sDBFErr = 1 : sDBFErrMsg = ex.Message
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Returns "" on success, else the error text. A batch of statements runs as one command.
    ''' </summary>
    Function exec_sql(ByVal sType As String, ByVal sConn As String, ByVal sSql As String, ByVal ParamArray args() As Object) As String
        Try
            If Len(Trim(sPref_webservice)) > 0 Then Return ExecSQLWeb("execsql?sql=" & Web.HttpUtility.UrlEncode(InlineArgs(sSql, args)))
            Using cn As New MySqlConnection(sConn), cmd As New MySqlCommand(ToDialect(sType, sSql), cn)
                AddArgs(cmd, args)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The first column of the first row as text, "" for no row or NULL.
    ''' </summary>
    Function getitem(ByVal sType As String, ByVal sConn As String, ByVal sSql As String, ByVal ParamArray args() As Object) As String
        Dim dt As DataTable = getdata(sType, sConn, sSql, args)
        If dt.Rows.Count <= 0 OrElse dt.Columns.Count <= 0 OrElse IsDBNull(dt.Rows(0).Item(0)) Then Return ""
        Return CStr(dt.Rows(0).Item(0))
    End Function

    Function check_tranexist(ByVal sType As String, ByVal sConn As String, ByVal sTable As String, ByVal sWhere As String, ByVal ParamArray args() As Object) As Boolean
        Return getdata(sType, sConn, "select 1 from " & sTable & " where " & sWhere, args).Rows.Count > 0
    End Function

    Private Sub AddArgs(ByVal cmd As MySqlCommand, ByVal args() As Object)
        For i As Integer = 0 To UBound(args)
            cmd.Parameters.AddWithValue("@p" & i, args(i))
        Next
    End Sub

    ''' <summary>
    ''' For the web service, which takes SQL text only, each @pN becomes its escaped literal.
    ''' </summary>
    Private Function InlineArgs(ByVal sSql As String, ByVal args() As Object) As String
        For i As Integer = UBound(args) To 0 Step -1
            Dim v As Object = args(i)
            If TypeOf v Is Date Then v = Format(v, "yyyy-MM-dd HH:mm:ss")
            Dim lit As String = If(IsNumeric(v) AndAlso Not TypeOf v Is String, Str(v).Trim, "'" & MySqlHelper.EscapeString(CStr(v)) & "'")
            sSql = Replace(sSql, "@p" & i, lit)
        Next
        Return sSql
    End Function

    ''' <summary>
    ''' Rewrites the SQL Server forms found in the program's SQL for MariaDB: TOP n becomes LIMIT n
    ''' at the end of its select, two-argument ISNULL becomes IFNULL and CONVERT(varchar(8),x,112)
    ''' becomes DATE_FORMAT(x,'%Y%m%d'). Quoted text is left alone.
    ''' </summary>
    Function ToDialect(ByVal sType As String, ByVal sSql As String) As String
        If UCase(Trim(sType)) <> "MYSQL" Then Return sSql
        Dim m As Match = Regex.Match(sSql, "\bselect\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
        Do While m.Success
            Dim depth As Integer = 0, q As Boolean = False, i As Integer = m.Index + m.Length
            Do While i < sSql.Length
                Dim c As Char = sSql(i)
                If c = "'"c Then
                    q = Not q
                ElseIf Not q Then
                    If c = "("c Then depth += 1
                    If c = ")"c Then depth -= 1
                    If depth < 0 Or (c = ";"c And depth = 0) Then Exit Do
                End If
                i += 1
            Loop
            sSql = sSql.Substring(0, m.Index) & "select " & sSql.Substring(m.Index + m.Length, i - m.Index - m.Length).TrimEnd() & " limit " & m.Groups(1).Value & sSql.Substring(i)
            m = Regex.Match(sSql, "\bselect\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
        Loop
        sSql = Regex.Replace(sSql, "convert\(\s*varchar\(8\)\s*,\s*([\w.]+)\s*,\s*112\s*\)", "DATE_FORMAT($1,'%Y%m%d')", RegexOptions.IgnoreCase)
        For Each m In Regex.Matches(sSql, "\bisnull\s*\(", RegexOptions.IgnoreCase)
            If ArgCount(sSql, m.Index + m.Length) = 2 Then sSql = sSql.Substring(0, m.Index) & "ifnull" & sSql.Substring(m.Index + 6)
        Next
        Return sSql
    End Function

    Private Function ArgCount(ByVal sSql As String, ByVal i As Integer) As Integer
        Dim depth As Integer = 0, n As Integer = 1
        Do While i < sSql.Length AndAlso depth >= 0
            If sSql(i) = "("c Then depth += 1
            If sSql(i) = ")"c Then depth -= 1
            If sSql(i) = ","c And depth = 0 Then n += 1
            i += 1
        Loop
        Return n
    End Function
End Module
