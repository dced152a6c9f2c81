Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Drawing.Imaging
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns the full HTML of the tax invoice or credit note for the voucher on this form,
    ''' reading the branch and receipt rows from the database. MShowImage of 1 or more adds a
    ''' picture row under each item.
    ''' </summary>
    Private Function ConvertToHtmlFileTAX(ByVal MShowImage As Integer) As String
        ' HtmlContent is used twice. It first holds the base64 text of the header logo, and at the
        ' end it receives the whole built page, which is what the function returns.
        Dim HtmlContent As String
        ' slsdt1 holds the branch letterhead row and slsdt2 holds the receipt rows. Both are
        ' filled through getdata with the form's dsnCompType and dsnCompStr connection values.
        Dim slsdt1 As DataTable
        Dim slsdt2 As DataTable
        Dim MEnterpriseName As String = ""
        Dim MEnterpriseAddress1 As String = ""
        Dim MEnterpriseAddress2 As String = ""
        Dim MEnterprisePhone As String = ""
        ' Unlike the other letterhead fields, MEnterpriseTaxNo is declared without a value and set
        ' to empty a few lines below. It must hold a string before the branch lookup, because the
        ' lookup may leave it untouched.
        Dim MEnterpriseTaxNo As String

        ' MCheqNo and MCardNo carry the cheque and card numbers of the receipt being printed. They
        ' appear in the text of the Less: Cheque and Less: Card lines.
        Dim MCheqNo, MCardNo As String
        ' MTCollAmt accumulates across all receipts; the per-mode amounts hold one receipt at a
        ' time.
        Dim MTCollAmt, MCollCash, MCollCheq, MCollCard, MCollOnline As Double
        ' LineTaxable is reused twice: first for each item line inside the loop, then for the
        ' totals row. It is set back to 0 before each use, so no earlier value leaks into the next
        ' figure.
        Dim LineTaxable As Double
        MEnterpriseTaxNo = ""
        LineTaxable = 0

        ' Val turns a non-numeric branch code into 0. When no branch row matches, all letterhead
        ' fields print empty.
        mQuery = "Select * from adbranches where brancode=" & Val(brancode.Text) & " "
        ' Only the first returned row is read below. If more than one branch row shares the code,
        ' whichever comes first supplies the letterhead.
        slsdt1 = getdata(dsnCompType, dsnCompStr, mQuery)
        If slsdt1.Rows.Count > 0 Then
            ' IIf evaluates both of its arguments before choosing, so the column is read even when
            ' it is null. The null test still picks "" in that case, so Trim always receives a
            ' string.
            MEnterpriseName = Trim(IIf(IsDBNull(slsdt1.Rows(0)("brandesc")) = True, "", slsdt1.Rows(0)("brandesc")))
            MEnterpriseAddress1 = Trim(IIf(IsDBNull(slsdt1.Rows(0)("Address")) = True, "", slsdt1.Rows(0)("Address")))
            MEnterpriseAddress2 = Trim(IIf(IsDBNull(slsdt1.Rows(0)("city")) = True, "", slsdt1.Rows(0)("city")))
            MEnterprisePhone = Trim(IIf(IsDBNull(slsdt1.Rows(0)("telno")) = True, "", slsdt1.Rows(0)("telno")))

            ' A null tax registration number leaves MEnterpriseTaxNo as "", so the label prints
            ' with no number.
            If IsDBNull(slsdt1.Rows(0)("taxregno")) = True Then
            Else
                ' The tax number is trimmed like the other letterhead fields. It is printed after
                ' the "Tax Registration Number" label in the header block.
                MEnterpriseTaxNo = Trim(slsdt1.Rows(0)("taxregno"))
            End If
        End If

        Dim typetext As String = ""
        ' The whole document is appended to this one StringBuilder in reading order. The order of
        ' the Append calls is the order of the markup, so moving a call moves that piece of HTML.
        Dim builder As StringBuilder = New StringBuilder

        ' The page is a complete html document with a head and a style block, so it can be shown
        ' or converted on its own without an outside style sheet.
        builder.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        builder.Append("<head>")
        builder.Append("<title>")
        builder.Append("</title>")

        builder.Append("<style>")
        ' With border-box, padding counts inside an element's width. That lets the 25%, 25% and
        ' 50% widths add up to the full row even though each column has 10px padding.
        builder.Append("* {")
        builder.Append("box-sizing: border-box;")
        builder.Append("}")

        ' Elements with the column class float left and sit side by side in the header row. Here
        ' they hold the logo, an empty spacer and the letterhead text.
        builder.Append(".column {")
        builder.Append("float: left;")
        builder.Append("padding: 10px;")
        builder.Append("}")

        builder.Append(".left {")
        builder.Append("width: 25%;")
        builder.Append("}")

        builder.Append(".middle {")
        builder.Append("width: 25%;")
        builder.Append("}")

        builder.Append(".right {")
        builder.Append("width: 50%;")
        builder.Append("}")

        ' This clearfix rule adds an empty table-display box after each row element and clears
        ' both sides. Without it the floated header columns would let the following tables wrap up
        ' beside them.
        builder.Append(".row:after {")
        builder.Append("content: '';")
        builder.Append("display: table;")
        builder.Append("clear: both;")
        builder.Append("}")
        builder.Append("</style>")

        builder.Append("</head>")
        builder.Append("<body>")
        ' This outer wrapper spans the full page width. It stays open until just before the
        ' closing body tag, so every table below sits inside it.
        builder.Append("<div style='width:100%;'>")
        ' The header row holds three column divs in this order: logo, empty spacer, letterhead
        ' text.
        builder.Append("<div class='row'>")
        builder.Append("<div class='column'>")

        ' The header picture comes from the project's embedded resources rather than from a file
        ' on disk, so it is available wherever the program runs.
        Dim HK_Header As Image = My.Resources.ho2header_dxb_transparent
        ' The logo is written into the page as a base64 data URI, so the HTML needs no separate
        ' image file to show it.
        HtmlContent = ImageHelper.ImageToBase64String(HK_Header, Imaging.ImageFormat.Png)
        ' The base64 text from the previous step goes straight into the src attribute as a PNG
        ' data URI. It matches the PNG format passed to ImageToBase64String.
        builder.Append("<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' alt=""Embedded Image"" src=""data:image/png;base64," & HtmlContent & """ />")
        builder.Append("</div>")

        ' This empty column only takes up horizontal space between the logo and the letterhead
        ' text.
        builder.Append("<div class='column'>")
        builder.Append("</div>")

        builder.Append("<div class='column'>")
        ' The letterhead values are inserted into the markup as they are, with no HTML encoding,
        ' so the branch record's text appears exactly as stored.
        builder.Append("<span style='font-size:20px;font-weight:bold;align:center;text-align:center;'>" & MEnterpriseName & "</span><br>")
        builder.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Address: " & MEnterpriseAddress1 & "</span><br>")
        builder.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Contact No. " & MEnterprisePhone & "</span><br>")
        builder.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Tax Registration Number " & MEnterpriseTaxNo & "</span><br>")
        builder.Append("</div>")
        builder.Append("</div>")

        ' The horizontal rule is wrapped in a full-width table so it lines up with the tables
        ' below. The same pattern is repeated under the title.
        builder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td>")
        builder.Append("<hr style='height:2px;border-width:0;color:gray;background-color:gray;'>")
        builder.Append("</td>")
        builder.Append("</tr>")
        builder.Append("</table>")

        ' This single-cell table centres the document title between the two rules.
        builder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td style='align:center;text-align:center;'>")
        builder.Append("<div class='row'>")
        ' SRT documents print as a Tax Credit Note; every other voucher type prints as a Tax
        ' Invoice.
        builder.Append("<span style='font-size:14px;font-weight:bold;align:center;text-align:center;'>Tax " & IIf(vochtype.Text = "SRT", "Credit Note", "Invoice") & "</span>")
        builder.Append("</div>")
        builder.Append("</td>")
        builder.Append("</tr>")
        builder.Append("</table>")

        builder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td>")
        builder.Append("<hr style='height:2px;border-width:0;color:gray;background-color:gray;'>")
        builder.Append("</td>")
        builder.Append("</tr>")
        builder.Append("</table>")

        ' The details table pairs a bold label cell with a value cell. Its first row is shaded
        ' light grey and carries the document number and date.
        builder.Append("<table style='border:solid 1px black;' width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        builder.Append("<tr style='align:left;valign:center;background-color:lightgrey;border:solid 1px black;'>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Tax Invoice Number</td>")
        builder.Append("<td width='400px' align='left' valign='top'>")
        ' The document number is voucher type, branch and voucher number joined. For example, type
        ' "X", branch "2" and number "150" give "X - 2-150".
        builder.Append(vochtype.Text & " - " & brancode.Text & "-" & vochno.Text)
        builder.Append("</td>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Date</td>")
        builder.Append("<td width='120px' align='left' valign='top'>")
        ' The voucher date is printed with the pattern dd-MMM-yyyy: a two-digit day, an
        ' abbreviated month name and a four-digit year, separated by hyphens.
        builder.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        builder.Append("</td>")
        builder.Append("</tr>")

        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Customer Code:</td>")
        builder.Append("<td width='400px' align='left' valign='top'>")
        ' The customer code is printed without the non-breaking-space fallback that the later
        ' fields use, so an empty code leaves an empty cell.
        builder.Append(corrcode.Text)
        builder.Append("</td>")

        ' The right half of the customer-code row is an empty label and value pair. It keeps the
        ' same cell pattern as the rows around it.
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'></td>")
        builder.Append("<td width='120px' align='left' valign='top'>")

        builder.Append("</td>")
        builder.Append("</tr>")

        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Name:</td>")
        builder.Append("<td width='400px' align='left' valign='top'>")
        ' An empty or blank field gets a non-breaking space so its cell still renders at full
        ' height with its borders.
        If Len(Trim(prtyname.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(prtyname.Text)
        End If
        builder.Append("</td>")

        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Quotation:</td>")
        ' The right-hand value cells of these rows span two columns, and the pattern repeats for
        ' Sales Person, Reference and Remarks.
        builder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(squoteno.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(squoteno.Text)
        End If
        builder.Append("</td>")

        builder.Append("</tr>")

        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Address:</td>")
        builder.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(address.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(address.Text)
        End If
        builder.Append("</td>")

        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Sales Person:</td>")
        builder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(sperdesc.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(sperdesc.Text)
        End If
        builder.Append("</td>")
        builder.Append("</tr>")

        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Contact No.</td>")
        builder.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(telno.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(telno.Text)
        End If
        builder.Append("</td>")

        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Reference:</td>")
        builder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(reference.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(reference.Text)
        End If
        builder.Append("</td>")
        builder.Append("</tr>")

        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>VAT No.</td>")
        builder.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(vatno.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(vatno.Text)
        End If
        builder.Append("</td>")

        builder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Remarks:</td>")
        builder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(remarks.Text)) <= 0 Then
            builder.Append("&nbsp;")
        Else
            builder.Append(remarks.Text)
        End If
        builder.Append("</td>")
        builder.Append("</tr>")

        builder.Append("</table>")
        builder.Append("</p>")

        builder.Append("</p>")

        ' The Terms & Conditions block appears only when termsncond has non-blank text.
        If Len(Trim(termsncond.Text)) > 0 Then
            builder.Append("<table style='border:solid 1px black;' width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
            builder.Append("<tr style='align:left;valign:center;background-color:lightgrey;border:solid 1px black;'>")
            builder.Append("<td align='left' valign='top' style='font-weight:bold;'>Terms & Conditions</td>")
            builder.Append("</tr>")
            builder.Append("<tr style='align:left;valign:center;background-color:lightgrey;border:solid 1px black;'>")
            ' The trimmed terms text goes into a single bold, shaded cell, with no HTML encoding.
            builder.Append("<td align='left' valign='top' style='font-weight:bold;'>" & Trim(termsncond.Text) & "</td>")
            builder.Append("</tr>")
            builder.Append("</table>")
            builder.Append("</p>")

            builder.Append("</p>")
        End If

        ' The item table has border='1px', so every cell is drawn with a border. The header cells
        ' add a blue border on top of that.
        builder.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")

        ' The header cells are built in a fixed order: S.No., Item_Code, Item_Description, Qty,
        ' Unit_Price, Amount, Disc% and Discount. The optional tax trio and Net Amount follow.
        ' Every data, picture, charge and total row below follows this same order.
        builder.Append("<tr align='center' valign='top'>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("S.No.")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Item_Code")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Item_Description")
        builder.Append("</strong>")
        builder.Append("</td>")


        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Qty")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Unit_Price")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Amount")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Disc%")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Discount")
        builder.Append("</strong>")
        builder.Append("</td>")

        ' The three tax columns (Taxable Amount, rate, tax amount) exist only when tstaxamnt is
        ' nonzero. Every later row must add three cells under this same test, or the Net Amount
        ' values drift out of their column. That gives 9 columns without tax and 12 with it.
        If Val(tstaxamnt.Text) <> 0 Then
            builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
            builder.Append("<strong>")
            builder.Append("Taxable Amount")
            builder.Append("</strong>")
            builder.Append("</td>")
            ' Branch 7 labels the tax columns VAT, and every other branch labels them Sales Tax.
            ' The columns and their values are the same either way.
            If Val(brancode.Text) = 7 Then
                builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                builder.Append("<strong>")
                builder.Append("VAT%")
                builder.Append("</strong>")
                builder.Append("</td>")
                builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                builder.Append("<strong>")
                builder.Append("Tax Amount")
                builder.Append("</strong>")
                builder.Append("</td>")
            Else
                builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                builder.Append("<strong>")
                builder.Append("SalesTax%")
                builder.Append("</strong>")
                builder.Append("</td>")
                builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                builder.Append("<strong>")
                builder.Append("Sales Tax")
                builder.Append("</strong>")
                builder.Append("</td>")
            End If

        End If

        ' Net Amount is always the last header cell, with or without the tax columns. Every later
        ' row ends with its value cell in this position.
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Net Amount")
        builder.Append("</strong>")
        builder.Append("</td>")

        ' dtTable holds the item lines; each row's tranno is printed as the serial number.
        For MRow As Integer = 0 To dtTable.Rows.Count - 1
            ' Each item row has one cell per header column, in header order. Numbers are
            ' right-aligned and codes and text are left-aligned.
            builder.Append("<tr align='left' valign='top'>")
            builder.Append("<td align='right' valign='top' >")
            ' dtTable is read here as it already stands, and this function never queries or
            ' changes it. The tranno value is printed as stored, so gaps or ordering in dtTable
            ' show up as they are.
            builder.Append(dtTable.Rows(MRow)("tranno"))
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' >")
            ' The Item_Code column shows refitemcode, not itemcode.
            builder.Append(dtTable.Rows(MRow)("refitemcode"))
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' >")
            ' The brand is appended straight after the description inside the same cell.
            builder.Append(dtTable.Rows(MRow)("itemdesc"))
            ' A null brand adds nothing to the cell, because StringBuilder.Append of an object
            ' uses its ToString and DBNull gives an empty string.
            builder.Append(dtTable.Rows(MRow)("itembrand"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            ' Each figure goes through Val, is rounded to 2 places and is grouped. For example,
            ' 1234.567 prints as "1,234.57".
            builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("qty")), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("rate")), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            ' Amount, Disc% and Discount are printed from dtTable as stored. Nothing here checks
            ' them against one another.
            builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("amount")), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("discpct")), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("discamnt")), 2), "#,##0.00"))
            builder.Append("</td>")
            'added on 29/10
            LineTaxable = 0
            ' The taxable value is computed here as amount minus discamnt rather than read from
            ' the row. For example, 500.00 - 50.00 = 450.00.
            LineTaxable = Val(dtTable.Rows(MRow)("amount"))
            LineTaxable = LineTaxable - Val(dtTable.Rows(MRow)("discamnt"))

            ' This is the same tstaxamnt test used for the header. It is evaluated again on every
            ' row, so the header and the rows stay in step only while tstaxamnt keeps its value
            ' during the build.
            If Val(tstaxamnt.Text) <> 0 Then
                builder.Append("<td align='right' valign='top' >")
                ' The computed taxable value is rounded and formatted like the stored figures. For
                ' example, 450 prints as "450.00".
                builder.Append(Format(Math.Round(LineTaxable, 2), "#,##0.00"))
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' >")
                ' The tax rate is formatted like money, so a rate of 5 prints as "5.00".
                builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("staxpct")), 2), "#,##0.00"))
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' >")
                ' The tax amount is printed as stored in staxamnt. It is not recomputed from
                ' LineTaxable and the rate.
                builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("staxamnt")), 2), "#,##0.00"))
                builder.Append("</td>")
            End If
            builder.Append("<td align='right' valign='top' >")
            ' The Net Amount is printed as stored in amtbcomm2; it is not recomputed from the
            ' columns beside it.
            builder.Append(Format(Math.Round(Val(dtTable.Rows(MRow)("amtbcomm2")), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("</tr>")
            ' When MShowImage is 1 or more, each item gets a second row. Its picture sits under
            ' Item_Description and the rest of the cells are blank. The cell count must match the
            ' header: 2 + 1 + 5 (+3 when taxed) + 1.
            If MShowImage >= 1 Then

                ' The picture row has a blue bottom border on the row and on each cell, which
                ' marks where one item ends and the next begins.
                builder.Append("<tr align='left' valign='top' style='border-bottom:1pt solid blue;'>")
                ' The first two cells are blanks under S.No. and Item_Code, so the picture lands
                ' in the third column.
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")
                builder.Append("<td align='left' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")

                Dim strImage As String
                Dim strImageFile As String
                Dim strItemImage As String
                Dim MItemPictCode As String

                ' A null itempictcode (a line whose item is not in icitems) gives an empty code.
                MItemPictCode = dtTable.Rows(MRow)("itempictcode") & ""
                MItemPictCode = Replace(MItemPictCode, " ", "")
                MItemPictCode = Replace(MItemPictCode, "/", "")
                ' Only the full CR/LF pair is removed. A lone carriage return or line feed in the
                ' code stays in the file name.
                MItemPictCode = Replace(MItemPictCode, vbCrLf, "")
                ' Spaces, slashes and CR/LF pairs are stripped before building the file name. For
                ' example, "AB 12/3" becomes "items_AB123.jpg".
                strImageFile = "items_" & Trim(MItemPictCode) & ".jpg"
                ' The item picture is referenced by URL under WebModule.MWeb_URL_Items, unlike the
                ' header logo, which is embedded. Whoever renders the HTML must be able to reach
                ' that URL for it to show.
                strItemImage = WebModule.MWeb_URL_Items & strImageFile

                ' strImage is cleared and then rebuilt for each item, so one item's tag never
                ' carries into the next.
                strImage = ""

                strImage = "<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' "
                ' The src value is the item URL built above. If no picture exists at that address,
                ' the cell shows whatever the renderer displays for a missing image.
                strImage = strImage & "src = '" & strItemImage & "' >"

                ' This centred cell sits under Item_Description and holds the item picture.
                builder.Append("<td align='center' valign='center' style='border-bottom:1pt solid blue;'>")
                builder.Append(strImage)

                builder.Append("</td>")
                ' These five blanks sit under Qty, Unit_Price, Amount, Disc% and Discount.
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")

                ' The three extra blanks match the tax columns. They are added only under the same
                ' tstaxamnt test as the header, so the picture row keeps 9 or 12 cells.
                If Val(tstaxamnt.Text) <> 0 Then

                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                End If
                ' The last blank sits under Net Amount and closes the picture row.
                builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                builder.Append("&nbsp;")
                builder.Append("</td>")
                builder.Append("</tr>")

            End If
        Next

        ' The totals come from the form fields tqty, tamount, tdiscamnt, tstaxamnt and tamtbcomm2.
        ' They are not summed from the printed lines.
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td align='right' valign='top' >")
        builder.Append("&nbsp;")
        builder.Append("</td>")
        builder.Append("<td align='left' valign='top' >")
        builder.Append("&nbsp;")
        builder.Append("</td>")
        builder.Append("<td align='left' valign='top' >")
        builder.Append("Total: ")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' >")
        builder.Append(Format(Math.Round(Val(tqty.Text), 2), "#,##0.00"))
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' >")
        ' No total is printed under Unit_Price, so this cell is a blank placeholder that keeps the
        ' later totals in their columns.
        builder.Append("&nbsp;")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' >")
        ' The total amount comes from the tamount field and lines up under Amount.
        builder.Append(Format(Math.Round(Val(tamount.Text), 2), "#,##0.00"))
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' >")
        ' The Disc% column has no total, so a blank cell holds its place before the discount
        ' total.
        builder.Append("&nbsp;")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' >")
        ' The discount total comes from tdiscamnt and lines up under Discount.
        builder.Append(Format(Math.Round(Val(tdiscamnt.Text), 2), "#,##0.00"))
        builder.Append("</td>")

        'added on 29/10
        LineTaxable = 0
        ' The total taxable value follows the same rule as each line: tamount minus tdiscamnt.
        LineTaxable = Val(tamount.Text)
        LineTaxable = LineTaxable - Val(tdiscamnt.Text)

        If Val(tstaxamnt.Text) <> 0 Then

            builder.Append("<td align='right' valign='top' >")
            ' The total taxable value uses the same rounding and format as each line's Taxable
            ' Amount cell.
            builder.Append(Format(Math.Round(LineTaxable, 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            ' The rate cell stays blank on the totals row, where no single rate is printed.
            builder.Append("&nbsp;")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' >")
            ' The total tax comes from tstaxamnt, the same field that decides whether the tax
            ' columns exist at all.
            builder.Append(Format(Math.Round(Val(tstaxamnt.Text), 2), "#,##0.00"))
            builder.Append("</td>")

        End If
        builder.Append("<td align='right' valign='top' >")
        ' tamtbcomm2 fills the Net Amount total, matching the amtbcomm2 values printed on each
        ' line.
        builder.Append(Format(Math.Round(Val(tamtbcomm2.Text), 2), "#,##0.00"))
        builder.Append("</td>")
        builder.Append("</tr>")

        'added on 29/10
        If Val(cartamnt.Text) <> 0 Then
            ' Cartage gets a row only when cartamnt is nonzero. The plumbing, card-charge and
            ' rounding rows below follow the same rule and layout.
            builder.Append("<tr align='left' valign='top'>")
            ' In the extra-charge rows, the first five cells are blank and carry only a blue
            ' bottom border, which draws a line under the whole row.
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
            End If
            ' The label spans two columns so the value in the last cell lands under Net Amount.
            ' Untaxed, five blanks plus 2 plus 1 plus 1 make 9 cells. Taxed, eight blanks plus 2
            ' plus 1 plus 1 make 12.
            builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            ' The label names the charge. The value that follows comes from the cartamnt field,
            ' rounded and formatted.
            builder.Append("Add: Cartage : ")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            builder.Append("&nbsp;")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            ' The cartage amount is also added into the Invoice Amount below, whether or not this
            ' row is printed.
            builder.Append(Format(Math.Round(Val(cartamnt.Text), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("</tr>")
        End If

        ' Plumbing charges use the same row layout as cartage, and plumbchgs is likewise added
        ' into the Invoice Amount.
        If Val(plumbchgs.Text) <> 0 Then
            builder.Append("<tr align='left' valign='top'>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
            End If
            builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("Add: Plumbering : ")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            builder.Append("&nbsp;")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            ' The plumbing amount is shown with the same rounding and format as the other money
            ' figures.
            builder.Append(Format(Math.Round(Val(plumbchgs.Text), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("</tr>")
        End If

        'added on 29/10
        If Val(cardchgs.Text) <> 0 Then
            builder.Append("<tr align='left' valign='top'>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
            End If
            builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("Add: Card Charges : ")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            builder.Append("&nbsp;")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            ' The card charge value lines up under Net Amount like the other extra-charge rows.
            builder.Append(Format(Math.Round(Val(cardchgs.Text), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("</tr>")
        End If

        ' adjamnt can be positive or negative. Either way it is shown as entered and added into
        ' the invoice amount.
        If Val(adjamnt.Text) <> 0 Then
            builder.Append("<tr align='left' valign='top'>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
            End If
            builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("+/- Rounding Adjustment : ")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            builder.Append("&nbsp;")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            ' Format keeps the sign, so a negative adjustment prints with a leading minus, for
            ' example "-0.50".
            builder.Append(Format(Math.Round(Val(adjamnt.Text), 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("</tr>")
        End If

        ' MCollectionAmount holds the invoice total. The Balance row later subtracts the receipts
        ' from it.
        Dim MCollectionAmount As Double
        ' The invoice amount is rebuilt from the form's header fields, not taken from the Net
        ' Amount total (tamtbcomm2). For example, 1,000 - 100 + 45 + 20 + 0 + 0 + (-0.50) =
        ' 964.50. A negative adjamnt lowers the total.
        MCollectionAmount = Val(tamount.Text) - Val(tdiscamnt.Text) + Val(tstaxamnt.Text) + Val(cartamnt.Text) + Val(plumbchgs.Text) + Val(cardchgs.Text) + Val(adjamnt.Text)

        ' Unlike the charge rows, the first five blank cells of the Invoice Amount row have no
        ' bottom border. Only the taxed blanks carry one.
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td align='right' valign='top'>")
        builder.Append("</td>")
        builder.Append("<td align='left' valign='top'>")
        builder.Append("</td>")
        builder.Append("<td align='left' valign='top'>")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top'>")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top'>")
        builder.Append("</td>")
        If Val(tstaxamnt.Text) <> 0 Then
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            builder.Append("</td>")
        End If
        ' The Invoice Amount label and its value cell get a 2px blue border that sets them apart
        ' from the lines above.
        builder.Append("<td colspan='2' align='left' colspan='2' valign='top' style='border: solid 2px blue;'>")
        builder.Append("Invoice Amount : ")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
        builder.Append("&nbsp;")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' style='border: solid 2px blue;'>")
        ' The invoice total is rounded to two places and shown with grouping, for example
        ' "964.50".
        builder.Append(Format(Math.Round(MCollectionAmount, 2), "#,##0.00"))
        builder.Append("</td>")
        builder.Append("</tr>")

        ' These start at zero so that, when no receipts exist, nothing from outside this call is
        ' carried in.
        MTCollAmt = 0
        MCollCash = 0
        MCollCheq = 0
        MCollCard = 0
        MCollOnline = 0

        ' The cheque and card numbers start empty so that a receipt without one prints no number.
        MCheqNo = ""
        MCardNo = ""

        ' Receipts are read from the OEMast table for the current year tag. They are tied to this
        ' invoice by refbrancode, refdoctype and refdocno, not by their own document numbers.
        mQuery = "Select * from OEMast" & sYearTag & " where "
        'Modified on 01-09-2023
        mQuery = mQuery & "(iscancel is null or iscancel<=0) and doctype='" & IIf(vochtype.Text = "SRT", "CPV", "CRV") & "' and "
        ' The branch is passed through Val as a number. The text values have single quotes doubled
        ' so they stay inside the SQL string literals.
        mQuery = mQuery & "refbrancode=" & Val(brancode.Text) & " and "
        mQuery = mQuery & "refdoctype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and "
        mQuery = mQuery & "refdocno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
        'Added on 02-07-24
        mQuery = mQuery & "order by docdate,brancode,doctype,docno "
        ' The receipt rows are fetched the same way as the branch row, and every matching receipt
        ' is listed below.
        slsdt2 = getdata(dsnCompType, dsnCompStr, mQuery)

        ' With no matching receipts, neither payment lines nor the Balance row are printed, and
        ' the table ends at Invoice Amount.
        If slsdt2.Rows.Count >= 1 Then
            For MR As Integer = 0 To slsdt2.Rows.Count - 1
                ' The per-mode amounts are reset for each receipt, so each receipt prints only its
                ' own figures. MTCollAmt is not reset here, so it keeps a running total across all
                ' receipts.
                MCollCash = 0
                MCollCheq = 0
                MCollCard = 0
                MCollOnline = 0
                ' The cheque and card numbers are cleared on every row, so a receipt without a
                ' number never prints the previous receipt's number.
                MCheqNo = ""
                MCardNo = ""

                ' A null CheqNo or CardNo leaves the empty value set just above. Non-null values
                ' are trimmed before printing.
                If IsDBNull(slsdt2.Rows(MR)("CheqNo")) Then Else MCheqNo = Trim(slsdt2.Rows(MR)("CheqNo"))
                If IsDBNull(slsdt2.Rows(MR)("CardNo")) Then Else MCardNo = Trim(slsdt2.Rows(MR)("CardNo"))

                ' The Balance uses the sum of tcollamnt, not the sum of the per-mode columns. For
                ' example, receipts with tcollamnt 300 and 200 give MTCollAmt = 500.
                If IsDBNull(slsdt2.Rows(MR)("tcollamnt")) Then Else MTCollAmt = MTCollAmt + Val(slsdt2.Rows(MR)("tcollamnt"))
                ' Since MCollCash was just reset to 0, this addition yields only the current row's
                ' value. A receipt split across several modes prints one Less line per nonzero
                ' mode.
                If IsDBNull(slsdt2.Rows(MR)("CollCash")) Then Else MCollCash = MCollCash + Val(slsdt2.Rows(MR)("CollCash"))
                ' Cheque, card and online amounts are gathered the same way as cash. Null columns
                ' add nothing, and non-numeric text becomes 0 through Val.
                If IsDBNull(slsdt2.Rows(MR)("CollCheq")) Then Else MCollCheq = MCollCheq + Val(slsdt2.Rows(MR)("CollCheq"))
                If IsDBNull(slsdt2.Rows(MR)("CollCard")) Then Else MCollCard = MCollCard + Val(slsdt2.Rows(MR)("CollCard"))
                If IsDBNull(slsdt2.Rows(MR)("CollOnline")) Then Else MCollOnline = MCollOnline + Val(slsdt2.Rows(MR)("CollOnline"))

                'CollCash 
                If MCollCash <> 0 Then
                    ' A cash line appears only when this receipt has a nonzero cash amount. It
                    ' uses the same layout as the charge rows, so the amount lands under Net
                    ' Amount.
                    builder.Append("<tr align='left' valign='top'>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                    End If
                    builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    ' The receipt date is formatted with sDtQuery.
                    builder.Append("Less: Cash " & Format(slsdt2.Rows(MR)("docdate"), sDtQuery) & " : ")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    ' The amount is shown as a positive figure after the "Less:" label, and the
                    ' sign is not flipped. The deduction itself happens only in the Balance
                    ' calculation.
                    builder.Append(Format(Math.Round(MCollCash, 2), "#,##0.00"))
                    builder.Append("</td>")
                    builder.Append("</tr>")
                End If

                'CollCheq 
                If MCollCheq <> 0 Then
                    builder.Append("<tr align='left' valign='top'>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                    End If
                    builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    ' When the receipt has no cheque number, the label holds two spaces between
                    ' "Cheque" and the date.
                    builder.Append("Less: Cheque " & MCheqNo & " " & Format(slsdt2.Rows(MR)("docdate"), sDtQuery) & " : ")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append(Format(Math.Round(MCollCheq, 2), "#,##0.00"))
                    builder.Append("</td>")
                    builder.Append("</tr>")
                End If

                'MCollCard 
                If MCollCard <> 0 Then
                    builder.Append("<tr align='left' valign='top'>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                    End If

                    builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    ' The card line follows the cheque pattern, with MCardNo placed between the
                    ' label and the receipt date.
                    builder.Append("Less: Card " & MCardNo & " " & Format(slsdt2.Rows(MR)("docdate"), sDtQuery) & " : ")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append(Format(Math.Round(MCollCard, 2), "#,##0.00"))
                    builder.Append("</td>")
                    builder.Append("</tr>")
                End If

                'MCollOnline 
                If MCollOnline <> 0 Then
                    builder.Append("<tr align='left' valign='top'>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append("</td>")
                    If Val(tstaxamnt.Text) <> 0 Then
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                        builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                        builder.Append("</td>")
                    End If
                    builder.Append("<td colspan='2' align='left' valign='top' style='border-bottom: solid 1px blue;'>")
                    ' Online collections print no reference number, only the receipt date.
                    builder.Append("Less: Online Collection Dt. " & Format(slsdt2.Rows(MR)("docdate"), sDtQuery) & " : ")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    builder.Append("&nbsp;")
                    builder.Append("</td>")
                    builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                    builder.Append(Format(Math.Round(MCollOnline, 2), "#,##0.00"))
                    builder.Append("</td>")
                    builder.Append("</tr>")
                End If

            Next MR

            ' The Balance row is printed once, after all receipts, and only when at least one
            ' receipt matched.
            builder.Append("<tr align='left' valign='top'>")
            builder.Append("<td align='right' valign='top'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top'>")
            builder.Append("</td>")
            builder.Append("<td align='left' valign='top'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top'>")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top'>")
            builder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
                builder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
                builder.Append("</td>")
            End If
            ' The Balance label uses the same 2px blue border as the Invoice Amount row, so the
            ' two totals stand out the same way.
            builder.Append("<td align='left' colspan='2' valign='top' style='border: solid 2px blue;'>")
            builder.Append("Balance : ")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            builder.Append("&nbsp;")
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border: solid 2px blue;'>")
            ' For example, 964.50 - 500 = 464.50. The result goes negative when the recorded
            ' receipts exceed the invoice amount.
            builder.Append(Format(Math.Round(MCollectionAmount - MTCollAmt, 2), "#,##0.00"))
            builder.Append("</td>")
            builder.Append("</tr>")

        End If

        ' The item table is closed once, after the last row. This is the same point whether or not
        ' any receipt or charge rows were added.
        builder.Append("</table>")
        builder.Append("<br />")
        builder.Append("<br />")
        ' The footer text is fixed and does not change with vochtype the way the title does.
        builder.Append("<p>This is computer-generated Tax Invoice. No signature or physical stamp is required.</p>")
        builder.Append("<br />")
        builder.Append("<br />")
        ' This closes the full-width wrapper div opened at the top of the body.
        builder.Append("</div>")
        builder.Append("</body>")
        builder.Append("</html>")


        ' The finished markup replaces the logo text held in HtmlContent and is returned in one
        ' piece. The function does not write a file or show the page itself.
        HtmlContent = builder.ToString()
        Return HtmlContent
    End Function
End Class
