''' <summary>The rules the jobs rest on, each reached through the form as a user reaches it.</summary>
Public Class RuleTests
    Inherits FormTest

    ''' <summary>
    ''' Opens an empty form, starts a new order and sets party code V001, the vendor that
    ''' ResetDatabase stores for branch 1, so that later saves find a valid party.
    ''' </summary>
    Private Function NewOrder() As PurchaseOrderUpdateForm
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()
        mForm.NewButton.PerformClick()
        mForm.corrcode.Text = "V001"
        Return mForm
    End Function

    ''' <summary>
    ''' Reads the named cells of one row as strings, in the order given, so a single Assert.Equal
    ''' can compare several columns at once.
    ''' </summary>
    Private Function Cells(ByVal line As DataGridViewRow, ParamArray columns() As String) As String()
        Return columns.Select(Function(c) CStr(line.Cells(c).Value)).ToArray()
    End Function

    <Fact>
    Public Sub LineRecalculation_AmountDiscountTaxNetAndRefusals()
        ' The arguments are code, unit PCS, pack size 12, weight per unit 0, sales tax 17% and
        ' price 15.5. The description and reference code come from AddItem's "Item " and "R-"
        ' prefixes.
        AddItem("IT1", "PCS", 12, 0, 17, 15.5)
        Dim mForm As PurchaseOrderUpdateForm = NewOrder()
        Dim mGrid As DataGridView = mForm.DataGridView1
        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "IT1")
        Assert.Equal({"Item IT1", "R-IT1", "15.5", "17"}, Cells(mGrid.CurrentRow, "itemdesc", "refitemcode", "rate", "staxpct"))
        TypeCell(mGrid, "qty", "12")
        TypeCell(mGrid, "discpct", "5")
        ' Amount is 12 × 15.5 = 186. The discount is expected as 9 rather than 9.3. Tax is 17% of
        ' 186 − 9 = 177, which is 30.09. Net is 177 + 30.09 = 207.09.
        Assert.Equal({"186", "9", "30.09", "207.09"}, Cells(mGrid.CurrentRow, "amount", "discamnt", "staxamnt", "netamnt"))

        ' A negative quantity or rate is refused: the line keeps its amounts.
        TypeCell(mGrid, "qty", "-3")
        Assert.Equal("186", CStr(mGrid.CurrentRow.Cells("amount").Value))
        ' Restores the quantity so that only the rate is at fault in the next check.
        TypeCell(mGrid, "qty", "12")
        TypeCell(mGrid, "rate", "-1")
        Assert.Equal("186", CStr(mGrid.CurrentRow.Cells("amount").Value))

        ' A second line is added so the unknown code is typed on a fresh row. The refusal shows in
        ' txtMessage and leaves a single space in itemdesc.
        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "NOPE")
        Assert.Equal("Invalid Code, please enter a valid one!", mForm.txtMessage.Text)
        Assert.Equal(" ", mGrid.CurrentRow.Cells("itemdesc").Value)
    End Sub

    <Fact>
    Public Sub PackSplit_ByUnitAndRebuiltFromPacksAndPieces()
        ' SQM item with 8 pieces per pack and 1.44 per pack. That gives 1.44 / 8 = 0.18 per piece.
        AddItem("SQ", "SQM", 8, 1.44, 0, 1)
        AddItem("BX", "BOX", 12, 0, 0, 1)
        AddItem("PC", "PCS", 12, 0, 0, 1)
        Dim mForm As PurchaseOrderUpdateForm = NewOrder()
        Dim mGrid As DataGridView = mForm.DataGridView1

        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "SQ")
        TypeCell(mGrid, "qty", "10")
        ' 10 / 1.44 gives 6 whole packs, which is 8.64. The remaining 1.36 / 0.18 = 7.56 comes to
        ' 8 pieces.
        Assert.Equal({"6", "8"}, Cells(mGrid.CurrentRow, "qtyc", "qtyp"))
        TypeCell(mGrid, "qtyp", "8")
        ' Rebuilt from packs and pieces: 6 × 1.44 + 8 × 0.18 = 10.08, not the 10 that was typed.
        Assert.Equal("10.08", CStr(mGrid.CurrentRow.Cells("qty").Value))

        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "BX")
        TypeCell(mGrid, "qty", "30")
        ' BOX with 12 per pack: 30 = 2 × 12 + 6.
        Assert.Equal({"2", "6"}, Cells(mGrid.CurrentRow, "qtyc", "qtyp"))

        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "PC")
        TypeCell(mGrid, "qty", "30")
        ' A PCS item is not split, so all 30 stay as pieces.
        Assert.Equal({"0", "30"}, Cells(mGrid.CurrentRow, "qtyc", "qtyp"))
        TypeCell(mGrid, "qtyc", "2")
        ' 2 packs of 12 plus the 30 pieces already there gives 54.
        Assert.Equal("54", CStr(mGrid.CurrentRow.Cells("qty").Value))
        TypeCell(mGrid, "qtyp", "6")
        ' 2 × 12 + 6 = 30, and the amount is 30 × rate 1.
        Assert.Equal({"30", "30"}, Cells(mGrid.CurrentRow, "qty", "amount"))
    End Sub

    <Fact>
    Public Sub Totals_InvoiceDiscountCartageAndRounding()
        ' Two stored lines, 1 × 100 and 2 × 100, giving line amounts 100 and 200.
        AddOrder("000001", TodayText, "IT1 1 100", "IT2 2 100")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        Dim mGrid As DataGridView = mForm.DataGridView1
        Assert.Equal({"3", "300", "300"}, {mForm.tqty.Text, mForm.tamount.Text, mForm.tnetamnt.Text})
        ' The stored order has to be put into edit mode before its totals can change.
        mForm.cmdEdt.PerformClick()

        mForm.invdiscp.Text = "10"
        Assert.Equal({"30", "270"}, {mForm.invdisca.Text, mForm.valafterdisc.Text})
        ' 10% is applied to each line: 10 of 100 and 20 of 200.
        Assert.Equal({"10", "20"}, {CStr(mGrid.Rows(0).Cells("invdisca").Value), CStr(mGrid.Rows(1).Cells("invdisca").Value)})
        mForm.cartamnt.Text = "20"
        mForm.roundamnt.Text = "0.5"
        ' 270 + cartage 20 + rounding 0.5 = 290.5.
        Assert.Equal("290.5", mForm.nnetamnt.Text)

        ' An amount without a percentage is spread over the lines by their share.
        mForm.invdiscp.Text = "0"
        mForm.invdisca.Text = "60"
        ' 60 of 300 is 20%, so line shares are 20 of 100 and 40 of 200.
        Assert.Equal({"20", "20", "40"}, {CStr(mGrid.Rows(0).Cells("invdiscp").Value), CStr(mGrid.Rows(0).Cells("invdisca").Value), CStr(mGrid.Rows(1).Cells("invdisca").Value)})
        ' 300 − 60 = 240, and the cartage and rounding still apply: 240 + 20 + 0.5 = 260.5.
        Assert.Equal({"240", "260.5"}, {mForm.valafterdisc.Text, mForm.nnetamnt.Text})
    End Sub

    <Fact>
    Public Sub Save_ChecksThenNumbersAndRenumbersTheLines()
        AddItem("IT1", "PCS", 12, 0, 0, 10)
        AddItem("IT2", "PCS", 12, 0, 0, 20)
        ' Stored order 000007 lets the next save be checked as one number higher.
        AddOrder("000007", TodayText, "IT1 1 10")
        Dim mForm As PurchaseOrderUpdateForm = NewOrder()
        Dim mGrid As DataGridView = mForm.DataGridView1

        ' Each refused save is answered with OK. Messages keeps the texts in order: no lines, then
        ' an empty party code, then a date one day before sYearFrom.
        Answer(Sub() mForm.SaveButton.PerformClick(), Press("OK"))
        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "IT1")
        mForm.corrcode.Text = ""
        Answer(Sub() mForm.SaveButton.PerformClick(), Press("OK"))
        mForm.corrcode.Text = "V001"
        mForm.vochdate.Value = sYearFrom.AddDays(-1)
        Answer(Sub() mForm.SaveButton.PerformClick(), Press("OK"))
        Assert.Equal({"No Child Transactions exist, save will not process further", "Invalid Party Code, Document cannot be Saved!", "Invalid Date"}, Messages)
        ' Only the header of 000007 is in glmast, so none of the refused saves wrote one.
        Assert.Equal(1, Data("select vochno from glmast").Rows.Count)

        mForm.vochdate.Value = Today
        mForm.BAdd1.PerformClick()
        ' Two clicks add two lines but only one gets a code. The stored lines still run 1 and 2
        ' with no gap.
        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "IT2")
        ' Called without Answer, so this save is expected to open no dialog.
        mForm.SaveButton.PerformClick()
        Assert.Equal("000008", mForm.vochno.Text)
        Assert.Equal({"1 IT1", "2 IT2"}, Data("select tranno,itemcode from ictran where vochno='000008' order by tranno").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))

        ' A line the table refuses (a code longer than the column) leaves the stored lines as they were.
        mForm.cmdEdt.PerformClick()
        mGrid.CurrentCell = mGrid.Rows(1).Cells("itemcode")
        TypeCell(mGrid, "itemcode", New String("X"c, 31))
        Answer(Sub() mForm.SaveButton.PerformClick(), Press("OK"))
        ' Both stored lines keep their codes and stay uncancelled.
        Assert.Equal({"1 IT1 0", "2 IT2 0"}, Data("select tranno,itemcode,iscancel from ictran where vochno='000008' order by tranno").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
    End Sub

    <Fact>
    Public Sub Cancel_PostedPeriodLinkedInvoiceAndCancelledOrders()
        AddOrder("000001", TodayText, "IT1 1 10")
        AddOrder("000002", TodayText, "IT1 1 10")
        ' Invoice 000050 refers to order 000002 through porno.
        Sql("insert into glmast(brancode,vochtype,vochno,porno,iscancel) values (1,'PUR','000050','000002',0)")
        ' A row dated today in adsetup puts the order's date in the posted period.
        Sql("insert into adsetup values ('" & Format(Today, "yyyy/MM/dd") & "')")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        ' With a pool of one connection, a query that kept its connection would stall the next one.
        dsnCompStr &= "Max Pool Size=1;Connect Timeout=2;"

        Answer(Sub() mForm.cmdDel.PerformClick(), Press("OK"))
        Assert.Equal({"Cannot delete transactions in Posted Period"}, Messages)
        ' The value comes back from the database as a Long, so 0L is compared.
        Assert.Equal(0L, Data("select iscancel from glmast where vochno='000001'").Rows(0)!iscancel)

        ' Once the period is open again the same form cancels it: the refusal is not carried over.
        Sql("delete from adsetup")
        ' Yes confirms the cancel and OK acknowledges the result.
        Answer(Sub() mForm.cmdDel.PerformClick(), Press("Yes"), Press("OK"))
        Assert.Equal(1L, Data("select iscancel from glmast where vochno='000001'").Rows(0)!iscancel)

        mForm.cmdNext.PerformClick()
        Assert.Equal("000001", mForm.vochno.Text)
        Assert.True(mForm.isCancel.Visible)
        ' A cancelled order shows isCancel, and edit, delete, preview and print are all disabled.
        Assert.Equal({False, False, False, False}, {mForm.cmdEdt.Enabled, mForm.cmdDel.Enabled, mForm.PreviewButton.Enabled, mForm.cmdPrntPict.Enabled})

        mForm.cmdNext.PerformClick()
        Assert.Equal("000050", mForm.InvoiceNumber.Text)
        ' An order already taken into an invoice can no longer be edited or deleted, but it can
        ' still be copied and previewed.
        Assert.Equal({False, False, True, True}, {mForm.cmdEdt.Enabled, mForm.cmdDel.Enabled, mForm.cmdCopy.Enabled, mForm.PreviewButton.Enabled})
    End Sub

    <Fact>
    Public Sub ShowStock_PerStoreUpToTheDocumentDate()
        AddItem("IT1", "PCS", 12, 0, 0, 10)
        Sql("insert into icloca values (1,1,'Main Store',0),(1,2,'Back Store',0)")
        Dim mDay As Func(Of Integer, String) = Function(days) Format(Today.AddDays(days), "yyyy-MM-dd")
        ' Main Store gets 10 in and 3 out. Three rows are left out: one cancelled, one not marked
        ' as stock, and one dated after today. Back Store gets 4 dated today.
        Sql("insert into ictran(brancode,vochtype,vochno,tranno,vochdate,locacode,itemcode,qty,drcrsign,stcktran,iscancel) values " &
            "(1,'PUR','1',1,'" & mDay(-5) & "',1,'IT1',10,1,1,0),(1,'SLS','2',1,'" & mDay(-2) & "',1,'IT1',3,-1,1,0)," &
            "(1,'PUR','3',1,'" & mDay(-1) & "',1,'IT1',100,1,1,1),(1,'PUR','4',1,'" & mDay(-1) & "',1,'IT1',50,1,0,0)," &
            "(1,'PUR','5',1,'" & mDay(10) & "',1,'IT1',7,1,1,0),(1,'PUR','6',1,'" & mDay(0) & "',2,'IT1',4,1,1,0)")
        Dim mForm As PurchaseOrderUpdateForm = NewOrder()
        mForm.BAdd1.PerformClick()
        TypeCell(mForm.DataGridView1, "itemcode", "IT1")
        Dim mStock As DataTable = mForm.GridStock.DataSource
        ' Expected Main Store 10 − 3 = 7, and Back Store 4, which shows that a line dated on the
        ' document date counts.
        Assert.Equal({"Main Store 7", "Back Store 4"}, mStock.Rows.Cast(Of DataRow).Select(Function(r) r!StoreName & " " & r!Stock))
    End Sub

End Class
