' A Windows form shows an HTML report in WebBrowser1 and lets the user preview it, print it or
' save it. The HTML, XLS and DOC exports each write the browser's DocumentText unchanged to the
' chosen path and differ only in their dialog filter and default name. The PDF export rewrites two
' attribute spellings and then renders the text through iTextSharp's HTMLWorker. Each export shows
' the wait cursor while it writes and resets the cursor to default at the end, whether it
' succeeded, failed or was cancelled. Pressing Enter in a TextBox or ComboBox moves focus as Tab
' would.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html.simpleparser


Public Class ShowHTMLRpt
    Private misErrors As Microsoft.VisualBasic.VariantType
    Private mQuery As String
    Private sErrMessage As String

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' The key is read from msg.WParam, which for a key-down message holds only the virtual-key
        ' code, so Enter pressed with modifiers also reaches this branch.
        Select Case CInt(msg.WParam)
            Case Keys.Enter
                Dim mName As String
                ' Matching is by exact runtime class name, so a control derived from TextBox or
                ' ComboBox under another class name falls through to the default handling.
                mName = Me.ActiveControl.GetType.Name.Trim().ToString()
                If mName.ToUpper() = "TextBox".ToUpper() Then
                    ' SendKeys queues a Tab keystroke that moves focus to the next control in tab
                    ' order. Returning True marks Enter as handled, so the control never receives
                    ' it.
                    SendKeys.Send("{tab}")
                    Return True
                ElseIf mName.ToUpper() = "ComboBox".ToUpper() Then
                    SendKeys.Send("{tab}")
                    Return True
                Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
                End If
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function

    Private Sub ShowHTMLRpt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub
    Private Sub ShowReport_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Resets the cursor in case the form is disposed while an export still shows the wait
        ' cursor.
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdPrvw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrvw.Click
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        WebBrowser1.ShowPrintDialog()
    End Sub

    Private Sub cmdExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    Private Sub PanelAcct_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelAcct.Paint

    End Sub

    Private Sub ToolStrip_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip.ItemClicked

    End Sub

    Private Sub cmdHTML_Click(sender As System.Object, e As System.EventArgs) Handles cmdHTML.Click
        Dim saveDoc As New SaveFileDialog()
        saveDoc.Filter = "HTML Documents (*.html)|*.html"
        saveDoc.FileName = "htmlfile1.html"

        If saveDoc.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' Passing False for append overwrites any existing file at that path.
                My.Computer.FileSystem.WriteAllText(saveDoc.FileName, WebBrowser1.DocumentText, False)
                Cursor = System.Windows.Forms.Cursors.Default
                ' The file is checked only after the write returned without throwing, so this
                ' mostly confirms the path the user chose.
                If System.IO.File.Exists(saveDoc.FileName) Then
                    MsgBox(saveDoc.FileName & " created successfully!")
                Else
                    MsgBox("File Creation Error!")
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        ' Reached after a cancelled dialog and after the catch block too, so the wait cursor never
        ' stays on.
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdXLS_Click(sender As System.Object, e As System.EventArgs) Handles cmdXLS.Click
        Dim saveDoc As New SaveFileDialog()
        saveDoc.Filter = "Excel Documents (*.xls)|*.xls"
        saveDoc.FileName = "Excel1.xls"

        If saveDoc.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The .xls file holds the report's HTML text rather than a binary workbook.
                My.Computer.FileSystem.WriteAllText(saveDoc.FileName, WebBrowser1.DocumentText, False)
                Cursor = System.Windows.Forms.Cursors.Default
                If System.IO.File.Exists(saveDoc.FileName) Then
                    MsgBox(saveDoc.FileName & " created successfully!")
                Else
                    MsgBox("File Creation Error!")
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdPDF_Click(sender As System.Object, e As System.EventArgs) Handles cmdPDF.Click
        Dim saveDoc As New SaveFileDialog()
        saveDoc.Filter = "PDF Documents (*.pdf)|*.pdf"
        saveDoc.FileName = "PDFDocument.PDF"

        If saveDoc.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim fs As FileStream = Nothing
            Try
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The PDF parser takes neither keyword font sizes nor a unit on the border attribute.
                Dim sr = New StringReader(Replace(Replace(WebBrowser1.DocumentText, "font-size:x-small;", "font-size:8pt;"), "border='1px'", "border='1'"))
                Dim pdfFile As String = saveDoc.FileName()

                ' FileMode.Create truncates an existing file of the same name.
                fs = New FileStream(pdfFile, FileMode.Create)

                ' Page margins in points are 10 left, 10 right, 100 top and 0 bottom.
                Dim pdfDoc As New Document(PageSize.A4, 10.0F, 10.0F, 100.0F, 0.0F)
                Dim htmlparser As New HTMLWorker(pdfDoc)

                ' The writer has to be attached before Open, and Parse has to run between Open and
                ' Close, or the parsed content never reaches fs.
                PdfWriter.GetInstance(pdfDoc, fs)
                pdfDoc.Open()
                htmlparser.Parse(sr)
                pdfDoc.Close()
                fs.Close()
                Cursor = System.Windows.Forms.Cursors.Default
                If System.IO.File.Exists(saveDoc.FileName) Then
                    MsgBox(saveDoc.FileName & " created successfully!")
                Else
                    MsgBox("File Creation Error!")
                End If
            Catch ex As Exception
                Cursor = System.Windows.Forms.Cursors.Default
                ' Closing the stream here releases the file handle when parsing or writing fails
                ' partway.
                If fs IsNot Nothing Then fs.Close()
                MsgBox(ex.ToString)
            End Try
        End If
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdDoc_Click(sender As System.Object, e As System.EventArgs) Handles cmdDoc.Click
        Dim saveDoc As New SaveFileDialog()
        saveDoc.Filter = "Word Documents (*.doc)|*.doc"
        saveDoc.FileName = "worddoc1.doc"

        If saveDoc.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The .doc file holds the same HTML text as the HTML export, under a different
                ' extension.
                My.Computer.FileSystem.WriteAllText(saveDoc.FileName, WebBrowser1.DocumentText, False)
                Cursor = System.Windows.Forms.Cursors.Default
                If System.IO.File.Exists(saveDoc.FileName) Then
                    MsgBox(saveDoc.FileName & " created successfully!")
                Else
                    MsgBox("File Creation Error!")
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

End Class
