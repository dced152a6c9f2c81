' Builds a printable HTML sales invoice or sales return from the values already on this form and
' from two database lookups. Branch details come from adbranches, item lines come from the form's
' dtTable, and totals and charges come from the form's text boxes. Payment receipts come from the
' year-tagged OEMast table. The markup is produced in one pass into a StringBuilder and returned
' as a single string. The caller renders, prints or saves it. Branch code 7 and a non-zero tax
' total each change which headings and columns appear. Every table row must follow the same column
' rule so that cells line up.
Partial Public Class OEUpdtSLS_IXVOTIA
Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns a complete HTML document as a string. MShowImage of 1 or more adds a picture row
    ''' under every item line, and 0 or less leaves pictures out. Reads mQuery, brancode, vochtype,
    ''' vochno, dtTable and the total text boxes. Overwrites mQuery with its own queries. It does
    ''' not post or change any data.
    ''' </summary>
    Private Function ConvertToHtmlFileTAX(MShowImage As Integer) As String
        Dim mStrTemplateHtml As String

        Dim tbl As DataTable
        Dim tbl1 As DataTable

        ' Branch header fields start empty, so the header still renders, with blank values, when
        ' the branch lookup returns no row or a column is DBNull.
        Dim mBrand As String = ""
        Dim mAddress As String = ""
        Dim mCity As String = ""
        Dim mPhoneNo As String = ""
        Dim mSTRegno As String = ""

        ' Working totals for the invoice and payment section. dTotDue ends up as the sum of
        ' tcollamnt over matching receipts and is subtracted from dInvAmt to give the balance.
        Dim dInvAmt As Double = 0
        Dim dCashcoll As Double = 0
        Dim dChqcoll As Double = 0
        Dim dCrdcoll As Double = 0
        Dim dOnlcoll As Double = 0
        Dim dTotDue As Double = 0
        Dim mChequeNo As String = ""
        Dim mCardNo As String = ""

        ' Val turns the branch code text into a number before it goes into the SQL. Non-numeric
        ' text becomes 0, and the number is not quoted.
        mQuery = "Select * from adbranches " & _
                "where brancode=" & Val(brancode.Text) & " "

        tbl = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)

        ' Only the first row is read. If no row matches, every header field keeps its empty
        ' default.
        If tbl.Rows.Count > 0 Then
            ' IIf evaluates both branches, but indexing a DBNull column is harmless. Trim then
            ' yields the empty string for DBNull values.
            mBrand = Trim(IIf(IsDBNull(tbl.Rows(0)("brandesc")), "", tbl.Rows(0)("brandesc")))
            mAddress = Trim(IIf(IsDBNull(tbl.Rows(0)("Address")), "", tbl.Rows(0)("Address")))

            mCity = Trim(IIf(IsDBNull(tbl.Rows(0)("city")), "", tbl.Rows(0)("city")))
            mPhoneNo = Trim(IIf(IsDBNull(tbl.Rows(0)("telno")), "", tbl.Rows(0)("telno")))

            ' The tax registration number is taken only when present. When it stays empty, its
            ' header line is left out further down.
            If IsDBNull(tbl.Rows(0)("taxregno")) Then
            Else
                mSTRegno = Trim(tbl.Rows(0)("taxregno"))
            End If
        End If

        mStrTemplateHtml = ""
        ' All markup is appended to this builder in document order. Tag opening and closing order
        ' therefore follows the order of the Append calls below.
        Dim html As New System.Text.StringBuilder

        html.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        html.Append("<head>")
        html.Append("<title>")
        html.Append("</title>")
        ' Inline CSS floats the three header blocks side by side. The .row:after rule clears the
        ' floats so that the following tables start below the header, not beside it.
        html.Append("<style>")
        html.Append("* {")
        html.Append("box-sizing: border-box;")
        html.Append("}")
        html.Append(".column {")
        html.Append("float: left;")
        html.Append("padding: 10px;")
        html.Append("}")
        html.Append(".left {")
        html.Append("width: 25%;")
        html.Append("}")
        html.Append(".middle {")
        html.Append("width: 25%;")
        html.Append("}")
        html.Append(".right {")
        html.Append("width: 50%;")
        html.Append("}")
        html.Append(".row:after {")
        html.Append("content: '';")
        html.Append("display: table;")
        html.Append("clear: both;")
        html.Append("}")
        html.Append("</style>")
        html.Append("</head>")
        html.Append("<body>")

        html.Append("<div style='width:100%;'>")

        html.Append("<div class='row'>")
        html.Append("<div class='column'>")
        ' The header image is converted to base64 and placed in a data URI. The HTML carries the
        ' picture inside itself and needs no separate file when it is rendered.
        Dim imgHeader As Image = My.Resources.h2oheader_transparent
        Dim sHeaderB64 As String = ImageHelper.ImageToBase64String(imgHeader, Imaging.ImageFormat.Png)
        html.Append("<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' alt=""Embedded Image"" src=""data:image/png;base64," & sHeaderB64 & """ />")
        html.Append("</div>")

        html.Append("<div class='column'>")
        Dim imgLogo As Image = My.Resources.h2obrandwinninglogo
        Dim sLogoB64 As String = ImageHelper.ImageToBase64String(imgLogo, Imaging.ImageFormat.Jpeg)
        ' For branch 7 the logo image is skipped, but the empty column div is still emitted. The
        ' company-name block therefore stays in the third position.
        If Val(brancode.Text) = 7 Then
        Else
            html.Append("<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' alt=""Embedded Image"" src=""data:image/png;base64," & sLogoB64 & """ />")
        End If
        html.Append("</div>")

        html.Append("<div class='column'>")

        ' The company name from sCompName is printed first. For branch 7 the branch description
        ' follows without the "Branch:" prefix that other branches get.
        html.Append("<span style='font-size:16px;font-weight:bold;align:center;text-align:center;'>" & sCompName & "</span><br>")
        If Val(brancode.Text) = 7 Then
            html.Append("<span style='font-size:16px;font-weight:bold;align:center;text-align:center;'>" & mBrand & "</span><br>")
        Else
            html.Append("<span style='font-size:16px;font-weight:bold;align:center;text-align:center;'>Branch: " & mBrand & "</span><br>")
        End If
        html.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Address: " & mAddress & "</span><br>")
        html.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Contact No. " & mPhoneNo & "</span><br>")
        ' This line is written only when a registration number was found. A branch without one
        ' gets no empty label.
        If Len(Trim(mSTRegno)) > 0 Then
            html.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Tax Registration Number " & mSTRegno & "</span><br>")
        End If

        html.Append("<br>")

        ' A voucher type of exactly "SRT" titles the document as sales returns, and any other type
        ' titles it as an invoice. The comparison is case-sensitive and not trimmed.
        html.Append("<span style='font-size:14px;font-weight:bold;align:center;text-align:center;'>Sales " & IIf(vochtype.Text = "SRT", "Returns", "Invoice") & "</span>")

        html.Append("</div>")

        html.Append("</div>")

        ' A one-cell, full-width table holding a grey rule that separates the header from the
        ' customer block.
        html.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td>")
        html.Append("<hr style='height:2px;border-width:0;color:gray;background-color:gray;'>")
        html.Append("</td>")
        html.Append("</tr>")
        html.Append("</table>")

        html.Append("<br />")

        ' Customer block: a four-column table with labels and values, where form fields fill the
        ' left pair of columns and document fields fill the right pair.
        html.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Customer Code:</td>")
        html.Append("<td width='400px' align='left' valign='top'>")
        html.Append(corrcode.Text)
        html.Append("</td>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Doc No.</td>")
        html.Append("<td width='120px' align='left' valign='top'>")
        ' The document number joins voucher type, branch and voucher number. For example, "SRT",
        ' "3" and "1045" give "SRT - 3-1045". The separators differ on purpose in the output: the
        ' first has spaces and the second does not.
        html.Append(vochtype.Text & " - " & brancode.Text & "-" & vochno.Text)
        html.Append("</td>")
        html.Append("</tr>")
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Name:</td>")
        html.Append("<td width='400px' align='left' valign='top'>")
        ' A cell that would be empty gets a non-breaking space, so the cell keeps its height and
        ' borders in table rendering. The same pattern repeats for the other optional fields.
        If Len(Trim(prtyname.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(prtyname.Text)
        End If
        html.Append("</td>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Doc Date:</td>")
        html.Append("<td width='120px' align='left' valign='top'>")
        ' The date is printed as a two-digit day, an abbreviated month name and a four-digit year,
        ' joined by hyphens. The month name follows the current culture.
        html.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        html.Append("</td>")
        html.Append("</tr>")
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Address:</td>")
        html.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(address.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(address.Text)
        End If

        html.Append("</td>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Quotation:</td>")
        html.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(squoteno.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(squoteno.Text)
        End If

        html.Append("</td>")
        html.Append("</tr>")
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Contact No.</td>")
        html.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(telno.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(telno.Text)
        End If

        html.Append("</td>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Sales Person:</td>")
        html.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(sperdesc.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(sperdesc.Text)
        End If

        html.Append("</td>")
        html.Append("</tr>")

        ' The last two detail rows put blank placeholders on the left, so Reference and Remarks
        ' stay in the right-hand label column.
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>&nbsp;</td>")
        html.Append("<td width='400px' align='left' valign='top'>")
        html.Append("&nbsp;")
        html.Append("</td>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Reference:</td>")
        html.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(reference.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(reference.Text)
        End If

        html.Append("</td>")
        html.Append("</tr>")

        html.Append("<tr align='left' valign='top'>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>&nbsp;</td>")
        html.Append("<td width='400px' align='left' valign='top'>")
        html.Append("&nbsp;")
        html.Append("</td>")
        html.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Remarks:</td>")
        html.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(remarks.Text)) <= 0 Then
            html.Append("&nbsp;")
        Else
            html.Append(remarks.Text)
        End If

        html.Append("</td>")
        html.Append("</tr>")

        html.Append("</table>")

        html.Append("</p>")
        html.Append("</p>")

        ' Item table. It has 12 columns when tax is shown and 9 when it is not. Every later row,
        ' including image, total, charge, payment and balance rows, adds exactly the same optional
        ' three cells under the same tax test so that the columns line up.
        html.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        html.Append("<tr align='center' valign='top'>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("S.No.")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Item_Code")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Item_Description")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Qty")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Unit_Price")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Amount")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Disc%")
        html.Append("</strong>")
        html.Append("</td>")
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Discount")
        html.Append("</strong>")
        html.Append("</td>")
        ' The tax columns appear only when the form's tax total is non-zero. Branch 7 labels them
        ' as VAT and other branches as sales tax. The data columns under them are the same either
        ' way.
        If Val(tstaxamnt.Text) <> 0 Then
            html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
            html.Append("<strong>")
            html.Append("Taxable Amount")
            html.Append("</strong>")
            html.Append("</td>")
            If Val(brancode.Text) = 7 Then
                html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                html.Append("<strong>")
                html.Append("VAT%")
                html.Append("</strong>")
                html.Append("</td>")
                html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                html.Append("<strong>")
                html.Append("Tax Amount")
                html.Append("</strong>")
                html.Append("</td>")
            Else
                html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                html.Append("<strong>")
                html.Append("SalesTax%")
                html.Append("</strong>")
                html.Append("</td>")
                html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                html.Append("<strong>")
                html.Append("Sales Tax")
                html.Append("</strong>")
                html.Append("</td>")
            End If
        End If
        html.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        html.Append("<strong>")
        html.Append("Net Amount")
        html.Append("</strong>")
        html.Append("</td>")

        ' One table row per row in dtTable, in the table's current order. Values are appended as
        ' stored. A DBNull value appends as an empty string because its text form is empty.
        For j As Integer = 0 To dtTable.Rows.Count - 1
            html.Append("<tr align='left' valign='top'>")
            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("tranno"))
            html.Append("</td>")

            html.Append("<td align='left' valign='top' >")
            html.Append(dtTable.Rows(j)("refitemcode"))
            html.Append("</td>")

            html.Append("<td align='left' valign='top' >")
            ' Description and brand are appended with nothing between them, so they run together
            ' in one cell.
            html.Append(dtTable.Rows(j)("itemdesc"))
            html.Append(dtTable.Rows(j)("itembrand"))
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("qty"))
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("rate"))
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("amount"))
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("discpct"))
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("discamnt"))
            html.Append("</td>")

            ' The taxable value is recomputed per line rather than read from a column. For
            ' example, amount 1000 and discamnt 150 give 850, printed as "850.00". Val reads only
            ' leading numeric text, so a stored value like "1,000" would be read as 1.
            Dim mItemTaxable As Double = 0

            mItemTaxable = Val(dtTable.Rows(j)("amount"))
            mItemTaxable = mItemTaxable - Val(dtTable.Rows(j)("discamnt"))

            ' This uses the same test as the header. A line's tax cells are shown only when the
            ' document's total tax is non-zero, even if that line has its own staxpct.
            If Val(tstaxamnt.Text) <> 0 Then
                html.Append("<td align='right' valign='top' >")
                html.Append(Format(Math.Round(mItemTaxable, 2), "#,##0.00"))
                html.Append("</td>")
                html.Append("<td align='right' valign='top' >")
                html.Append(dtTable.Rows(j)("staxpct"))
                html.Append("</td>")

                html.Append("<td align='right' valign='top' >")
                html.Append(dtTable.Rows(j)("staxamnt"))
                html.Append("</td>")
            End If

            ' The net amount is printed straight from amtbcomm2 without rounding or formatting,
            ' unlike the computed taxable value beside it.
            html.Append("<td align='right' valign='top' >")
            html.Append(dtTable.Rows(j)("amtbcomm2"))
            html.Append("</td>")
            html.Append("</tr>")

            ' The picture row has the same column count as the item row. Only the third cell,
            ' under the description, holds the image, and the rest are blank cells with a bottom
            ' border that visually closes the item.
            If MShowImage >= 1 Then 'V.v.i for image
                html.Append("<tr align='left' valign='top' style='border-bottom:1pt solid blue;'>")

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                html.Append("<td align='left' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                Dim mImagefilenameActual As String
                ' Concatenating with "" turns a DBNull picture code into an empty string instead
                ' of raising an error. An empty code still produces the name "items_.jpg".
                mImagefilenameActual = dtTable.Rows(j)("itempictcode") & ""

                ' Spaces and slashes are removed and CR-LF pairs are stripped, so the code can
                ' form a file name. For example, "AB 12/3" becomes "items_AB123.jpg". A lone CR or
                ' LF is not removed.
                mImagefilenameActual = Replace(mImagefilenameActual, " ", "")
                mImagefilenameActual = Replace(mImagefilenameActual, "/", "")
                mImagefilenameActual = Replace(mImagefilenameActual, vbCrLf, "")

                Dim mImagefilename As String = "items_" + Trim(mImagefilenameActual) & ".jpg"

                ' The image is referenced by URL rather than embedded, so it shows only if the
                ' viewer can reach MWeb_URL_Items when rendering. The prefix must end with
                ' whatever separator the URL needs, because none is added here.
                Dim mImageFullpath As String = MWeb_URL_Items + mImagefilename

                Dim mImagestr As String = ""

                mImagestr = "<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' "

                mImagestr = mImagestr + "src = '" + mImageFullpath + "' >"

                html.Append("<td align='center' valign='center' style='border-bottom:1pt solid blue;'>")
                html.Append(mImagestr)
                html.Append("</td>")

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")

                ' These three blanks match the three optional tax columns, keeping the picture row
                ' the same width as the header.
                If Val(tstaxamnt.Text) <> 0 Then
                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")
                End If

                html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                html.Append("&nbsp;")
                html.Append("</td>")
                html.Append("</tr>")
            End If 'V.v.i for image
        Next

        ' The totals row uses the form's total text boxes rather than summing dtTable. If those
        ' boxes are stale, the totals can disagree with the lines above.
        html.Append("<tr align='left' valign='top'>")
        html.Append("<td align='right' valign='top' >")
        html.Append("&nbsp;")
        html.Append("</td>")

        html.Append("<td align='left' valign='top' >")
        html.Append("&nbsp;")
        html.Append("</td>")

        html.Append("<td align='left' valign='top' >")
        html.Append("Total: ")
        html.Append("</td>")

        html.Append("<td align='right' valign='top' >")
        ' Every printed total is first rounded to 2 places and then formatted with thousands
        ' separators. For example, 12345.678 becomes "12,345.68". Math.Round with a digit count
        ' rounds a midpoint to even, so 0.125 becomes 0.12.
        html.Append(Format(Math.Round(Val(tqty.Text), 2), "#,##0.00"))
        html.Append("</td>")

        html.Append("<td align='right' valign='top' >")
        html.Append("&nbsp;")
        html.Append("</td>")

        html.Append("<td align='right' valign='top' >")
        html.Append(Format(Math.Round(Val(tamount.Text), 2), "#,##0.00"))
        html.Append("</td>")

        html.Append("<td align='right' valign='top' >")
        html.Append("&nbsp;")
        html.Append("</td>")

        html.Append("<td align='right' valign='top' >")
        html.Append(Format(Math.Round(Val(tdiscamnt.Text), 2), "#,##0.00"))
        html.Append("</td>")

        ' The total taxable amount is the gross amount less the total discount. For example, 10000
        ' − 1000 gives 9000, shown only when tax columns are shown.
        Dim mTotalTaxable As Double = 0

        mTotalTaxable = Val(tamount.Text)
        mTotalTaxable = mTotalTaxable - Val(tdiscamnt.Text)

        If Val(tstaxamnt.Text) <> 0 Then
            html.Append("<td align='right' valign='top' >")
            html.Append(Format(Math.Round(mTotalTaxable, 2), "#,##0.00"))
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append("&nbsp;")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' >")
            html.Append(Format(Math.Round(Val(tstaxamnt.Text), 2), "#,##0.00"))
            html.Append("</td>")
        End If

        html.Append("<td align='right' valign='top' >")
        html.Append(Format(Math.Round(Val(tamtbcomm2.Text), 2), "#,##0.00"))
        html.Append("</td>")
        html.Append("</tr>")

        ' Optional charge rows follow, printed only when non-zero. Five blank cells plus the
        ' optional three tax blanks are emitted, then a two-column label, one blank and the value.
        ' This always puts the value in the last, Net Amount column.
        If Not Val(cartamnt.Text) = 0 Then
            html.Append("<tr align='left' valign='top'>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
            End If
            ' Without tax, the label spans the Amount and Disc% columns and the blank sits under
            ' Discount. With tax, the label sits under Taxable Amount and the rate column.
            html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("Add: Cartage : ")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            html.Append("&nbsp;")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append(Format(Math.Round(Val(cartamnt.Text), 2), "#,##0.00"))
            html.Append("</td>")
            html.Append("</tr>")
        End If

        ' Plumbing charges follow the same layout and non-zero rule as cartage.
        If Not Val(plumbchgs.Text) = 0 Then
            html.Append("<tr align='left' valign='top'>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
            End If
            html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("Add: Plumbering : ")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            html.Append("&nbsp;")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append(Format(Math.Round(Val(plumbchgs.Text), 2), "#,##0.00"))
            html.Append("</td>")
            html.Append("</tr>")
        End If

        ' Card charges follow the same layout and non-zero rule. The amount is printed as entered
        ' and is added into the invoice amount below.
        If Not Val(cardchgs.Text) = 0 Then
            html.Append("<tr align='left' valign='top'>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
            End If
            html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("Add: Card Charges : ")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            html.Append("&nbsp;")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append(Format(Math.Round(Val(cardchgs.Text), 2), "#,##0.00"))
            html.Append("</td>")
            html.Append("</tr>")
        End If

        ' The rounding adjustment can be negative, and it prints with a leading minus. It is
        ' added, with its sign, into the invoice amount.
        If Not Val(adjamnt.Text) = 0 Then
            html.Append("<tr align='left' valign='top'>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
            End If
            html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("+/- Rounding Adjustment : ")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            html.Append("&nbsp;")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append(Format(Math.Round(Val(adjamnt.Text), 2), "#,##0.00"))
            html.Append("</td>")
            html.Append("</tr>")
        End If

        ' The invoice amount is recomputed from the text boxes, not read from amtbcomm2. For
        ' example, amount 10000, discount 1000, tax 1530, cartage 200, plumbing 0, card 0 and
        ' adjustment −0.50 give 10729.50.
        dInvAmt = Val(tamount.Text) - Val(tdiscamnt.Text) + Val(tstaxamnt.Text) + Val(cartamnt.Text) + Val(plumbchgs.Text) + Val(cardchgs.Text) + Val(adjamnt.Text)

        html.Append("<tr align='left' valign='top'>")
        html.Append("<td align='right' valign='top'>")
        html.Append("</td>")
        html.Append("<td align='left' valign='top'>")
        html.Append("</td>")
        html.Append("<td align='left' valign='top'>")
        html.Append("</td>")

        html.Append("<td align='right' valign='top'>")
        html.Append("</td>")

        html.Append("<td align='right' valign='top'>")
        html.Append("</td>")
        If Val(tstaxamnt.Text) <> 0 Then
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
            html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            html.Append("</td>")
        End If
        ' The invoice-amount label and value get a heavier 2px border, so the figure stands out
        ' from the charge rows above it.
        html.Append("<td colspan='2' align='left' colspan='2' valign='top' style='border: solid 2px blue;'>")
        html.Append("Invoice Amount : ")
        html.Append("</td>")

        html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
        html.Append("&nbsp;")
        html.Append("</td>")

        html.Append("<td align='right' valign='top' style='border: solid 2px blue;'>")
        html.Append(Format(Math.Round(dInvAmt, 2), "#,##0.00"))
        html.Append("</td>")
        html.Append("</tr>")

        ' Payment accumulators are cleared before the receipt lookup. dTotDue must start at zero
        ' because it is only ever added to inside the loop.
        dTotDue = 0
        dCashcoll = 0
        dChqcoll = 0
        dCrdcoll = 0
        dOnlcoll = 0
        mChequeNo = ""
        mCardNo = ""

        ' Receipts linked to this document are read from the OEMast table named with the sYearTag
        ' suffix, so only that table is searched.
        mQuery = "Select * from OEMast" & sYearTag & " where "
        ' Rows with iscancel null or at most 0 are kept, so cancelled receipts are not listed. The
        ' receipt document type is chosen by whether the voucher is "SRT".
        mQuery = mQuery & "(iscancel is null or iscancel<=0) and doctype='" & IIf(vochtype.Text = "SRT", "CPV", "CRV") & "' and "
        ' Single quotes in the voucher type and number are doubled, so a quote in the value cannot
        ' end the SQL string literal early. Both are trimmed to match stored values.
        mQuery = mQuery & "refbrancode=" & Val(brancode.Text) & " and refdoctype='" & Replace(Trim(vochtype.Text), "'", "''") & "' " & _
                      "and refdocno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
        ' Sorting by date, branch, type and number prints receipts in date order, with a stable
        ' order within the same day.
        mQuery = mQuery & "order by docdate,brancode,doctype,docno "

        tbl1 = DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, mQuery)
        ' The payment rows and the balance row are written only when at least one matching receipt
        ' exists. Otherwise the table ends at the invoice amount.
        If (tbl1.Rows.Count >= 1) Then
            For i As Integer = 0 To tbl1.Rows.Count - 1
                ' The per-method amounts and numbers are reset for every receipt. Each receipt's
                ' rows show only its own amounts, and a receipt without a cheque or card number
                ' does not show the previous receipt's number.
                dCashcoll = 0
                dChqcoll = 0
                dCrdcoll = 0
                dOnlcoll = 0
                mChequeNo = ""
                mCardNo = ""

                ' DBNull checks guard each column before Trim or Val, which would otherwise fail
                ' on DBNull. A missing value leaves the reset default of "" or 0.
                If IsDBNull(tbl1.Rows(i)("CheqNo")) Then
                Else
                    mChequeNo = Trim(tbl1.Rows(i)("CheqNo"))
                End If

                If IsDBNull(tbl1.Rows(i)("CardNo")) Then
                Else
                    mCardNo = Trim(tbl1.Rows(i)("CardNo"))
                End If

                ' The balance uses tcollamnt, not the sum of the four method columns. A receipt
                ' whose method amounts differ from its tcollamnt changes the balance by tcollamnt
                ' only.
                If IsDBNull(tbl1.Rows(i)("tcollamnt")) Then
                Else
                    dTotDue = dTotDue + Val(tbl1.Rows(i)("tcollamnt"))
                End If

                If IsDBNull(tbl1.Rows(i)("CollCash")) Then
                Else
                    dCashcoll = dCashcoll + Val(tbl1.Rows(i)("CollCash"))
                End If

                If IsDBNull(tbl1.Rows(i)("CollCheq")) Then
                Else
                    dChqcoll = dChqcoll + Val(tbl1.Rows(i)("CollCheq"))
                End If

                If IsDBNull(tbl1.Rows(i)("CollCard")) Then
                Else
                    dCrdcoll = dCrdcoll + Val(tbl1.Rows(i)("CollCard"))
                End If

                If IsDBNull(tbl1.Rows(i)("CollOnline")) Then
                Else
                    dOnlcoll = dOnlcoll + Val(tbl1.Rows(i)("CollOnline"))
                End If

                ' One row per payment method with a non-zero amount, so a receipt split between
                ' cash and card prints two rows with the same date.
                If Not dCashcoll = 0 Then
                    html.Append("<tr align='left' valign='top'>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                    End If
                    html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    ' The receipt date is formatted with the form's sDtQuery format string, not
                    ' with the dd-MMM-yyyy format used in the header.
                    html.Append("Less: Cash " & Format(tbl1.Rows(i)("docdate"), sDtQuery) & " : ")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append(Format(Math.Round(dCashcoll, 2), "#,##0.00"))

                    html.Append("</td>")
                    html.Append("</tr>")
                End If

                ' The cheque row shows the receipt's cheque number, which stays empty if CheqNo
                ' was DBNull.
                If Not dChqcoll = 0 Then
                    html.Append("<tr align='left' valign='top'>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                    End If
                    html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("Less: Cheque " & mChequeNo & " " & Format(tbl1.Rows(i)("docdate"), sDtQuery) & " : ")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append(Format(Math.Round(dChqcoll, 2), "#,##0.00"))

                    html.Append("</td>")
                    html.Append("</tr>")
                End If

                ' The card row shows the receipt's card number as stored, trimmed but otherwise
                ' unchanged.
                If Not dCrdcoll = 0 Then
                    html.Append("<tr align='left' valign='top'>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                    End If
                    html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("Less: Card " & mCardNo & " " & Format(tbl1.Rows(i)("docdate"), sDtQuery) & " : ")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append(Format(Math.Round(dCrdcoll, 2), "#,##0.00"))

                    html.Append("</td>")
                    html.Append("</tr>")
                End If

                ' The online row labels the amount with the receipt date. No reference number is
                ' printed.
                If Not dOnlcoll = 0 Then
                    html.Append("<tr align='left' valign='top'>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                        html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        html.Append("</td>")
                    End If
                    html.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append("Less: Online Collection Dt. " & Format(tbl1.Rows(i)("docdate"), sDtQuery) & " : ")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    html.Append("&nbsp;")
                    html.Append("</td>")

                    html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    html.Append(Format(Math.Round(dOnlcoll, 2), "#,##0.00"))

                    html.Append("</td>")
                    html.Append("</tr>")
                End If

            Next

            ' The balance row is placed after all receipts, using the same column layout as the
            ' invoice-amount row so that the value sits in the last column.
            html.Append("<tr align='left' valign='top'>")
            html.Append("<td align='right' valign='top'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top'>")
            html.Append("</td>")
            html.Append("<td align='left' valign='top'>")
            html.Append("</td>")

            html.Append("<td align='right' valign='top'>")
            html.Append("</td>")

            html.Append("<td align='right' valign='top'>")
            html.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
                html.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                html.Append("</td>")
            End If

            html.Append("<td align='left' colspan='2' valign='top' style='border: solid 2px blue;'>")
            html.Append("Balance : ")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            html.Append("&nbsp;")
            html.Append("</td>")

            html.Append("<td align='right' valign='top' style='border: solid 2px blue;'>")
            ' Balance is the invoice amount less the summed tcollamnt. For example, 10729.50 −
            ' (5000 + 3000) gives "2,729.50". Overpayment shows as a negative figure.
            html.Append(Format(Math.Round(dInvAmt - dTotDue, 2), "#,##0.00"))
            html.Append("</td>")
            html.Append("</tr>")

        End If
        ' The item table is closed here whether or not any receipts were found.
        html.Append("</table>")

        html.Append("<br />")
        html.Append("<br />")

        ' The terms and conditions are fixed text, printed the same for every branch and for both
        ' invoices and returns.
        html.Append("<span style='font-size:14px;font-weight:bold;'>Note:</style></span><br>")
        html.Append("<span style='font-size:14px;font-weight:bold;'>1. TERMS FOR SALE</style></span><br>")
        html.Append("1- Full payment is compulsory for stock booking<br>")
        html.Append("2- Paid invoices will not be cancelled and refunded<br>")
        html.Append("3- Sale prices are only for the sale period, after that it will not be given in any case<br>")
        html.Append("4- 3D Design service is free of charge for the customers. IXVOTIA HOME will not be responsible for any quantity change/difference later. Moreover, 3D service won’t be given in Sale<br>")
        html.Append("5- Discontinued Articles can’t be returned<br>")
        html.Append("6- No refund, only exchange policy to be applicable during sales period<br>")
        html.Append("7- Without payment stock will only be held for 3 days only<br>")
        html.Append("8- From now onward client has to lift the booked stock maximum within 3 months, after that stock will be sent to his site whether he accepts or not<br>")
        html.Append("9- In case of any changes in govt policies releated to imports, we will not be responsible for delays<br>")

        html.Append("<br />")

        html.Append("<span style='font-size:14px;font-weight:bold;'>2. TERMS FOR RETURN AND REFUND</style></span><br>")
        html.Append("1- Only 10% return will be accepted within 90 days of delivery<br>")
        html.Append("2- Dead/Discontinued and Stock on 40%,50% discount will not be returned and refunded<br>")
        html.Append("3- Chipped off/ Damaged/Without packing/Open material return will be not acceptable<br>")
        html.Append("4- Out Station Return will be self-dropped by the client to the warehouse<br>")
        html.Append("5- Return will not be accepted at any showrooms<br>")
        html.Append("6- Company is not responsible for any damages of Out Station Deliveries<br>")
        html.Append("7- Please check your order thoroughly at the time of receipt and mention any breakage received on the Delivery Note because the receiving from your side will be treated as final.<br>")
        html.Append("8- Company is not giving any warranty on Shut off valve/Muslim shower, due to the salty water condition of Pakistan<br>")
        html.Append("9- No claim/complaint will be entertained on installed products<br>")
        html.Append("10- Refund amount against return will be paid within 6 working days<br>")
        html.Append("11- From now onward client has to lift the booked stock maximum within 3 months, after that stock will be sent to his site whether he accepts or not<br>")
        html.Append("12. No claim / Warranty Of Special finishing product.<br>")

        html.Append("<br />")

        html.Append("<span style='font-size:14px;font-weight:bold;'>3. TERMS FOR ORDER DELIVERY</style></span><br>")
        html.Append("1- Delivery will be made within a week because our Q/A department has to ensure every item before proceeding the delivery<br>")
        html.Append("2- Delivery will be made on Ground Floor only<br>")
        html.Append("3- Order will be reserved/hold for only 60 Days at the warehouse after that 1% will be charged on pending invoices<br>")

        html.Append("<br />")

        html.Append("<span style='font-size:12px;font-weight:bold;'>For Complaint and Suggestion UAN 03000-111-222</style></span><br>")

        html.Append("<br />")
        html.Append("<br />")
        html.Append("<br />")

        ' A closing note and spacing, then the outer width div, body and html tags are closed in
        ' the reverse order they were opened.
        html.Append("<p>Computerized generated document does not need signature or stamp.</p>")

        html.Append("<br />")
        html.Append("<br />")

        html.Append("</div>")
        html.Append("</body>")
        html.Append("</html>")

        ' The builder is converted once at the end, so the returned string contains every section
        ' appended above, in order.
        mStrTemplateHtml = html.ToString
        Return mStrTemplateHtml
    End Function

End Class
