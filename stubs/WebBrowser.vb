' Stand-in for the HTML engine behind System.Windows.Forms.WebBrowser, which Mono lacks: built
' only when not building on Windows, where the compiler takes it for the framework's class. It
' keeps DocumentText, shows the document as plain text, and previews and prints that text.
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions

Namespace Global.System.Windows.Forms
    Public Class WebBrowser
        Inherits TextBox

        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
        Private sHtml As String = ""

        Public Sub New()
            Me.Multiline = True : Me.ReadOnly = True : Me.ScrollBars = Global.System.Windows.Forms.ScrollBars.Both
        End Sub

        Public Property DocumentText As String
            Get
                Return sHtml
            End Get
            Set(ByVal value As String)
                sHtml = value
                Text = Net.WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(value, "<(br|tr|/p|/div)[^>]*>", vbCrLf, RegexOptions.IgnoreCase), "<style.*?</style>|<[^>]+>", " ", RegexOptions.IgnoreCase Or RegexOptions.Singleline))
                RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
            End Set
        End Property

        Public Sub ShowPrintPreviewDialog()
            Using dlg As New PrintPreviewDialog With {.Document = TextDocument()}
                dlg.ShowDialog()
            End Using
        End Sub

        Public Sub ShowPrintDialog()
            Using dlg As New PrintDialog With {.Document = TextDocument(), .UseEXDialog = True}
                If dlg.ShowDialog() = DialogResult.OK Then dlg.Document.Print()
            End Using
        End Sub

        ''' <summary>
        ''' A document that prints the shown text, each line wrapped to the page's width, as many lines
        ''' a page as fit.
        ''' </summary>
        Private Function TextDocument() As PrintDocument
            Dim doc As New PrintDocument, iLine As Integer = 0
            AddHandler doc.BeginPrint, Sub() iLine = 0
            AddHandler doc.PrintPage, Sub(s As Object, e As PrintPageEventArgs)
                                          ' Mono measures and places printed text in points, not in the page's hundredths of
                                          ' an inch: k turns the margins into points on paper and leaves the preview as it is.
                                          Dim k As Single = If(doc.PrintController.IsPreview, 1, 0.72F)
                                          Dim m As New RectangleF(e.MarginBounds.Left * k, e.MarginBounds.Top * k, e.MarginBounds.Width * k, e.MarginBounds.Height * k)
                                          Dim y As Single = m.Top
                                          Do While iLine < Lines.Length
                                              Dim h As Single = Math.Max(Font.Height, e.Graphics.MeasureString(Lines(iLine), Font, m.Width).Height)
                                              If y + h > m.Bottom AndAlso y > m.Top Then Exit Do
                                              e.Graphics.DrawString(Lines(iLine), Font, Brushes.Black, New RectangleF(m.Left, y, m.Width, 0))
                                              y += h : iLine += 1
                                          Loop
                                          e.HasMorePages = iLine < Lines.Length
                                      End Sub
            Return doc
        End Function
    End Class
End Namespace
