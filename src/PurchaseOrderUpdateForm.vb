' Drives a form that views, adds, edits and cancels a voucher whose header is stored in glmast.
' Two shared fields set the mode: AddMode is vbEmpty (0) for viewing and vbNull (1) for adding or
' editing, and CurRec is above 0 when a saved record is loaded. The buttons set these fields and
' then call InitReco or ActiForm. RefrForm fills the header, the account details and any linked
' invoice, then refreshes the grid and the totals. ActiForm locks or unlocks the controls for the
' mode, and ButtRefr then enables the toolbar buttons from the mode, the user's rights and the
' document's state. Cancelling flags the stock, ledger and header rows in that order.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Partial Public Class PurchaseOrderUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AddMode compares against VariantType values: vbEmpty is 0 and vbNull is 1, so "AddMode &gt;=
    ''' 1" means add or edit mode. misErrors counts validation failures in cmdDel.
    ''' </summary>
    Dim CurRec As VariantType, AddMode As VariantType, misErrors As VariantType
    Dim mQuery As String, mErrMessage As String, mCurrDate As Date
    ''' <summary>
    ''' Rights flags that ButtRefr reads when it enables New, Edit, Delete and the print buttons.
    ''' </summary>
    Dim AlowAdd As Boolean, AlowEdt As Boolean, AlowDel As Boolean, AlowPrnt As Boolean

    Friend WithEvents PackingUnitLabel As System.Windows.Forms.Label
    Friend WithEvents txtpacksize As System.Windows.Forms.Label
    Friend WithEvents packsize As System.Windows.Forms.TextBox
    Friend WithEvents PreviewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents cartamnt As System.Windows.Forms.TextBox
    Friend WithEvents tdiscamnt As System.Windows.Forms.TextBox
    Friend WithEvents tamount As System.Windows.Forms.TextBox
    Friend WithEvents invdiscp As System.Windows.Forms.TextBox
    Friend WithEvents invdisca As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents InvoiceNumber As System.Windows.Forms.TextBox
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents vochdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents vochno As System.Windows.Forms.TextBox
    Friend WithEvents refno As System.Windows.Forms.TextBox
    Friend WithEvents remarks As System.Windows.Forms.TextBox
    Friend WithEvents roundamnt As System.Windows.Forms.TextBox
    Friend WithEvents vatno As System.Windows.Forms.TextBox
    Friend WithEvents isCancel As System.Windows.Forms.Label
    Friend WithEvents cmdPrntPict As System.Windows.Forms.ToolStripButton

    Private Sub RefrForm()
        Dim mDT As DataTable

        ' The fields are cleared in view mode, and in add mode when no record is current. For
        ' example, AddMode=0 with CurRec=5 clears the fields and reloads record 5, and AddMode=1
        ' with CurRec=0 clears them for a new entry. AddMode=1 with CurRec=5 (editing) skips this
        ' block, so the user's edits on screen are kept.
        If AddMode = vbEmpty Or (AddMode = vbNull And CurRec = vbEmpty) Then
            isCancel.Visible = False
            txtMessage.Text = ""
            corrcode.Text = ""
            prtyname.Text = ""
            address.Text = ""
            telno.Text = ""
            tamount.Text = 0
            tamount.Text = 0
            tdiscamnt.Text = 0
            cartamnt.Text = 0
            roundamnt.Text = 0
            remarks.Text = ""
            invdiscp.Text = 0
            invdisca.Text = 0
            InvoiceNumber.Text = ""
            refno.Text = ""
            vatno.Text = ""
            ' With no current record, view mode leaves the fields blank and vochno unchanged. Only
            ' add mode stamps "**NEW**" and today's date.
            If CurRec <= 0 Then
                If AddMode = vbNull Then
                    vochno.Text = "**NEW**"
                    vochdate.Value = Format(mCurrDate, sDTDefaultFMT)
                End If
            Else
                ' A blank voucher number means there is no key to look up, so the fields stay
                ' cleared.
                If Len(Trim(vochno.Text)) <> 0 Then
                    mQuery = "select a.* "
                    mQuery = mQuery & "from glmast a "
                    mQuery = mQuery & "where a.brancode=" & Val(brancode.Text) & " "
                    mQuery = mQuery & "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
                    mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
                    Dim mDtaTbl As DataTable
                    mDtaTbl = getdata(dsnCompType, dsnCompStr, mQuery)
                    If mDtaTbl.Rows.Count > 0 Then
                        ' The cancelled label shows only when iscancel is a number above 0. A null
                        ' value or a value of 0 or below counts as live.
                        isCancel.Visible = IIf(IsDBNull(mDtaTbl.Rows(0)!iscancel), False, IIf(mDtaTbl.Rows(0)!iscancel <= 0, False, True))

                        vochno.Text = IIf(IsDBNull(mDtaTbl.Rows(0)!vochno), "", mDtaTbl.Rows(0)!vochno)
                        vochdate.Value = Format(mDtaTbl.Rows(0)!vochdate, sDTDefaultFMT)
                        corrcode.Text = IIf(IsDBNull(mDtaTbl.Rows(0)!corrcode), "", mDtaTbl.Rows(0)!corrcode)
                        prtyname.Text = IIf(IsDBNull(mDtaTbl.Rows(0)!prtyname), "", mDtaTbl.Rows(0)!prtyname)
                        address.Text = IIf(IsDBNull(mDtaTbl.Rows(0)!address), "", mDtaTbl.Rows(0)!address)
                        telno.Text = IIf(IsDBNull(mDtaTbl.Rows(0)!telno), "", mDtaTbl.Rows(0)!telno)
                        If IsDBNull(mDtaTbl.Rows(0)!refno) = True Then
                            refno.Text = ""
                        Else
                            refno.Text = mDtaTbl.Rows(0)!refno
                        End If
                        If IsDBNull(mDtaTbl.Rows(0)!remarks) = True Then
                            remarks.Text = ""
                        Else
                            remarks.Text = mDtaTbl.Rows(0)!remarks
                        End If
                        If IsDBNull(mDtaTbl.Rows(0)!cartamnt) = True Then
                            cartamnt.Text = 0
                        Else
                            cartamnt.Text = Val(mDtaTbl.Rows(0)!cartamnt)
                        End If
                        ' The empty Then branch relies on the earlier reset: a null discount
                        ' leaves the 0 that the block above wrote.
                        If IsDBNull(mDtaTbl.Rows(0)!invdisca) = True Then
                        Else
                            invdisca.Text = Val(mDtaTbl.Rows(0)!invdisca)
                        End If
                        If IsDBNull(mDtaTbl.Rows(0)!invdiscp) = True Then
                        Else
                            invdiscp.Text = Val(mDtaTbl.Rows(0)!invdiscp)
                        End If
                        If IsDBNull(mDtaTbl.Rows(0)!roundamnt) = True Then
                            roundamnt.Text = 0
                        Else
                            roundamnt.Text = Val(mDtaTbl.Rows(0)!roundamnt)
                        End If
                        If IsDBNull(mDtaTbl.Rows(0)!vatno) = True Then
                            vatno.Text = ""
                        Else
                            vatno.Text = mDtaTbl.Rows(0)!vatno
                        End If
                    End If
                End If
            End If
        End If
        ' This runs in every mode. When corrcode matches an account in the year-tagged glaccts
        ' table, the party name, address and phone are overwritten from that account, not from the
        ' voucher row.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(corrcode.Text, "'", "''") & "' "
        mDT = getdata(dsnCompType, dsnCompStr, mQuery)
        If mDT.Rows.Count >= 1 Then
            prtyname.Text = IIf(IsDBNull(mDT.Rows(0)!acctdesc), "", mDT.Rows(0)!acctdesc)
            address.Text = IIf(IsDBNull(mDT.Rows(0)!address), "", mDT.Rows(0)!address)
            telno.Text = IIf(IsDBNull(mDT.Rows(0)!telno), "", mDT.Rows(0)!telno)
        End If

        ' Val("**NEW**") is 0, so a new, unsaved voucher skips the linked-document lookup.
        If Val(vochno.Text) > 0 Then
            ' A POR links to an uncancelled PUR of its branch through porno. Any other type links to an SLS
            ' through squoteno. Only the first match is shown.
            If vochtype.Text = "POR" Then
                mQuery = "Select * from glmast where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " and vochtype='PUR' and porno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
            Else
                mQuery = "Select * from glmast where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " and vochtype='SLS' and squoteno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
            End If

            mDT = getdata(dsnCompType, dsnCompStr, mQuery)
            If mDT.Rows.Count >= 1 Then
                InvoiceNumber.Text = IIf(IsDBNull(mDT.Rows(0)!vochno), "", mDT.Rows(0)!vochno)
            End If
        End If

        ' The grid is refreshed before the totals, and RefrTotal runs last.
        PopulateDataGridView()
        RefrTotal()
    End Sub

    Private Sub ActiForm()
        TabControl1.SelectedTab = TabPage1
        ' The date can be edited only in add/edit mode and only when the global sEdtdateAlow
        ' setting is 1 or more.
        If AddMode >= 1 And sEdtdateAlow >= 1 Then
            vochdate.Enabled = True
        Else
            vochdate.Enabled = False
        End If
        refno.ReadOnly = IIf(AddMode < 1, True, False)
        corrcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_corrcode.Enabled = IIf(AddMode < 1, False, True)
        ' This If decides the party code's final state and overrides the two lines above. The
        ' party can be changed only when adding a new voucher (CurRec <= 0). Editing a saved
        ' voucher keeps its party fixed.
        If AddMode >= 1 And CurRec <= 0 Then
            corrcode.ReadOnly = False
            h_corrcode.Enabled = True
        Else
            corrcode.ReadOnly = True
            h_corrcode.Enabled = False
        End If
        ' Item entry, stock and unit-size controls are shown only in add/edit mode. In view mode
        ' only the grid and the header fields stay visible.
        itemdesc.Visible = IIf(AddMode < 1, False, True)
        itemcode.Visible = IIf(AddMode < 1, False, True)
        GridStock.Visible = IIf(AddMode < 1, False, True)
        txtstockqty.Visible = IIf(AddMode < 1, False, True)
        stockqty.Visible = IIf(AddMode < 1, False, True)
        remarks.ReadOnly = IIf(AddMode < 1, True, False)

        itemdesc.Visible = IIf(AddMode < 1, False, True)
        itemcode.Visible = IIf(AddMode < 1, False, True)
        txtstockqty.Visible = IIf(AddMode < 1, False, True)
        stockqty.Visible = IIf(AddMode < 1, False, True)
        PackingUnitLabel.Visible = IIf(AddMode < 1, False, True)
        txtpacksize.Visible = IIf(AddMode < 1, False, True)
        WeightPerUnitLabel.Visible = IIf(AddMode < 1, False, True)
        pkngunit.Visible = IIf(AddMode < 1, False, True)
        packsize.Visible = IIf(AddMode < 1, False, True)
        wtpunit.Visible = IIf(AddMode < 1, False, True)
        cartamnt.ReadOnly = IIf(AddMode < 1, True, False)
        roundamnt.ReadOnly = IIf(AddMode < 1, True, False)
        txtunitlength.Visible = IIf(AddMode < 1, False, True)
        txtunitwidth.Visible = IIf(AddMode < 1, False, True)
        txtunitlength.Visible = IIf(AddMode < 1, False, True)

        txtpacksize.Visible = IIf(AddMode < 1, False, True)
        WeightPerUnitLabel.Visible = IIf(AddMode < 1, False, True)
        PackingUnitLabel.Visible = IIf(AddMode < 1, False, True)
        unitlength.Visible = IIf(AddMode < 1, False, True)
        unitwidth.Visible = IIf(AddMode < 1, False, True)
        unitlength.Visible = IIf(AddMode < 1, False, True)
        packsize.Visible = IIf(AddMode < 1, False, True)
        wtpunit.Visible = IIf(AddMode < 1, False, True)
        pkngunit.Visible = IIf(AddMode < 1, False, True)

        DataGridView1.ReadOnly = IIf(AddMode < 1, True, False)
        BAdd1.Enabled = IIf(AddMode < 1, False, True)
        BDel1.Enabled = IIf(AddMode < 1, False, True)

        invdisca.ReadOnly = IIf(AddMode < 1, True, False)
        invdiscp.ReadOnly = IIf(AddMode < 1, True, False)
        vatno.ReadOnly = IIf(AddMode < 1, True, False)

        ' When the grid has no current row, CurrentRow is Nothing and these reads would throw. The
        ' errors are suppressed, so the item fields and the stock display are then left as they
        ' were.
        On Error Resume Next
        If AddMode >= 1 Then
            itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
            itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
            ShowStock()
        End If
        On Error GoTo 0

        ' The buttons are refreshed after the controls are set, because ButtRefr reads AddMode and
        ' isCancel.Visible.
        ButtRefr()
        ' View mode needs no focus, and a disabled date picker is not focused.
        If AddMode = vbEmpty Then Exit Sub
        If vochdate.Enabled Then vochdate.Focus()
    End Sub

    ''' <summary>
    ''' Every button except Exit is disabled first. Each mode then re-enables only what it allows,
    ''' so no button keeps a stale state from the previous mode.
    ''' </summary>
    Private Sub ButtRefr()
        NewButton.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        SaveButton.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        PreviewButton.Enabled = False
        cmdPrev.Enabled = False
        cmdPrntPict.Enabled = False
        cmdNext.Enabled = False
        cmdCopy.Enabled = False
        cmdSwBranch.Enabled = False
        If AddMode = vbEmpty Then
            cmdSwBranch.Enabled = True
            NewButton.Enabled = AlowAdd
            ' A cancelled voucher, shown by the visible isCancel label, cannot be edited, deleted
            ' or printed.
            cmdEdt.Enabled = (AlowEdt And CurRec > 0 And isCancel.Visible = False)
            cmdDel.Enabled = (AlowDel And CurRec > 0 And isCancel.Visible = False)
            PreviewButton.Enabled = (AlowPrnt And (CurRec > 0 And isCancel.Visible = False))
            cmdPrntPict.Enabled = PreviewButton.Enabled
            ' InvoiceNumber is set by RefrForm when a purchase or sale links to this voucher. Such
            ' a voucher is locked against edit and delete, so RefrForm must run before this.
            If Len(Trim(InvoiceNumber.Text)) > 0 And CurRec > 0 Then
                cmdEdt.Enabled = False
                cmdDel.Enabled = False
            End If
            ' Copy needs only a loaded record and is allowed even for cancelled or linked
            ' vouchers.
            cmdCopy.Enabled = (CurRec > 0)
            SaveButton.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            SaveButton.Enabled = True
            cmdRev.Enabled = True
        End If
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click
        TabControl1.SelectedTab = TabPage1
        ' New works only from view mode. It sets add mode with no current record and leaves the
        ' form setup to InitReco.
        If AddMode = vbEmpty Then
            AddMode = vbNull
            CurRec = vbEmpty
            InitReco()
        End If
    End Sub

    Private Sub cmdEdt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdt.Click
        TabControl1.SelectedTab = TabPage1
        ' CurRec is not changed, so the loaded record is edited, and ActiForm keeps its party code
        ' locked.
        If AddMode = vbEmpty Then AddMode = vbNull
        ActiForm()
    End Sub

    Private Sub cmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim ans As Object
        Dim dtPd As Date
        Dim mPostDate As String = ""

        TabControl1.SelectedTab = TabPage1
        If AddMode = vbEmpty Then

            misErrors = vbEmpty
            dtPd = vochdate.Value
            ' The latest post date comes from adsetup. A blank result allows cancellation.
            ' Otherwise the voucher date must be later than it, and the two are compared as
            ' strings, so sDtQuery must give the same sortable format as postdate.
            mPostDate = getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adsetup ")
            If IsDBNull(mPostDate) Then
            ElseIf Len(Trim(mPostDate)) <= 0 Then
            ElseIf Format(dtPd, sDtQuery) > Trim(mPostDate) Then
            Else
                ans = MsgBox("Cannot delete transactions in Posted Period", , "WARNING")
                misErrors = misErrors + 1
            End If
            ' A voucher in a posted period stops here, before the confirmation prompt.
            If misErrors > 0 Then Exit Sub

            ans = MsgBox("Are You Sure, Cancel this document ?", vbYesNo, "Question")
            If ans = vbYes Then
                misErrors = vbEmpty
                mErrMessage = ""
                ' The cancel flag is set in three tables in order: stock lines (ictran), ledger
                ' lines (gltran), then the header (glmast). Each later update runs only if the
                ' previous exec_sql returned an empty message.
                mQuery = "Update ictran" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 "
                mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update gltran" & sYearTag & " set "
                    mQuery = mQuery & "iscancel=1 "
                    mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update glmast" & sYearTag & " set "
                    mQuery = mQuery & "iscancel=1,"
                    mQuery = mQuery & "cancuser='" & sUserId & "',"
                    ' The header also records who cancelled it and when, as text in yyyy/MM/dd
                    ' HH:mm form.
                    mQuery = mQuery & "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
                    mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If
                ' The link is removed only when every update succeeded.
                If Len(Trim(mErrMessage)) <= 0 Then RemoveGLLink(brancode.Text, vochtype.Text, vochno.Text)

                ' On failure the form stays on the voucher and shows the database message in
                ' txtMessage.
                If Len(Trim(mErrMessage)) > 0 Then
                    misErrors = misErrors + 1
                    txtMessage.Text = mErrMessage
                    MsgBox("Cancellation Failed ...... " & Trim(mErrMessage))
                    Exit Sub
                Else
                    MsgBox("Document Cancelled Seccessfully!")
                    vochno.Text = ""
                    ' After a successful cancel the form returns to view mode with no current
                    ' record, and InitReco resets the screen.
                    AddMode = vbEmpty : CurRec = vbEmpty
                    InitReco()
                    Exit Sub
                End If
            End If
        End If
    End Sub

End Class
