' Saves a purchase order document and lets the user move between saved documents. The save
' validates the header, gives a new document a number, and inserts a bare glmast header row if
' none exists. It then fills in that header with an update, and replaces the ictran item lines by
' flagging the old ones, inserting the grid lines and deleting the flagged set. Browsing looks up
' the previous, next or chosen voucher number and reloads it through InitReco. The handlers share
' the form's AddMode and CurRec state and the mQuery and mErrMessage fields, and all table names
' carry the sYearTag suffix.
Imports MySql.Data.MySqlClient
Partial Public Class PurchaseOrderUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Line counter for the ictran rows of one save: reset to 0 before the grid loop and raised
    ''' once per kept row, so it becomes each row's tranno.
    ''' </summary>
    Dim mtranno As Integer

    Private Sub cmdsav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Dim tbl As DataTable

        ' Reloads the party name, address and phone from the account master for the entered
        ' corrcode, so the header stores the account's current details. If no account matches, the
        ' typed values are kept.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & MySqlHelper.EscapeString(corrcode.Text) & "' "
        tbl = getdata(dsnCompType, dsnCompStr, mQuery)

        If tbl.Rows.Count >= 1 Then
            prtyname.Text = IIf(IsDBNull(tbl.Rows(0).Item("acctdesc")), "", tbl.Rows(0).Item("acctdesc"))
            address.Text = IIf(IsDBNull(tbl.Rows(0).Item("address")), "", tbl.Rows(0).Item("address"))
            telno.Text = IIf(IsDBNull(tbl.Rows(0).Item("telno")), "", tbl.Rows(0).Item("telno"))
        End If

        ' Totals are refreshed before the checks and before cartamnt, invdisca, invdiscp and
        ' roundamnt are read into the header update below.
        RefrTotal()

        ' Each check only runs while misErrors is still zero, so the user sees just the first
        ' failing message, not a chain of them.
        misErrors = 0
        If misErrors <= 0 And IsDBNull(vochdate.Value) Then
            MsgBox("Date not properly entered!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' A header with no item lines is never saved; lines without an item code do not count.
        If misErrors <= 0 And DataGridView1.Rows.Cast(Of DataGridViewRow).All(Function(r) Len(Trim(r.Cells("itemcode").Value & "")) = 0) Then
            MsgBox("No Child Transactions exist, save will not process further", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And Len(Trim(corrcode.Text)) <= 0 Then
            MsgBox("Invalid Party Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If


        ' On any failure, focus goes back to the date field and nothing has been written to the
        ' database yet.
        If misErrors > 0 Then
            vochdate.Focus()
            Exit Sub
        End If

        txtMessage.Text = ""
        misErrors = 0
        mErrMessage = ""

        Dim mchkperd As Boolean
        ' A False from ChckPerd for the entered date stops the save before any write.
        mchkperd = ChckPerd(vochdate.Value)
        If Not mchkperd = True Then
            MsgBox("Invalid Date", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors > 0 Then Exit Sub

        txtMessage.Text = ""
        misErrors = 0
        mErrMessage = ""

        ' A blank number or the "**NEW**" marker means an unsaved document, so ChckGLVno supplies
        ' a number from the date, voucher type and branch before any row is keyed on it.
        If Len(Trim(vochno.Text)) <= 0 Or vochno.Text = "**NEW**" Then
            vochno.Text = ChckGLVno(vochdate.Value, vochtype.Text, brancode.Text)
        End If

        mQuery = "brancode=" & Val(brancode.Text) & " and  vochtype='" & MySqlHelper.EscapeString(Trim(vochtype.Text)) & "' "
        mQuery = mQuery & "and vochno='" & MySqlHelper.EscapeString(Trim(vochno.Text)) & "' "

        ' If the header already exists, nothing is inserted. Otherwise a bare row holding only the
        ' key, the cancel fields and the entry user and time is inserted. In both cases the update
        ' below fills the remaining columns, so new and existing documents share one path.
        If check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag, mQuery) = True Then
        Else
            mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,"
            mQuery = mQuery & "iscancel,cancuser,cancdttm,entruser,entrdttm) "
            mQuery = mQuery & "Values(" & Val(brancode.Text) & ",'" & MySqlHelper.EscapeString(vochtype.Text) & "',"
            mQuery = mQuery & "'" & MySqlHelper.EscapeString(Trim(vochno.Text)) & "',"
            ' entrdttm is written as, for example, 20240105 14:30, while updtdttm below uses the
            ' yyyy/MM/dd HH:mm layout.
            mQuery = mQuery & "0,'','','" & sUserId & "','" & Format(Now(), "yyyyMMdd HH:mm") & "'"
            mQuery = mQuery & ")"

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)

            ' exec_sql returns an error text; an empty or blank return is taken as success
            ' throughout this method.
            If Len(Trim(mErrMessage)) <= 0 Then
                CurRec = VariantType.Null
            Else
                MsgBox(mQuery & " - " & mErrMessage)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "Update glmast" & sYearTag & " Set "
            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            mQuery = mQuery & "squoteno='',"
            mQuery = mQuery & "porno='',"
            mQuery = mQuery & "corrcode='" & MySqlHelper.EscapeString(corrcode.Text) & "',"
            ' Single quotes are stripped before escaping, so a name typed as O'Neil is stored as
            ' ONeil. corrdesc and prtyname both take the prtyname text.
            mQuery = mQuery & "corrdesc='" & MySqlHelper.EscapeString(Trim(Replace(prtyname.Text, "'", ""))) & "',"
            mQuery = mQuery & "prtyname='" & MySqlHelper.EscapeString(Trim(Replace(prtyname.Text, "'", ""))) & "',"
            mQuery = mQuery & "address='" & MySqlHelper.EscapeString(Trim(Replace(address.Text, "'", ""))) & "',"
            mQuery = mQuery & "telno='" & MySqlHelper.EscapeString(Trim(Replace(telno.Text, "'", ""))) & "',"
            ' Val reads the leading number of the text and gives 0 for blank or non-numeric input,
            ' e.g. "12.5abc" becomes 12.5 and "" becomes 0.
            mQuery = mQuery & "cartamnt=" & Val(cartamnt.Text) & ","
            mQuery = mQuery & "invdisca=" & Val(invdisca.Text) & ","
            mQuery = mQuery & "invdiscp=" & Val(invdiscp.Text) & ","
            mQuery = mQuery & "roundamnt=" & Val(roundamnt.Text) & ","
            mQuery = mQuery & "remarks='" & MySqlHelper.EscapeString(Trim(Replace(remarks.Text, "'", ""))) & "',"
            mQuery = mQuery & "vatno='" & MySqlHelper.EscapeString(Trim(Replace(vatno.Text, "'", ""))) & "',"
            ' Saving always clears any cancellation on the header.
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            mQuery = mQuery & "updtuser='" & sUserId & "',"
            mQuery = mQuery & "updtdttm='" & Format(Now(), "yyyy/MM/dd HH:mm") & "' "
            mQuery = mQuery & "where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)

            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If
        ' Existing lines are flagged as cancelled before the new ones go in. The new lines carry
        ' iscancel=0, so the later delete removes only the old set. If the insert fails, the lines
        ' it got in are removed and the old lines unflagged again.
        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "update ictran" & sYearTag & " set iscancel=1 Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If


        Dim strInsIctran As String

        strInsIctran = ""

        If Len(Trim(mErrMessage)) <= 0 Then
            mtranno = 0
            ' Builds a single batch of semicolon-ended INSERT statements, one per grid row whose
            ' itemcode is non-blank. Rows with a null or blank item code are skipped without using
            ' up a line number. For example, the rows A, blank, B get tranno 1 and 2.
            For i As Integer = 0 To (DataGridView1.Rows.Count - 1)
                If Not IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) Then
                    If Len(Trim(DataGridView1.Rows(i).Cells("itemcode").Value)) <> 0 Then
                        mtranno = mtranno + 1

                        ' The values appended below must follow this column list position by
                        ' position; a column added here needs its value added at the same place in
                        ' the VALUES part.
                        strInsIctran = strInsIctran & "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                        strInsIctran = strInsIctran & "vochdate,locacode,itemcode,itemdesc,pkngunit,"
                        strInsIctran = strInsIctran & "qty,qtyc,qtyp,freeqty,rate,curramnt,exrate,amount,"
                        strInsIctran = strInsIctran & "discpct,discamnt,staxpct,staxamnt,othramnt,netamnt,amtbcomm2,"
                        strInsIctran = strInsIctran & "invdiscp,invdisca,"
                        strInsIctran = strInsIctran & "commpct,commamnt,commamnt2,"
                        strInsIctran = strInsIctran & "stcktran,calccost,costqty,costrate,costamnt,"
                        strInsIctran = strInsIctran & "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                        strInsIctran = strInsIctran & "trantype,iscancel) "

                        strInsIctran = strInsIctran & "Values(" & Val(brancode.Text) & ",'" & MySqlHelper.EscapeString(vochtype.Text) & "','" & MySqlHelper.EscapeString(vochno.Text) & "'," & mtranno & ","
                        strInsIctran = strInsIctran & "'" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
                        'locacode
                        strInsIctran = strInsIctran & "0,"

                        If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) Then
                            strInsIctran = strInsIctran & "'',"
                        Else
                            strInsIctran = strInsIctran & "'" & MySqlHelper.EscapeString(Trim(DataGridView1.Rows(i).Cells("itemcode").Value)) & "',"
                        End If

                        If IsDBNull(DataGridView1.Rows(i).Cells("itemdesc").Value) Then
                            strInsIctran = strInsIctran & "'',"
                        Else
                            strInsIctran = strInsIctran & "'" & MySqlHelper.EscapeString(CStr(DataGridView1.Rows(i).Cells("itemdesc").Value)) & "',"
                        End If

                        If IsDBNull(DataGridView1.Rows(i).Cells("pkngunit").Value) Then
                            strInsIctran = strInsIctran & "'',"
                        Else
                            strInsIctran = strInsIctran & "'" & MySqlHelper.EscapeString(Trim(DataGridView1.Rows(i).Cells("pkngunit").Value)) & "',"
                        End If

                        If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            ' Quantity is stored without its sign, so a grid value of -5 is saved
                            ' as 5. qtyc and qtyp keep their sign.
                            strInsIctran = strInsIctran & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                        End If

                        If IsDBNull(DataGridView1.Rows(i).Cells("qtyc").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("qtyc").Value) & ","
                        End If

                        If IsDBNull(DataGridView1.Rows(i).Cells("qtyp").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("qtyp").Value) & ","
                        End If

                        'freeqty
                        strInsIctran = strInsIctran & "0,"

                        If IsDBNull(DataGridView1.Rows(i).Cells("rate").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("rate").Value) & ","
                        End If

                        'curramnt
                        strInsIctran = strInsIctran & "0,"

                        'exrate
                        strInsIctran = strInsIctran & "0,"

                        If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                        End If

                        'discpct

                        If IsDBNull(DataGridView1.Rows(i).Cells("discpct").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("discpct").Value) & ","
                        End If

                        'discamnt

                        If IsDBNull(DataGridView1.Rows(i).Cells("discamnt").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("discamnt").Value) & ","
                        End If

                        'staxpct


                        If IsDBNull(DataGridView1.Rows(i).Cells("staxpct").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("staxpct").Value) & ","
                        End If

                        'staxamnt

                        If IsDBNull(DataGridView1.Rows(i).Cells("staxamnt").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("staxamnt").Value) & ","
                        End If

                        'othramnt
                        strInsIctran = strInsIctran & "0,"

                        'netamnt

                        If IsDBNull(DataGridView1.Rows(i).Cells("netamnt").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("netamnt").Value) & ","
                        End If

                        'amtbcomm2

                        If IsDBNull(DataGridView1.Rows(i).Cells("netamnt").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("netamnt").Value) & ","
                        End If


                        'invdiscp

                        If IsDBNull(DataGridView1.Rows(i).Cells("invdiscp").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("invdiscp").Value) & ","
                        End If

                        'invdisca
                        If IsDBNull(DataGridView1.Rows(i).Cells("invdisca").Value) Then
                            strInsIctran = strInsIctran & "0,"
                        Else
                            strInsIctran = strInsIctran & Val(DataGridView1.Rows(i).Cells("invdisca").Value) & ","
                        End If


                        'commpct,commamnt,commamnt2,
                        strInsIctran = strInsIctran & "0,"
                        strInsIctran = strInsIctran & "0,"
                        strInsIctran = strInsIctran & "0,"

                        'stcktran,calccost,costqty,costrate,costamnt,
                        strInsIctran = strInsIctran & "0,"
                        strInsIctran = strInsIctran & "0,"
                        strInsIctran = strInsIctran & "0,"
                        strInsIctran = strInsIctran & "0,"
                        strInsIctran = strInsIctran & "0,"

                        'drcrtype,drcrsign,drqty,dramount,crqty,cramount,
                        strInsIctran = strInsIctran & "'D',1,0,0,0,0,"

                        ' Lines go in with iscancel 0; this is what separates them from the old
                        ' lines flagged 1 above, both in the delete that follows and in the
                        ' failure cleanup.
                        strInsIctran = strInsIctran & "'ITEMS',0"
                        strInsIctran = strInsIctran & ");"

                    End If
                End If
            Next
        End If

        ' The empty-line check above keeps the batch from being empty.
        If Len(Trim(mErrMessage)) <= 0 And Len(Trim(strInsIctran)) > 0 Then
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, strInsIctran)
            If Len(Trim(mErrMessage)) > 0 Then
                ' The cleanup uses a parameterised statement: @p0, @p1 and @p2 take the voucher
                ' type, the number and the numeric branch code. Its first part removes the new
                ' unflagged lines and its second restores the flagged ones.
                getdataparm(dsnCompType, dsnCompStr, "Delete From ictran" & sYearTag & " Where iscancel=0 and vochtype=@p0 and vochno=@p1 and brancode=@p2; Update ictran" & sYearTag & " set iscancel=0 Where iscancel=1 and vochtype=@p0 and vochno=@p1 and brancode=@p2", vochtype.Text, vochno.Text, Val(brancode.Text))
                ' The message shows the whole INSERT batch followed by the error text.
                MsgBox(strInsIctran & " - " & mErrMessage)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then			' Deleting the cancelled lines
            mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mQuery & " - " & mErrMessage)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) > 0 Then
            misErrors += 1
            txtMessage.Text = mErrMessage
            MsgBox("Saving Failed ...... " & Trim(mErrMessage))
        Else
            ' After a good save, the document date is kept in mCurrDate and the form leaves add
            ' mode and redraws through RefrForm and ActiForm.
            mCurrDate = vochdate.Value

            AddMode = vbEmpty
            CurRec = VariantType.Null
            RefrForm()
            ActiForm()
        End If
    End Sub

    Private Sub cmdrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRev.Click
        ' Clears the current record and add mode and reloads through InitReco, dropping unsaved
        ' edits on screen.
        CurRec = VariantType.Empty
        AddMode = vbEmpty
        InitReco()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim mbillno As String

        TabControl1.SelectedTab = TabPage1
        mbillno = ""

        ' HelpShow returns the picked voucher number for this type and branch. A blank return
        ' leaves the form as it is.
        mbillno = HelpShow("vochno", Me.Name, vochtype.Text, "vochno", Val(brancode.Text), "")
        If Len(Trim(mbillno)) <> 0 Then
            vochno.Text = mbillno
            AddMode = vbEmpty
            InitReco()
        End If
    End Sub

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        Dim mbillno As String
        Dim tbl As DataTable
        Dim mdate As Date

        TabControl1.SelectedTab = TabPage1
        mbillno = ""
        ' Finds the greatest voucher number below the current one for this type and branch. The
        ' comparison is on the text of vochno, so order follows string ordering.
        mQuery = "select max(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and "
        mQuery = mQuery & "vochno<'" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
        ' A nonzero sReportLimitDays limits browsing to documents dated on or after that many days
        ' ago. For example, 30 allows only dates from the last 30 days; 0 turns the limit off.
        If Not sReportLimitDays = 0 Then
            mdate = Now.AddDays(-(sReportLimitDays))
            mQuery = mQuery & "and vochdate>='" & Format(mdate, sDtQuery) & "' "
        End If

        tbl = getdata(dsnCompType, dsnCompStr, mQuery)
        ' MAX over no matching rows still gives one row holding NULL. That NULL becomes an empty
        ' string below, and the empty-string check is what leaves the form unchanged.
        If tbl.Rows.Count <= 0 Then
            Exit Sub
        Else
            mbillno = IIf(IsDBNull(tbl.Rows(0).Item("vochno")) = True, "", tbl.Rows(0).Item("vochno"))
        End If

        If Len(Trim(mbillno)) <> 0 Then
            vochno.Text = mbillno
            AddMode = vbEmpty
            InitReco()
        End If

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim mbillno As String
        Dim tbl As DataTable
        Dim mdate As Date

        TabControl1.SelectedTab = TabPage1
        mbillno = ""
        ' Mirror of cmdPrev: the smallest voucher number above the current one, with the same date
        ' limit and the same NULL handling when there is no later document.
        mQuery = "select min(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and "
        mQuery = mQuery & "vochno>'" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "

        If Not sReportLimitDays = 0 Then
            mdate = Now.AddDays(-(sReportLimitDays))
            mQuery = mQuery & "and vochdate>='" & Format(mdate, sDtQuery) & "' "
        End If

        tbl = getdata(dsnCompType, dsnCompStr, mQuery)
        If tbl.Rows.Count <= 0 Then
            Exit Sub
        Else
            mbillno = IIf(IsDBNull(tbl.Rows(0).Item("vochno")) = True, "", tbl.Rows(0).Item("vochno"))
        End If

        If Len(Trim(mbillno)) <> 0 Then
            vochno.Text = mbillno
            AddMode = vbEmpty
            InitReco()
        End If
    End Sub

    Private Sub h_corrcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_corrcode.Click
        ' The account lookup only works while AddMode is 1 or more; otherwise clicking does
        ' nothing. The field takes the HelpShow return, and focus goes back to it.
        If AddMode >= 1 Then
            corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", Val(brancode.Text), "")
            corrcode.Focus()
        End If
    End Sub

    Private Sub corrcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles corrcode.KeyDown
        If AddMode >= 1 Then
            ' F2 in the party code field opens the same account lookup as the h_corrcode button,
            ' with the same AddMode check.
            If e.KeyCode = Keys.F2 Then
                corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", Val(brancode.Text), "")
                corrcode.Focus()
            End If
        End If
    End Sub

End Class
