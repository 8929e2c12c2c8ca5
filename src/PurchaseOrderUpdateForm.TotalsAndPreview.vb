' Recomputes the document totals from the item grid, shows per-location stock and item master
' values for the current item, switches branch, loads an uninvoiced or copied document, and opens
' an HTML print preview. The cartage, invoice-discount and rounding TextChanged handlers call
' RefrTotal only while AddMode is at least 1. Branch switching and choosing an uninvoiced document
' reset AddMode and then call InitReco. Preview goes through RefrPrnt, which loads the document
' rows into the form-level dtTable. It then asks ConvertToHtmlFileTAX for the HTML and shows it in
' ShowHTMLRpt.
Partial Public Class PurchaseOrderUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled by RefrPrnt's query. ShowStock and cmdSwBranch declare their own local dtTable, which
    ''' hides this field, so they never change it.
    ''' </summary>
    Dim dtTable As DataTable

    Friend WithEvents nnetamnt As System.Windows.Forms.TextBox
    Friend WithEvents tqty As System.Windows.Forms.TextBox
    Friend WithEvents tnetamnt As System.Windows.Forms.TextBox
    Friend WithEvents tstaxamnt As System.Windows.Forms.TextBox
    Friend WithEvents valafterdisc As System.Windows.Forms.TextBox

    Private Sub RefrTotal()
        ' With Resume Next, a statement that fails (for example a missing grid column) is skipped,
        ' and the loop carries on with whatever totals it has so far.
        On Error Resume Next
        ' The totals are reset so that every call rebuilds them from the grid alone. mtranno ends
        ' up equal to the grid's row count.
        tqty.Text = 0.0
        tamount.Text = 0.0
        tdiscamnt.Text = 0.0
        tstaxamnt.Text = 0.0
        tnetamnt.Text = 0.0
        mtranno = 0
        For J As Integer = 0 To DataGridView1.Rows.Count - 1
            mtranno = mtranno + 1
            ' Quantity adds absolute values, so rows of -3 and 5 give 8. The money columns keep
            ' their signs.
            tqty.Text = Val(tqty.Text) + Math.Abs(Val(DataGridView1.Rows(J).Cells("qty").Value))
            tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(J).Cells("amount").Value)
            tdiscamnt.Text = Val(tdiscamnt.Text) + Val(DataGridView1.Rows(J).Cells("discamnt").Value)
            tstaxamnt.Text = Val(tstaxamnt.Text) + Val(DataGridView1.Rows(J).Cells("staxamnt").Value)
        Next J
        ' Net is amount minus line discounts plus tax. For example, 1000 - 50 + 95 gives 1045.
        tnetamnt.Text = Math.Round(Val(tamount.Text) - Val(tdiscamnt.Text) + Val(tstaxamnt.Text), 2)
        ' When a percentage is given it wins: it overwrites invdisca, so 10% of 1045 becomes
        ' 104.5. Changing invdisca.Text fires its TextChanged handler, which runs RefrTotal again.
        ' The nested pass computes the same amount, so the text does not change again and the
        ' nesting stops.
        If Val(invdiscp.Text) <> 0 Then
            '-- Invoice Level Discount by Percentage
            Dim mAmount As Double = Val(tnetamnt.Text)
            Dim mDiscAmnt As Double = 0
            mDiscAmnt = Math.Round(mAmount * calcDiv(Val(invdiscp.Text), 100), 2)
            invdisca.Text = mDiscAmnt
        End If
        ' With no invoice discount at all, every row's invoice-discount columns are cleared.
        If Val(invdisca.Text) = 0 And Val(invdiscp.Text) = 0 Then
            For J As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(J).Cells("invdiscp").Value = 0.0
                DataGridView1.Rows(J).Cells("invdisca").Value = 0.0
            Next J
        ElseIf Val(invdisca.Text) <> 0 Then
            'discount amount
            Dim mDiscAmnt As Double = calcDiv(Val(invdisca.Text), Val(tnetamnt.Text)) * 100
            ' The invoice amount is turned back into a percentage of net, so 104.5 / 1045 * 100 =
            ' 10. Each row then gets that percentage of its amount less line discount: a row of
            ' 600 - 30 = 570 gets 57.
            For J As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(J).Cells("invdiscp").Value = mDiscAmnt
                Dim mAmount As Double = Val(DataGridView1.Rows(J).Cells("amount").Value) _
                    - Val(DataGridView1.Rows(J).Cells("discamnt").Value)
                Dim mDiscAmnt2 As Double = 0
                mDiscAmnt2 = Math.Round(mAmount * calcDiv(mDiscAmnt, 100), 2)
                DataGridView1.Rows(J).Cells("invdisca").Value = mDiscAmnt2
            Next J
        Else
            ' Reached only when a percentage is set but the computed amount is zero, for example
            ' when net is 0. The rows are then zeroed.
            Dim mDiscAmnt As Double = 0
            For J As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(J).Cells("invdiscp").Value = mDiscAmnt
                Dim mDiscAmnt2 As Double = 0
                DataGridView1.Rows(J).Cells("invdisca").Value = mDiscAmnt2
            Next J
        End If
        ' After-discount value is net minus invoice discount, then cartage and rounding are added.
        ' So 1045 - 104.5 = 940.5, plus 20 cartage and -0.5 rounding, gives 960.
        valafterdisc.Text = Math.Round(Val(tnetamnt.Text) - Val(invdisca.Text), 2)
        nnetamnt.Text = Math.Round(Val(valafterdisc.Text) + Val(cartamnt.Text), 2)
        nnetamnt.Text = Math.Round(Val(nnetamnt.Text) + Val(roundamnt.Text), 2)
        ' Restores normal error raising for the rest of the method.
        On Error GoTo 0
    End Sub


    Private Sub ShowStock()
        Dim dtTable As DataTable
        Dim dtItem As DataTable
        ' Stock is the sum of qty times drcrsign per branch and location. Only non-cancelled stock
        ' transactions (stcktran=1) dated up to the voucher date count. Quotes in the item code
        ' are doubled before it goes into the SQL.
        mQuery = "select a.brancode,a.locacode,b.LocaDesc as StoreName,sum(isnull(a.qty,0)*isnull(a.drcrsign,0)) as Stock "
        mQuery = mQuery + "from (ictran" & sYearTag & " a left join icloca b on " _
            & "b.brancode=a.brancode and b.locacode=a.locacode) "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and " _
            & "a.stcktran=1 and a.itemcode='" & Replace(Trim(itemcode.Text), "'", "''") & "' "
        mQuery = mQuery + "and a.vochdate<='" & Format(vochdate.Value, sDtQuery) & "' "
        mQuery = mQuery + "group by a.brancode,a.locacode,b.locadesc order by a.brancode,a.locacode "
        dtTable = getdata(dsnCompType, dsnCompStr, mQuery)
        GridStock.DataSource = dtTable
        GridStock.Refresh()
        ' The branch and location codes stay hidden because they are only needed for matching
        ' below.
        With Me.GridStock
            .Columns("brancode").Visible = False
            .Columns("locacode").Visible = False
            .Columns("StoreName").Width = 150
            .Columns("Stock").Width = 100
        End With
        ' stockqty shows only the row whose branch and location match the form's. It stays 0 when
        ' there is no matching row or when Stock is null.
        stockqty.Text = 0.0
        For J As Integer = 0 To dtTable.Rows.Count - 1
            If Val(dtTable.Rows(J).Item("brancode")) = Val(brancode.Text) And _
                Val(dtTable.Rows(J).Item("locacode")) = Val(locacode.Text) Then
                If IsDBNull(dtTable.Rows(J).Item("Stock")) = True Then
                Else
                    stockqty.Text = Val(dtTable.Rows(J).Item("Stock"))
                End If
            End If
        Next J
        ' The item master lookup skips cancelled and inactive items. Each field is copied only
        ' when it is non-null, so a null leaves the text box with its previous value.
        mQuery = "Select a.* "
        mQuery = mQuery + "from icitems" & sYearTag & " a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and (a.inactive is null or a.inactive<=0) "
        mQuery = mQuery + "and a.itemcode='" & Replace(Trim(itemcode.Text), "'", "''") & "' "
        dtItem = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtItem.Rows.Count > 0 Then
            If IsDBNull(dtItem.Rows(0).Item("itemcode")) Then
            Else
                If IsDBNull(dtItem.Rows(0).Item("packsize")) Then
                Else
                    packsize.Text = Val(dtItem.Rows(0).Item("packsize"))
                End If
                If IsDBNull(dtItem.Rows(0).Item("wtpunit")) Then
                Else
                    wtpunit.Text = Val(dtItem.Rows(0).Item("wtpunit"))
                End If
                ' Resume Next here lets a missing or unconvertible pkngunit column be skipped
                ' without stopping the remaining fields.
                On Error Resume Next
                If IsDBNull(dtItem.Rows(0).Item("pkngunit")) Then
                Else
                    pkngunit.Text = Trim(dtItem.Rows(0).Item("pkngunit"))
                End If
                On Error GoTo 0
                If IsDBNull(dtItem.Rows(0).Item("unitwt")) Then
                Else
                    unitwt.Text = Val(dtItem.Rows(0).Item("unitwt"))
                End If
                If IsDBNull(dtItem.Rows(0).Item("unitwidth")) Then
                Else
                    unitwidth.Text = Val(dtItem.Rows(0).Item("unitwidth"))
                End If
                If IsDBNull(dtItem.Rows(0).Item("unitlength")) Then
                Else
                    unitlength.Text = Val(dtItem.Rows(0).Item("unitlength"))
                End If
            End If
        End If
    End Sub


    Private Sub cmdSwBranch_Click(sender As Object, e As EventArgs) Handles cmdSwBranch.Click
        ' Switching is refused while AddMode is above zero.
        If AddMode > 0 Then Exit Sub
        Dim pBrCode As String = ""
        pBrCode = HelpShow("brancode", Me.Name, brancode.Text, "brancode",
                           Val(brancode.Text), "")
        ' HelpShow returning a blank code is treated as no selection, and nothing changes.
        If Len(Trim(pBrCode)) = 0 Then Exit Sub
        brancode.Text = pBrCode
        Dim mBrCode As Integer
        Dim mBrName As String = ""
        mBrCode = Val(brancode.Text)
        Dim dtTable As DataTable
        dtTable = GetADBranches(Me.brancode.Text)
        If dtTable.Rows.Count > 0 Then
            If IsDBNull(dtTable.Rows(0).Item("brandesc")) Then
            Else
                mBrName = Trim(dtTable.Rows(0).Item("brandesc"))
            End If
        End If
        ' The caption becomes "code - name". The name stays blank when GetADBranches returns no
        ' row or a null description.
        cmdSwBranch.Text = mBrCode & " - " & mBrName
        ' Clearing AddMode and CurRec before InitReco makes the form reload under the new branch.
        AddMode = vbEmpty
        CurRec = vbEmpty
        InitReco()
    End Sub



    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub RefrFindItems_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub corrcode_TextChanged(sender As Object, e As EventArgs) Handles corrcode.TextChanged

    End Sub

    Private Sub cartamnt_TextChanged(sender As Object, e As EventArgs) Handles cartamnt.TextChanged
        ' While AddMode is below 1, text set in this box leaves the totals untouched. The same
        ' guard appears on the invoice discount and rounding handlers.
        If AddMode < 1 Then Exit Sub
        RefrTotal()
    End Sub

    Private Sub invdiscp_TextChanged(sender As Object, e As EventArgs) Handles invdiscp.TextChanged
        If AddMode < 1 Then Exit Sub
        RefrTotal()
    End Sub

    Private Sub invdisca_TextChanged(sender As Object, e As EventArgs) Handles invdisca.TextChanged
        If AddMode < 1 Then Exit Sub
        RefrTotal()
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        TabControl1.SelectedTab = TabPage1
        ' This only starts add mode when none is active; the copied lines stay and only the
        ' number is marked new.
        If AddMode = vbEmpty Then
            AddMode = vbNull
            vochno.Text = "**NEW**"
        End If
        ' ActiForm runs whether or not add mode was just started.
        ActiForm()
    End Sub

    Private Sub cmdViewUnInvoiced_Click(sender As Object, e As EventArgs) Handles cmdViewUnInvoiced.Click
        TabControl1.SelectedTab = TabPage1
        ' sHelpSele and sHelpText are shared with the dialog. The flag is cleared first so that a
        ' stale selection from an earlier dialog is not reused.
        sHelpSele = False
        Dim FindUnInv As New FindUnInvoiced
        With FindUnInv
            .vochtype.Text = vochtype.Text
            .brancode.Text = brancode.Text
            .ShowDialog()
        End With
        If sHelpSele = True Then
            Dim pNo As String = ""
            pNo = sHelpText
            ' A selection with a blank number is ignored. Otherwise the chosen document number is
            ' loaded through InitReco, with AddMode cleared.
            If Len(Trim(pNo)) = 0 Then Exit Sub
            vochno.Text = pNo
            AddMode = vbEmpty
            InitReco()
        End If
    End Sub

    Private Sub PickItems_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub cmdext_Click(sender As Object, e As EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub roundamnt_TextChanged(sender As Object, e As EventArgs) Handles roundamnt.TextChanged
        If AddMode < 1 Then Exit Sub
        RefrTotal()
    End Sub

    Private Sub cmdPrvw_Click(sender As Object, e As EventArgs) Handles PreviewButton.Click
        ' Preview passes 1. RefrPrnt treats every value except 2 the same way.
        RefrPrnt(1)
    End Sub

    Private Sub RefrPrnt(ByVal destout As Integer)
        TabControl1.SelectedTab = TabPage1
        Me.Cursor = Cursors.AppStarting
        ' The header (glmast) is left-joined to its lines (ictran), giving one row per line
        ' ordered by tranno. A header without lines still returns one row whose line columns are
        ' null.
        mQuery = "select a.vochtype,a.vochno,a.vochdate,a.refno,a.refdate,a.remarks,a.prtyname as PrtyName,"
        mQuery = mQuery + "a.address as PrtyAddr,a.telno as PrtyTel,c.strno as PrtyGST,"
        mQuery = mQuery + "a.corrcode as PrtyCode,c.acctdesc as PrtyDesc,a.footer1,a.footer2,"
        mQuery = mQuery + "a.spercode,e.acctdesc as spername,a.cartamnt,a.invdiscp,a.invdisca,a.roundamnt,"
        mQuery = mQuery + "b.tranno,b.locacode,b.itemcode,d.refitemcode,d.itemdesc,d.packsize,b.baseunit,b.pkngunit,"
        mQuery = mQuery + "g.branddesc as itembrand,d.itemcode as itempictcode,"
        mQuery = mQuery + "b.qty,b.qtyc,b.qtyp,b.rate,b.amount,b.discpct,b.discamnt,"
        mQuery = mQuery + "b.staxpct,b.staxamnt,b.netamnt,b.commpct,b.commamnt,isnull(b.qtydsp,0) as qtydsp,"
        mQuery = mQuery + "a.cheqno,a.cheqdate,a.cheqbank,a.tcollamnt as collamnt,"
        mQuery = mQuery + "isnull(a.collcash,0) as collcash,a.collcheq as collcheq,"
        mQuery = mQuery + "a.adjcode,isnull(a.adjamnt,0) as adjamnt,1 as seqno,'Sales Invoice' as invtype,"
        mQuery = mQuery + "a.squoteno,a.sorderno,a.smsno,a.emailid,a.projcode,a.projdesc,"
        mQuery = mQuery + "a.commcode2,a.commdesc2,a.commamnt2,a.commremarks2,"
        mQuery = mQuery + "a.plumbcode,a.plumbdesc,a.plumbchgs,a.cardcode,a.carddesc,a.cardchgs,"
        mQuery = mQuery + "a.cardcd,isnull(a.collcard,0) as collcard,a.cardno,a.cardbank "
        mQuery = mQuery + "from (((((glmast" & sYearTag & " a "
        mQuery = mQuery + "left join ictran" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno) "
        mQuery = mQuery + "left join glaccts" & sYearTag & " c on c.brancode=a.brancode and c.acctcode=a.corrcode) "
        mQuery = mQuery + "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        mQuery = mQuery + "left join glaccts" & sYearTag & " e on e.brancode=a.brancode and e.acctcode=a.spercode) "
        mQuery = mQuery + "left join icitembrands g on g.brandcode=d.brandcode) "
        ' The branch goes in through Val as a number. The voucher type and number have their
        ' quotes doubled.
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery + "and a.vochtype='" & Replace(vochtype.Text, "'", "''") & "' "
        mQuery = mQuery + "and a.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        mQuery = mQuery + "order by b.tranno "
        ' The result goes into the form-level dtTable rather than a local variable.
        dtTable = getdata(dsnCompType, dsnCompStr, mQuery)
        ' An empty result means no non-cancelled document matched. The cursor is restored before
        ' the message.
        If dtTable.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
            Exit Sub
        End If
        ' A destout of 2 calls ConvertToHtmlFileTAX(1). Any other value calls it with 0. Both
        ' branches show the HTML in a modal ShowHTMLRpt, tagged with the branch, type and number.
        If destout = 2 Then
            Me.Cursor = Cursors.Default
            Dim mHTMLFile As String = ""
            mHTMLFile = ConvertToHtmlFileTAX(1)
            Me.Cursor = Cursors.Default
            Dim newFrmpop As New ShowHTMLRpt
            With newFrmpop
                .brancode.Text = brancode.Text
                .doctype.Text = vochtype.Text
                .docno.Text = vochno.Text
                .WebBrowser1.DocumentText = mHTMLFile
                .ShowDialog()
            End With
        Else
            Me.Cursor = Cursors.Default
            Dim mHTMLFile As String = ""
            mHTMLFile = ConvertToHtmlFileTAX(0)
            Me.Cursor = Cursors.Default
            Dim newFrmpop As New ShowHTMLRpt
            With newFrmpop
                .brancode.Text = brancode.Text
                .doctype.Text = vochtype.Text
                .docno.Text = vochno.Text
                .WebBrowser1.DocumentText = mHTMLFile
                .ShowDialog()
            End With
        End If
    End Sub

End Class
