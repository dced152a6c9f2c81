Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the project's database, windows opened through the start's own code, and
''' answers to the dialogs they show.
''' </summary>
Module UI
    Private bStarted As Boolean, iDepth As Integer
    Public ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK
    Public ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Public ReadOnly No As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.No
    Public ReadOnly Cancel As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Cancel

    Function Root() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(d, "src", "db", "startdb"))
            d = IO.Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Opens a window the way the start does, with the database and the printer started for it.
    ''' </summary>
    Function Open(ByVal ParamArray args() As String) As Form
        If Not bStarted Then
            For Each sScript In {IO.Path.Combine(Root(), "src", "db", "startdb"), IO.Path.Combine(Root(), "stubs", "printer")}
                Process.Start(New ProcessStartInfo("sh", sScript) With {.UseShellExecute = False}).WaitForExit()
            Next
            bStarted = True
        End If
        Dim frm As Form = OpenForm(args)
        frm.Show() : Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Runs act; each modal window it opens goes to the next reply, or is answered OK when they
    ''' run out. Returns the windows' texts (a message box's message).
    ''' </summary>
    Function Answer(ByVal act As Action, ByVal ParamArray replies() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String), done As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim t As New Timer With {.Interval = 30}
        iDepth += 1
        Dim iMine As Integer = iDepth
        AddHandler t.Tick, Sub()
                               ' A dialog that pumps messages while it loads is answered once loaded.
                               If New StackTrace().ToString().Contains("OnLoad") Then Exit Sub
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If iMine = iDepth AndAlso f.Modal AndAlso f.Visible AndAlso Not done.Contains(f) Then
                                       done.Add(f)
                                       Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       seen.Add(If(fi Is Nothing, If(f.Text = "", f.GetType().Name, f.Text), CStr(fi.GetValue(f))))
                                       If seen.Count <= replies.Length Then replies(seen.Count - 1)(f) Else Ok(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
            Dim tEnd As Date = Now.AddMilliseconds(150)
            Do While Now < tEnd
                Application.DoEvents()
            Loop
        Finally
            t.Dispose()
            iDepth -= 1
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Answers a save dialog with the given file.
    ''' </summary>
    Function SaveAs(ByVal sFile As String) As Action(Of Form)
        Return Sub(f)
                   Dim dlg As FileDialog = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                   f.Controls.OfType(Of ComboBox).First(Function(b) b.Text = dlg.FileName).Text = sFile
                   ' Clicked after this reply returns, so that an overwrite question is answered too.
                   f.BeginInvoke(New Action(AddressOf f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick))
               End Sub
    End Function

    ''' <summary>
    ''' Types text into a grid cell as a user does, ending the edit.
    ''' </summary>
    Sub Edit(ByVal grid As DataGridView, ByVal iRow As Integer, ByVal sCol As String, ByVal sText As String)
        grid.CurrentCell = grid.Rows(iRow).Cells(sCol)
        grid.BeginEdit(True)
        grid.EditingControl.Text = sText
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Types text into a box and leaves it.
    ''' </summary>
    Sub Type(ByVal box As Control, ByVal sText As String)
        box.Focus()
        box.Text = sText
        box.FindForm().SelectNextControl(box, True, True, True, True)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks, or with bDouble double-clicks, a grid cell as the mouse does.
    ''' </summary>
    Sub ClickCell(ByVal grid As DataGridView, ByVal iRow As Integer, ByVal sCol As String, Optional ByVal bDouble As Boolean = False)
        Dim iCol As Integer = grid.Columns(sCol).Index
        If grid.Rows(iRow).Cells(iCol).Visible Then grid.CurrentCell = grid.Rows(iRow).Cells(iCol)
        grid.GetType().GetMethod(If(bDouble, "OnCellDoubleClick", "OnCellClick"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(iCol, iRow)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The rows a grid lists, without its new-row line.
    ''' </summary>
    Function Lines(ByVal grid As DataGridView) As List(Of DataGridViewRow)
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
    End Function

    Sub Press(ByVal ctl As Control, ByVal key As Keys)
        ctl.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' A control or component of a window, by its name.
    ''' </summary>
    Function C(ByVal f As Form, ByVal sName As String) As Object
        Return f.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase).GetValue(f)
    End Function

    ''' <summary>
    ''' Runs a stand-in of stubs/StandIns and waits until it listens on its port.
    ''' </summary>
    Function StandIn(ByVal ParamArray args() As String) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandIns.exe") & " " & Join(args, " ")) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            Try
                Using tcp As New Net.Sockets.TcpClient("127.0.0.1", CInt(args(1)))
                    Return p
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return p
    End Function

    ''' <summary>
    ''' Runs act with the local clock moved to 13 o'clock of the same day.
    ''' </summary>
    Sub InTheAfternoon(ByVal act As Action)
        Dim o As Integer = 13 - Date.UtcNow.Hour
        Environment.SetEnvironmentVariable("TZ", "Etc/GMT" & If(o > 0, "-", "+") & Math.Abs(o))
        TimeZoneInfo.ClearCachedData()
        Try
            act()
        Finally
            Environment.SetEnvironmentVariable("TZ", Nothing)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    Function Rows(ByVal sSql As String, ByVal ParamArray args() As Object) As DataTable
        Return getdata(dsnCompType, dsnCompStr, sSql, args)
    End Function

    Sub Sql(ByVal sSql As String, ByVal ParamArray args() As Object)
        Assert.Equal("", exec_sql(dsnCompType, dsnCompStr, sSql, args))
    End Sub
End Module

Module Entry
    ''' <summary>
    ''' Adds a grid row with Add-Row and types location 1, the item and the quantity into it.
    ''' </summary>
    Sub AddLine(ByVal f As Form, ByVal sItem As String, ByVal sQty As String)
        C(f, "BAdd1").PerformClick()
        Dim g As DataGridView = C(f, "DataGridView1")
        Dim i As Integer = g.Rows.Count - 1
        Edit(g, i, "locacode", "1") : Edit(g, i, "itemcode", sItem) : Edit(g, i, "qty", sQty)
    End Sub

    ''' <summary>
    ''' Enters and saves, through the window, a new document for C002: one line of 3 x IT001,
    ''' cartage 100 and the Walk-in reference. Returns its number.
    ''' </summary>
    Function SaveNew(ByVal f As Form) As String
        C(f, "cmdNew").PerformClick()
        Type(C(f, "corrcode"), "C002")
        AddLine(f, "IT001", "3")
        Type(C(f, "cartcode"), "CART01") : Type(C(f, "cartamnt"), "100")
        Answer(Sub() C(f, "h_reference").PerformClick(), Sub(d) CType(d, FindWind).cmdOK.PerformClick())
        Assert.Empty(Answer(Sub() C(f, "cmdSav").PerformClick()))
        Return C(f, "vochno").Text
    End Function
End Module
