' Builds a complete HTML page for a purchase order from the form's current state and returns it as
' a single string. ConvertToHtmlFileTAX reads the branch's details from the adbranches table. It
' then appends markup in page order: logo and branch block, document title, order header fields,
' one or two rows per item from dtTable, the totals and adjustment rows, and a signature line.
' Each table section tests tstaxamnt on its own to decide whether the two tax columns appear, so
' every section must use the same test or the columns drift out of line. The picture button
' handler passes 2 to RefrPrnt.
Imports MySql.Data.MySqlClient
Imports System

Partial Public Class PurchaseOrderUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the finished HTML. When MShowImage is 1 or more, a second row holding the item
    ''' picture follows every item row, linked from MWeb_URL_Items; 0 or less prints item rows only.
    ''' The body reads form controls and the form-level dtTable directly, so it has to run after
    ''' they hold the order being printed. The result is set at the end by assigning to the function
    ''' name.
    ''' </summary>
    Private Function ConvertToHtmlFileTAX(ByVal MShowImage As Integer) As String

        ' Branch fields start as empty text, so the header still renders, with blank values, when
        ' the lookup finds no row or a column is DBNull.
        Dim BrnDesc As String = ""
        Dim brnaddress As String = ""
        Dim brncity As String = ""
        Dim brntelno As String = ""
        Dim Brntaxno As String = ""

        ' Val turns the branch code text into a number before it goes into the query, so "12abc"
        ' queries branch 12, and empty or non-numeric text queries branch 0. mQuery is not
        ' declared here, and this assignment overwrites whatever it held.
        mQuery = "Select * from adbranches where " &
            "brancode=" & Val(brancode.Text) & " "

        Dim DtGet As DataTable
        ' Only the first returned row is read, so any further matching rows are ignored; with no
        ' rows, the branch fields keep their empty defaults.
        DtGet = DBFunctions.getdata(dsnCompType, dsnCompStr, mQuery)
        If DtGet.Rows.Count > 0 Then
            ' IIf evaluates both of its arguments, which does no harm here because reading a
            ' DBNull column does not throw. A DBNull value becomes empty text before Trim.
            BrnDesc = Trim(IIf(IsDBNull(DtGet.Rows(0)!brandesc), "", DtGet.Rows(0)!brandesc))
            brnaddress = Trim(IIf(IsDBNull(DtGet.Rows(0)!Address), "", DtGet.Rows(0)!Address))
            brncity = Trim(IIf(IsDBNull(DtGet.Rows(0)!city), "", DtGet.Rows(0)!city))
            brntelno = Trim(IIf(IsDBNull(DtGet.Rows(0)!telno), "", DtGet.Rows(0)!telno))
            ' taxregno is tested with a plain If rather than IIf. A DBNull value leaves Brntaxno
            ' empty, so the tax label later prints with nothing after it.
            If IsDBNull(DtGet.Rows(0)!taxregno) Then

            Else
                Brntaxno = Trim(DtGet.Rows(0)!taxregno)
            End If
        End If

        ' TempImage is shared by all picture rows, but each row assigns it from scratch, so one
        ' item's code never carries into the next.
        Dim TempImage As String = ""

        ' The page is assembled in one StringBuilder, so hundreds of appends do not copy the
        ' growing text each time.
        Dim stringBuilder As New System.Text.StringBuilder
        stringBuilder.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        stringBuilder.Append("<head>")
        stringBuilder.Append("<title>")
        stringBuilder.Append("</title>")

        ' Border-box sizing keeps padding from widening percentage-width elements. The .row:after
        ' rule clears floats, so content after a floated row starts below it.
        stringBuilder.Append("<style>")
        stringBuilder.Append("* {")
        stringBuilder.Append("box-sizing: border-box;")
        stringBuilder.Append("}")
        stringBuilder.Append(".column {")
        stringBuilder.Append("float: left;")
        stringBuilder.Append("padding: 10px;")
        stringBuilder.Append("}")
        stringBuilder.Append(".left {")
        stringBuilder.Append("width: 25%;")
        stringBuilder.Append("}")
        stringBuilder.Append(".middle {")
        stringBuilder.Append("width: 25%;")
        stringBuilder.Append("}")
        stringBuilder.Append(".right {")
        stringBuilder.Append("width: 50%;")
        stringBuilder.Append("}")
        stringBuilder.Append(".row:after {")
        stringBuilder.Append("content: '';")
        stringBuilder.Append("display: table;")
        stringBuilder.Append("clear: both;")
        stringBuilder.Append("}")
        stringBuilder.Append("</style>")

        stringBuilder.Append("</head>")
        stringBuilder.Append("<body>")
        ' The full-width div and the table opened next frame the whole page. Their closing tags
        ' come only after the signature table, so every section in between sits inside this one
        ' blue-bordered cell.
        stringBuilder.Append("<div style='width:100%;'>")

        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>") 'table header

        stringBuilder.Append("<tr align='center' valign='top'>")
        stringBuilder.Append("<td align='center' valign='top' style='width:100%;border:solid 1px blue;'>")

        ' The logo band has three cells: 10% for the logo, a 10% empty spacer, and 80% for the
        ' branch name, address, phone and tax number.
        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>") 'table header

        stringBuilder.Append("<tr align='left' valign='center'>")

                stringBuilder.Append("<td width='10%'>")


        ' Branch code 7 selects a different header image resource, and later also the title and
        ' the tax column labels. Any other value takes the default, including 0 from an empty box.
        ' The helper's base64 text goes into a data URI, so the logo travels inside the HTML and
        ' needs no separate file or address.
        If Val(brancode.Text) = 7 Then
            Dim ImageHeader As Image
            ImageHeader = My.Resources.ho2header_dxb_transparent
            Dim base64String As String = ImageHelper.ImageToBase64String(ImageHeader, System.Drawing.Imaging.ImageFormat.Png)
            stringBuilder.Append("<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' alt=""Embedded Image"" src=""data:image/png;base64," & base64String & """ />")
        Else
            Dim ImageHeader As Image
            ImageHeader = My.Resources.h2oheader_transparent
            Dim base64String As String = ImageHelper.ImageToBase64String(ImageHeader, System.Drawing.Imaging.ImageFormat.Png)
            stringBuilder.Append("<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' alt=""Embedded Image"" src=""data:image/png;base64," & base64String & """ />")
        End If

                stringBuilder.Append("</td>")

                stringBuilder.Append("<td width='10%'>")

        stringBuilder.Append("</td>")


                stringBuilder.Append("<td width='80%'>")

            ' The branch name prints at 20px and the three detail lines at 10px, each ended by a
            ' line break so they stack in the 80% cell.
            stringBuilder.Append("<span style='font-size:20px;font-weight:bold;align:center;text-align:center;'>" & BrnDesc & "</span><br />")
            stringBuilder.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Address: " & brnaddress & "</span><br />")
            stringBuilder.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Contact No. " & brntelno & "</span><br />")
            stringBuilder.Append("<span style='font-size:10px;font-weight:bold;align:center;text-align:center;'>Tax Registration Number " & Brntaxno & "</span><br />")

                stringBuilder.Append("</td>")

        stringBuilder.Append("</tr>")

        stringBuilder.Append("</table>") 'table header

        ' Two identical single-cell tables holding a gray rule bracket the title. A table wraps
        ' each rule so it gets the same width and padding as the sections around it.
        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>") 'table hr
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td>")
        stringBuilder.Append("<hr style='height:2px;border-width:0;color:gray;background-color:gray;'></hr>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")
        stringBuilder.Append("</table>") 'table hr

        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>") 'table doc
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td style='align:center;text-align:center;'>")

        stringBuilder.Append("<div class='row'>")
        ' The same branch-code test as the logo picks the title text, so the logo and the title
        ' always change together.
        If Val(brancode.Text) = 7 Then
            stringBuilder.Append("<span style='font-size:14px;font-weight:bold;align:center;text-align:center;'>Letter of Purchase</span>")
        Else
            stringBuilder.Append("<span style='font-size:14px;font-weight:bold;align:center;text-align:center;'>Purchase Order</span>")
        End If
        stringBuilder.Append("</div>")

        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")
        stringBuilder.Append("</table>") 'table doc

        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>") 'table hr
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td>")
        stringBuilder.Append("<hr style='height:2px;border-width:0;color:gray;background-color:gray;'></hr>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")
        stringBuilder.Append("</table>") 'table hr

        ' The order header table has four columns: label, value, label, value. Only Date,
        ' Reference and Remarks use the right-hand pair. The later rows give the last cell colspan
        ' 2 and a width equal to the two cells it replaces.
        stringBuilder.Append("<table style='border:solid 1px black;font-size:x-small;' width='100%' align='center' cellpadding='5' cellspacing='0'>") 'table header info
        stringBuilder.Append("<tr style='align:left;valign:center;background-color:lightgrey;border:solid 1px black;'>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Document No.</td>")
        stringBuilder.Append("<td width='400px' align='left' valign='top'>")
        ' The document number joins type, branch code and voucher number as typed. With vochtype
        ' "A", branch "3" and number "125" it reads "A - 3-125", with spaces around the first dash
        ' only.
        stringBuilder.Append(vochtype.Text & " - " & brancode.Text & "-" & vochno.Text)
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Date</td>")
        stringBuilder.Append("<td width='120px' align='left' valign='top'>")
        ' Format prints the picker's value as a two-digit day, an abbreviated month name and a
        ' four-digit year. The month name follows the current culture.
        stringBuilder.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        ' The vendor code prints as typed, even when empty. Unlike the rows below, it gets no
        ' &nbsp; filler, and its right-hand label and value cells stay blank.
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Vendor Code:</td>")
        stringBuilder.Append("<td width='400px' align='left' valign='top'>")
        stringBuilder.Append(corrcode.Text)
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'></td>")
        stringBuilder.Append("<td width='120px' align='left' valign='top'>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Name:</td>")
        stringBuilder.Append("<td width='400px' align='left' valign='top'>")
        ' &nbsp; keeps an empty cell at full row height. Text made only of spaces counts as empty.
        If Len(Trim(prtyname.Text)) <= 0 Then
            stringBuilder.Append("&nbsp;")
        Else
            stringBuilder.Append(prtyname.Text)
        End If
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'></td>")
        stringBuilder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Address:</td>")
        stringBuilder.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(address.Text)) <= 0 Then
            stringBuilder.Append("&nbsp;")
        Else
            stringBuilder.Append(address.Text)
        End If
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'></td>")
        stringBuilder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        ' This row pairs the vendor phone with the order's reference. Each value gets its own
        ' blank check, so either one can be empty without collapsing the row.
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Contact No.</td>")
        stringBuilder.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(telno.Text)) <= 0 Then
            stringBuilder.Append("&nbsp;")
        Else
            stringBuilder.Append(telno.Text)
        End If
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Reference:</td>")
        stringBuilder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(refno.Text)) <= 0 Then
            stringBuilder.Append("&nbsp;")
        Else
            stringBuilder.Append(refno.Text)
        End If

        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        ' The VAT number and remarks share the last header row. The remarks cell spans two
        ' columns, so long remarks wrap inside it.
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>VAT No.</td>")
        stringBuilder.Append("<td width='400px' align='left' valign='top'>")
        If Len(Trim(vatno.Text)) <= 0 Then
            stringBuilder.Append("&nbsp;")
        Else
            stringBuilder.Append(vatno.Text)
        End If
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td width='90px' align='left' valign='top' style='font-weight:bold;'>Remarks:</td>")
        stringBuilder.Append("<td colspan='2' width='210px' align='left' valign='top'>")
        If Len(Trim(remarks.Text)) <= 0 Then
            stringBuilder.Append("&nbsp;")
        Else
            stringBuilder.Append(remarks.Text)
        End If
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        stringBuilder.Append("</table>") 'table header info
        stringBuilder.Append("<br />")
        stringBuilder.Append("<br />")

        ' The item table has 8 fixed header cells, then 2 tax cells when the tax total is nonzero,
        ' then Net Amount, giving 9 or 11 columns. Every later row in this table repeats the same
        ' tstaxamnt test so its cell count matches the header.
        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>") 'table items
        stringBuilder.Append("<tr align='center' valign='top'>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("S.No.")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Item_Code")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Item_Description")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Qty")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Unit_Price")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Amount")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Disc%")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Discount")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        ' Val(tstaxamnt.Text) <> 0 is the only switch for the tax columns, and a negative tax
        ' total also shows them. Branch 7 changes only the two labels, not which data fields fill
        ' the columns.
        If Val(tstaxamnt.Text) <> 0 Then
            If Val(brancode.Text) = 7 Then
                stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                stringBuilder.Append("<strong>")
                stringBuilder.Append("VAT%")
                stringBuilder.Append("</strong>")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                stringBuilder.Append("<strong>")
                stringBuilder.Append("Tax Amount")
                stringBuilder.Append("</strong>")
                stringBuilder.Append("</td>")
            Else
                stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                stringBuilder.Append("<strong>")
                stringBuilder.Append("SalesTax%")
                stringBuilder.Append("</strong>")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                stringBuilder.Append("<strong>")
                stringBuilder.Append("Sales Tax")
                stringBuilder.Append("</strong>")
                stringBuilder.Append("</td>")
            End If
        End If
        ' Net Amount is always the last column. The summary rows below rely on this to put their
        ' figures under it.
        stringBuilder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("<strong>")
        stringBuilder.Append("Net Amount")
        stringBuilder.Append("</strong>")
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        Dim MSno As Integer
        ' Each dtTable row becomes one table row, in the table's current order. The S.No. cell
        ' prints the stored tranno, not the loop counter. An empty dtTable leaves only the header,
        ' totals and summary rows. Each field is passed to StringBuilder as an object, so it
        ' prints its own ToString: numbers appear in their default format, unlike the rounded
        ' totals, and a DBNull prints as empty text.
        For MSno = 0 To dtTable.Rows.Count - 1

            stringBuilder.Append("<tr align='left' valign='top'>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!tranno)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!refitemcode)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            ' Description and brand are appended back to back with no separator, so "Pump" and
            ' "XL" print as "PumpXL".
            stringBuilder.Append(dtTable.Rows(MSno)!itemdesc)
            stringBuilder.Append(dtTable.Rows(MSno)!itembrand)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!qty)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!rate)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!amount)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!discpct)
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!discamnt)
            stringBuilder.Append("</td>")

            ' This uses the same test as the header, so the tax cells appear in exactly the rows
            ' where the header has tax columns.
            If Val(tstaxamnt.Text) <> 0 Then
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append(dtTable.Rows(MSno)!staxpct)
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append(dtTable.Rows(MSno)!staxamnt)
                stringBuilder.Append("</td>")
            End If

            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append(dtTable.Rows(MSno)!netamnt)
            stringBuilder.Append("</td>")
            stringBuilder.Append("</tr>")

            ' The picture row has the same cell count as an item row. The image sits in the third
            ' column, under the description, with &nbsp; cells elsewhere, and the blue bottom
            ' border closes off each item's pair of rows.
            If MShowImage >= 1 Then
                stringBuilder.Append("<tr align='left' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='left' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                ' An item missing from the item master gives a DBNull itempictcode, taken as blank.
                TempImage = IIf(IsDBNull(dtTable.Rows(MSno)!itempictcode), "", dtTable.Rows(MSno)!itempictcode)
                ' Spaces, slashes and CR-LF pairs are removed before the file name is built. A
                ' code of "AB 12/3" becomes "AB123", giving "items_AB123.jpg" after
                ' MWeb_URL_Items. A lone CR or LF is not removed by these calls, and a blank code
                ' still yields "items_.jpg".
                TempImage = Replace(TempImage, " ", "")
                TempImage = Replace(TempImage, "/", "")
                TempImage = Replace(TempImage, vbCrLf, "")
                Dim MImage As String
                MImage = "items_" & Trim(TempImage) & ".jpg"
                Dim MLink As String
                ' The URL is plain concatenation, so MWeb_URL_Items must already end with whatever
                ' separator the address needs before the file name.
                MLink = MWeb_URL_Items & MImage
                Dim Micon As String
                Micon = ""
                ' Unlike the header logo, the item picture is linked by address rather than
                ' embedded. It only shows if whatever renders the page can reach that address at
                ' that time.
                Micon = "<img style='vertical-align:center; height:80px; width:80x;object-fit: fill;' "
                Micon = Micon & "src = '" & MLink & "' >"
                stringBuilder.Append("<td align='center' valign='center' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append(Micon)
                stringBuilder.Append("</td>")

                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")

                ' The tax filler cells follow the same test again. Without them, a picture row
                ' would be two cells short whenever the tax columns show.
                If Val(tstaxamnt.Text) <> 0 Then
                    stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    stringBuilder.Append("&nbsp;")
                    stringBuilder.Append("</td>")
                    stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                    stringBuilder.Append("&nbsp;")
                    stringBuilder.Append("</td>")
                End If

                stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
                stringBuilder.Append("&nbsp;")
                stringBuilder.Append("</td>")
                stringBuilder.Append("</tr>")
            End If

        Next

        ' The totals row takes its figures from the form's total boxes rather than summing
        ' dtTable, so it agrees with the items only if those boxes were filled from the same rows.
        ' Each figure is parsed with Val, rounded to 2 places and formatted with thousands
        ' separators: "1234.567" prints "1,234.57". Val stops at the first character it cannot
        ' read, so the boxes must hold plain numbers; "1,234.50" would print "1.00".
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("&nbsp;")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("&nbsp;")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("Total: ")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append(Format(Math.Round(Val(tqty.Text), 2), "#,##0.00"))
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("&nbsp;")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append(Format(Math.Round(Val(tamount.Text), 2), "#,##0.00"))
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append("&nbsp;")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append(Format(Math.Round(Val(tdiscamnt.Text), 2), "#,##0.00"))
        stringBuilder.Append("</td>")
        ' The tax total sits under the tax amount column, and the tax-percent column is left
        ' blank.
        If Val(tstaxamnt.Text) <> 0 Then
            stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            stringBuilder.Append("&nbsp;")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            stringBuilder.Append(Format(Math.Round(Val(tstaxamnt.Text), 2), "#,##0.00"))
            stringBuilder.Append("</td>")
        End If

        stringBuilder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        stringBuilder.Append(Format(Math.Round(Val(tnetamnt.Text), 2), "#,##0.00"))
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        ' The discount pair of rows is skipped only when both the amount and the percent are zero.
        ' If either is nonzero, both the discount row and the Value After Discount row are added.
        If Val(invdisca.Text) = 0 And Val(invdiscp.Text) = 0 Then
        Else
            ' Each summary row has six blank cells, two more when the tax columns show, and then a
            ' label, a spacer and an amount. That is 9 or 11 cells, so the amount always lands in
            ' the Net Amount column.
            stringBuilder.Append("<tr align='left' valign='top'>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
            End If
            stringBuilder.Append("<td align='left' valign='top' style='border-bottom: solid 1px black;'>")
            ' With a zero percent only the plain label prints; otherwise the percent text is shown
            ' trimmed but otherwise as typed.
            If Val(invdiscp.Text) = 0 Then
                stringBuilder.Append("Less: Invoice Discount : ")
            Else
                stringBuilder.Append("Less: Invoice Discount : " & Trim(invdiscp.Text) & " % ")
            End If
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid black;'>")
            stringBuilder.Append("&nbsp;")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom: solid 1px black;'>")
            ' The discount amount is negated before it is shown, so invdisca "50" prints "-50.00"
            ' and a negative entry would print as positive.
            stringBuilder.Append(Format(Math.Round(Val(invdisca.Text) * -1, 2), "#,##0.00"))
            stringBuilder.Append("</td>")
            stringBuilder.Append("</tr>")

            stringBuilder.Append("<tr align='left' valign='top'>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
            End If
            stringBuilder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            stringBuilder.Append("Value After Discount : ")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            stringBuilder.Append("&nbsp;")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            ' Value after discount is printed from its own box, not recomputed here from the total
            ' and the discount.
            stringBuilder.Append(Format(Math.Round(Val(valafterdisc.Text), 2), "#,##0.00"))
            stringBuilder.Append("</td>")
            stringBuilder.Append("</tr>")
        End If

        ' The cartage row appears for any nonzero value, positive or negative, and prints that
        ' value with its own sign.
        If Val(cartamnt.Text) = 0 Then
        Else
            stringBuilder.Append("<tr align='left' valign='top'>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
            End If
            stringBuilder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            stringBuilder.Append("Add: Cartage : ")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            stringBuilder.Append("&nbsp;")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            stringBuilder.Append(Format(Math.Round(Val(cartamnt.Text), 2), "#,##0.00"))
            stringBuilder.Append("</td>")
            stringBuilder.Append("</tr>")
        End If

        ' The rounding row shows only when the adjustment is nonzero. A negative adjustment keeps
        ' its sign: "-0.25" prints "-0.25".
        If Val(roundamnt.Text) = 0 Then
        Else
            stringBuilder.Append("<tr align='left' valign='top'>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='left' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='center' valign='top' >")
            stringBuilder.Append("</td>")
            If Val(tstaxamnt.Text) <> 0 Then
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
                stringBuilder.Append("<td align='right' valign='top' >")
                stringBuilder.Append("</td>")
            End If
            stringBuilder.Append("<td align='left' valign='top' style='border-bottom: solid 1px blue;'>")
            stringBuilder.Append("Rounding : ")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom:1pt solid blue;'>")
            stringBuilder.Append("&nbsp;")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' style='border-bottom: solid 1px blue;'>")
            stringBuilder.Append(Format(Math.Round(Val(roundamnt.Text), 2), "#,##0.00"))
            stringBuilder.Append("</td>")
            stringBuilder.Append("</tr>")
        End If

        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td align='right' valign='top' >")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='left' valign='top' >")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='left' valign='top' >")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' >")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' >")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='center' valign='top' >")
        stringBuilder.Append("</td>")
        If Val(tstaxamnt.Text) <> 0 Then
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append("</td>")
            stringBuilder.Append("<td align='right' valign='top' >")
            stringBuilder.Append("</td>")
        End If
        ' The label spans two columns instead of a label and a spacer, so this row still covers
        ' the same width as the other summary rows. The thicker border sets the final figure
        ' apart.
        stringBuilder.Append("<td align='left' colspan='2' valign='top' style='border: solid 2px blue;'>")
        stringBuilder.Append("Net Amount : ")
        stringBuilder.Append("</td>")
        stringBuilder.Append("<td align='right' valign='top' style='border: solid 2px blue;'>")
        ' The final figure comes from nnetamnt, a separate box from the tnetamnt shown in the
        ' totals row. This row is always printed, whatever the adjustments.
        stringBuilder.Append(Format(Math.Round(Val(nnetamnt.Text), 2), "#,##0.00"))
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        stringBuilder.Append("</table>") 'table items
        stringBuilder.Append("<br />")
        stringBuilder.Append("<br />")

        ' The signature block is a dashed line over a caption, in a slightly larger font than the
        ' tables above.
        stringBuilder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size: small;'>") 'table sign

        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td align='left' valign='top' >-------------------------------</td>")
        stringBuilder.Append("</tr>")
        stringBuilder.Append("<tr align='left' valign='top'>")
        stringBuilder.Append("<td align='left' valign='top' >Representative Signature</td>")
        stringBuilder.Append("</tr>")

        stringBuilder.Append("</table>") 'table sign
        stringBuilder.Append("<br />")
        stringBuilder.Append("<br />")

        ' These close the framing cell, the outer table and the page div opened before the logo
        ' band, ending the nesting that every section above sits inside.
        stringBuilder.Append("</td>")
        stringBuilder.Append("</tr>")

        stringBuilder.Append("</table>") 'table columns

        stringBuilder.Append("</div>")
        stringBuilder.Append("</body>")
        stringBuilder.Append("</html>")

        ' The builder's whole content returns as one string, with no line breaks between tags.
        ConvertToHtmlFileTAX = stringBuilder.ToString
    End Function

    ''' <summary>
    ''' The Handles clause, not the method name, ties this to cmdPrntPict, so renaming the method
    ''' does not change which button triggers it. It passes 2 to RefrPrnt.
    ''' </summary>
    Private Sub cmdInvcsPict_Click(sender As Object, e As EventArgs) Handles cmdPrntPict.Click
        RefrPrnt(2)
    End Sub
End Class
