Imports System.IO
Imports System.Text

''' <summary>One test a job of shared/JOBS.md, each started from its button or key.</summary>
Public Class JobTests
    Inherits FormTest

    <Fact>
    Public Sub Start_ConnectsAndOpensBrowsing()
        Assert.Equal(1, sConnSetup)
        Assert.Equal("erptest", sDBName)
        Assert.Equal("127.0.0.1,14330", sServerName)
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()
        Assert.True(mForm.NewButton.Enabled)
        Assert.True(mForm.cmdSwBranch.Enabled)
        Assert.False(mForm.SaveButton.Enabled)
        Assert.False(mForm.cmdEdt.Enabled)

        ' MyConnection_Local.udl is optional beside myconnection.udl.
        sStartupPath = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "po-start")).FullName
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "testdb", "myconnection.udl"), Path.Combine(sStartupPath, "myconnection.udl"), True)
        SetConnection()
        Assert.Equal({"1", "erptest"}, {CStr(sConnSetup), sDBName})
    End Sub

    <Fact>
    Public Sub NextAndPrevious_StepThroughTheBranchOrders()
        AddOrder("000001", TodayText, "IT1 3 10")
        AddOrder("000002", TodayText, "IT1 2 10", "IT2 5 4")
        Sql("update glmast set iscancel=1 where vochno='000001'")
        Sql("insert into glmast(brancode,vochtype,vochno,porno,iscancel) values (1,'PUR','000050','000002',0)")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()

        mForm.cmdNext.PerformClick()
        Assert.Equal("000001", mForm.vochno.Text)
        Assert.True(mForm.isCancel.Visible)
        mForm.cmdNext.PerformClick()
        Assert.Equal("000002", mForm.vochno.Text)
        Assert.False(mForm.isCancel.Visible)
        Assert.Equal("Vendor One", mForm.prtyname.Text)
        Assert.Equal("Vendor Street", mForm.address.Text)
        Assert.Equal(2, mForm.DataGridView1.Rows.Count)
        Assert.Equal("IT2", mForm.DataGridView1.Rows(1).Cells("itemcode").Value)
        Assert.Equal("40", mForm.tamount.Text)
        Assert.Equal("000050", mForm.InvoiceNumber.Text)
        mForm.cmdNext.PerformClick()
        Assert.Equal("000002", mForm.vochno.Text)
        mForm.cmdPrev.PerformClick()
        Assert.Equal("000001", mForm.vochno.Text)
    End Sub

    <Fact>
    Public Sub Find_LoadsThePickedOrder()
        AddOrder("000001", TodayText, "IT1 1 5")
        AddOrder("000002", TodayText, "IT1 2 5")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()
        Answer(Sub() mForm.cmdFind.PerformClick(), Pick("000002", Sub(list) Assert.Equal(1, list.Rows.Count)))
        Assert.Equal("000002", mForm.vochno.Text)
        Assert.Equal("10", mForm.tamount.Text)
        Assert.True(mForm.cmdEdt.Enabled)
    End Sub

    <Fact>
    Public Sub FindUninvoiced_ListsOnlyOrdersWithoutALiveInvoice()
        AddOrder("000001", TodayText, "IT1 1 5")
        AddOrder("000002", TodayText, "IT1 1 5")
        AddOrder("000003", TodayText, "IT1 1 5")
        Sql("insert into glmast(brancode,vochtype,vochno,porno,iscancel) values (1,'PUR','000050','000001',0),(1,'PUR','000051','000003',1),(2,'PUR','000052','000002',0)")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()
        Answer(Sub() mForm.cmdViewUnInvoiced.PerformClick(),
               Pick("", Sub(list) Assert.Equal({"000002", "000003"}, list.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("vochno").Value)))))
        Assert.Equal("000002", mForm.vochno.Text)
        Assert.True(mForm.cmdEdt.Enabled)
    End Sub

    <Fact>
    Public Sub SwitchBranch_ReloadsOnThePickedBranch()
        AddOrder("000001", TodayText, "IT1 1 5")
        Sql("insert into glmast(brancode,vochtype,vochno,vochdate,corrcode,iscancel) values (2,'POR','000001','" & TodayText & "','V001',0)")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        Assert.Equal("Vendor One", mForm.prtyname.Text)
        Answer(Sub() mForm.cmdSwBranch.PerformClick(), Pick("North"))
        Assert.Equal("2", mForm.brancode.Text)
        Assert.Equal("2 - North Branch", mForm.cmdSwBranch.Text)
        Assert.Equal("North Vendor", mForm.prtyname.Text)
        Assert.Equal(0, mForm.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Public Sub NewOrder_TwoItemsSavedAndReadBack()
        AddItem("IT1", "PCS", 12, 0, 17, 15.5)
        AddItem("IT2", "BOX", 12, 0, 0, 4)
        Sql("insert into icunits values ('B','BOX'),('P','PCS')")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()
        Dim mGrid As DataGridView = mForm.DataGridView1

        mForm.NewButton.PerformClick()
        Assert.Equal("**NEW**", mForm.vochno.Text)
        Answer(Sub() mForm.h_corrcode.PerformClick(), Pick("Vendor"))
        Assert.Equal("V001", mForm.corrcode.Text)
        mForm.BAdd1.PerformClick()
        TypeCell(mGrid, "itemcode", "IT1")
        TypeCell(mGrid, "qty", "12")
        mForm.BAdd1.PerformClick()
        Answer(Sub() TypeCell(mGrid, "itemcode", "?"), Pick("IT2"))
        TypeCell(mGrid, "qty", "30")
        mGrid.CurrentCell = mGrid.CurrentRow.Cells("pkngunit")
        Answer(Sub() PressKey(mGrid, Keys.F2), Pick("PCS"))
        Assert.Equal("337.62", mForm.nnetamnt.Text)
        mForm.SaveButton.PerformClick()

        Assert.Equal("000001", mForm.vochno.Text)
        Assert.False(mForm.SaveButton.Enabled)
        Dim mHeader As DataTable = Data("select corrcode,prtyname,iscancel from glmast where brancode=1 and vochtype='POR' and vochno='000001'")
        Assert.Equal("Vendor One", mHeader.Rows(0)!prtyname)
        Dim mLines As DataTable = Data("select tranno,itemcode,pkngunit,qty,qtyc,qtyp,rate,amount,staxamnt,netamnt from ictran where vochno='000001' order by tranno")
        Assert.Equal(2, mLines.Rows.Count)
        Assert.Equal({"IT1", "PCS", "12", "0", "12", "15.5", "186", "31.62", "217.62"}, mLines.Rows(0).ItemArray.Skip(1).Select(Function(v) CStr(v)))
        Assert.Equal({"IT2", "PCS", "30", "2", "6", "4", "120", "0", "120"}, mLines.Rows(1).ItemArray.Skip(1).Select(Function(v) CStr(v)))
    End Sub

    <Fact>
    Public Sub EditUndoAndSave_ReplaceTheStoredOrder()
        AddItem("IT1", "PCS", 12, 0, 0, 10)
        AddItem("IT3", "PCS", 12, 0, 0, 4)
        AddOrder("000001", TodayText, "IT1 3 10", "IT2 2 7")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        Dim mGrid As DataGridView = mForm.DataGridView1

        mForm.cmdEdt.PerformClick()
        Assert.True(mForm.corrcode.ReadOnly)
        mForm.remarks.Text = "changed"
        mForm.cmdRev.PerformClick()
        Assert.Equal("stored", mForm.remarks.Text)
        Assert.False(mForm.SaveButton.Enabled)

        mForm.cmdEdt.PerformClick()
        mGrid.CurrentCell = mGrid.Rows(1).Cells("itemcode")
        mForm.BDel1.PerformClick()
        mForm.BAdd1.PerformClick()
        Assert.Equal({"IT1", ""}, mGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("itemcode").Value))
        TypeCell(mGrid, "itemcode", "IT3")
        TypeCell(mGrid, "qty", "4")
        mGrid.CurrentCell = mGrid.Rows(0).Cells("qty")
        TypeCell(mGrid, "qty", "5")
        mForm.remarks.Text = "edited"
        mForm.SaveButton.PerformClick()
        Assert.Equal("edited", Data("select remarks from glmast where vochno='000001'").Rows(0)!remarks)
        Dim mLines As DataTable = Data("select itemcode,qty,amount,iscancel from ictran where vochno='000001' order by tranno")
        Assert.Equal({"IT1 5 50 0", "IT3 4 16 0"}, mLines.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
    End Sub

    <Fact>
    Public Sub Copy_SavesTheShownOrderUnderANewNumber()
        AddOrder("000001", TodayText, "IT1 3 10", "IT2 2 7")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        mForm.cmdCopy.PerformClick()
        Assert.Equal("**NEW**", mForm.vochno.Text)
        mForm.SaveButton.PerformClick()
        Assert.Equal("000002", mForm.vochno.Text)
        Dim mLines As DataTable = Data("select vochno,itemcode,qty,amount from ictran order by vochno,tranno")
        Assert.Equal({"000001 IT1 3 30", "000001 IT2 2 14", "000002 IT1 3 30", "000002 IT2 2 14"}, mLines.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        Assert.Equal("Vendor One", Data("select prtyname from glmast where vochno='000002'").Rows(0)!prtyname)
    End Sub

    <Fact>
    Public Sub Cancel_MarksTheOrderAndItsLinesCancelled()
        AddOrder("000001", TodayText, "IT1 3 10")
        Sql("insert into gltran(brancode,vochtype,vochno,tranno,iscancel) values (1,'POR','000001',1,0)")
        Sql("insert into glmast(brancode,vochtype,vochno,porno,iscancel) values (1,'PUR','000050','000001',1)")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        Answer(Sub() mForm.cmdDel.PerformClick(), Press("Yes"), Press("OK"))
        Assert.Equal({"Are You Sure, Cancel this document ?", "Document Cancelled Seccessfully!"}, Messages)
        Assert.Equal({"1", sUserId}, Data("select iscancel,cancuser from glmast where vochtype='POR'").Rows(0).ItemArray.Select(Function(v) CStr(v)))
        Assert.Equal(1L, Data("select iscancel from ictran").Rows(0)!iscancel)
        Assert.Equal(1L, Data("select iscancel from gltran").Rows(0)!iscancel)
        Assert.Equal("", Data("select porno from glmast where vochtype='PUR'").Rows(0)!porno)
        Assert.Equal("", mForm.vochno.Text)
        Assert.False(mForm.cmdDel.Enabled)
        Assert.True(mForm.NewButton.Enabled)
    End Sub

    <Fact>
    Public Sub PrintAndPrintPict_BuildThePurchaseOrderDocument()
        AddItem("IT1", "PCS", 12, 0, 0, 10)
        AddOrder("000001", TodayText, "IT1 3 10")
        Sql("update glmast set invdiscp=2,invdisca=0.6")
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        Dim mShown As Action(Of Form) = Sub(dialog)
                                            Dim mReport As ShowHTMLRpt = dialog
                                            Assert.Equal({"1", "POR", "000001"}, {mReport.brancode.Text, mReport.doctype.Text, mReport.docno.Text})
                                        End Sub

        Answer(Sub() mForm.PreviewButton.PerformClick(), CloseDialog(mShown))
        Dim mHtml As String = CallPrivate(mForm, "ConvertToHtmlFileTAX", 0)
        Assert.Contains("Main Branch", mHtml)
        Assert.Contains(">Purchase Order<", mHtml)
        Assert.Contains("POR - 1-000001", mHtml)
        Assert.Contains("Item IT1", mHtml)
        Assert.Matches("Value After Discount : (<[^>]*>|&nbsp;)*29.40<", mHtml)
        Assert.DoesNotContain("items_IT1.jpg", mHtml)

        Answer(Sub() mForm.cmdPrntPict.PerformClick(), CloseDialog(mShown))
        Assert.Contains("items_IT1.jpg", CallPrivate(mForm, "ConvertToHtmlFileTAX", 1))

        ' A line whose item is not in the item master prints too.
        AddOrder("000002", TodayText, "GONE 1 5")
        mForm = OpenForm("000002")
        Answer(Sub() mForm.cmdPrntPict.PerformClick(), CloseDialog())
        Assert.Contains("items_.jpg", CallPrivate(mForm, "ConvertToHtmlFileTAX", 1))
    End Sub

    <Fact>
    Public Sub ExportToExcel_WritesTheLines()
        AddOrder("000001", TodayText, "IT1 3 10", "IT2 2 7")
        Dim mFile As String = Path.Combine(Path.GetTempPath(), "po-export.xls")
        File.Delete(mFile)
        Dim mForm As PurchaseOrderUpdateForm = OpenForm("000001")
        Answer(Sub() mForm.ExportToExcelToolStripMenuItem.PerformClick(),
               Sub(dialog)
                   dialog.Controls.OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".xls")).Text = mFile
                   dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
               End Sub,
               Press("OK"))
        Assert.Equal("Export Process completed successfully!", Messages(0))
        Dim mText As String() = File.ReadAllLines(mFile, Encoding.GetEncoding(1254))
        Assert.Equal(3, mText.Length)
        Assert.StartsWith("itemcode" & vbTab & "refitemcode" & vbTab & "itemdesc", mText(0))
        Assert.StartsWith("IT1" & vbTab & vbTab & "Item IT1" & vbTab & "PCS" & vbTab & "3", mText(1))
    End Sub

    <Fact>
    Public Sub Close_FromTheToolbarAndBothMenus()
        Dim mForm As PurchaseOrderUpdateForm = OpenForm()
        mForm.cmdExt.PerformClick()
        Assert.True(mForm.IsDisposed)
        mForm = OpenForm()
        mForm.ExitToolStripMenuItem2.PerformClick()
        Assert.True(mForm.IsDisposed)
        mForm = OpenForm()
        mForm.ExitToolStripMenuItem.PerformClick()
        Assert.True(mForm.IsDisposed)
    End Sub

End Class
