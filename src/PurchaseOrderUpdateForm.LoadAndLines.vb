Partial Public Class PurchaseOrderUpdateForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub PurchaseOrderUpdateForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' This program has no rights table, so every record action is granted.
        AlowAdd = True
        AlowEdt = True
        AlowDel = True
        AlowPrnt = True
        mCurrDate = Today
        InitReco()
    End Sub

    ''' <summary>
    ''' While browsing, CurRec tells whether the branch/type/number shown exists; in add mode it
    ''' stays as cmdNew_Click set it.
    ''' </summary>
    Private Sub InitReco()
        If AddMode = vbEmpty Then
            ' Outside add mode, CurRec becomes vbNull when a glmast row matches the branch, type
            ' and number, and vbEmpty when none does. Branch text that is not numeric is passed as
            ' 0 by Val.
            CurRec = IIf(getdataparm(dsnCompType, dsnCompStr, "select 1 from glmast where brancode=@p0 and vochtype=@p1 and vochno=@p2", Val(brancode.Text), Trim(vochtype.Text), Trim(vochno.Text)).Rows.Count > 0, vbNull, vbEmpty)
        End If
        RefrForm()
        ActiForm()
    End Sub

    Private Sub PopulateDataGridView()
        ' With no blank new-row line in the grid, lines can only be added through BAdd1_Click.
        DataGridView1.AllowUserToAddRows = False
        mQuery = "select a.itemcode,b.refitemcode,a.itemdesc,a.pkngunit,a.qty,a.qtyc,a.qtyp,a.rate,a.amount,a.discpct,a.discamnt,"
        mQuery = mQuery & "a.staxpct,a.staxamnt,a.netamnt,a.invdiscp,a.invdisca "
        ' The left join keeps lines whose item is missing from icitems, with a null refitemcode.
        ' The table name is built from sYearTag rather than passed as a parameter.
        mQuery = mQuery & "from ictran" & sYearTag & " a left join icitems b on b.itemcode=a.itemcode "
        mQuery = mQuery & "where a.brancode=@p0 and a.vochtype=@p1 and a.vochno=@p2 order by a.tranno"
        DataGridView1.DataSource = getdataparm(dsnCompType, dsnCompStr, mQuery, Val(brancode.Text), Trim(vochtype.Text), Trim(vochno.Text))
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        ' Ending a cell edit and pressing F2 both run Datagridupdate1 on that row; only the first
        ' flag differs, and it is True for F2.
        Datagridupdate1(e.RowIndex, False, True)
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.F2 And DataGridView1.CurrentCell IsNot Nothing Then
            Datagridupdate1(DataGridView1.CurrentCell.RowIndex, True, True)
        End If
    End Sub

    Private Sub BAdd1_Click(sender As Object, e As EventArgs) Handles BAdd1.Click
        ' A new line starts blank: numbers 0 and text "", so the line arithmetic can read it.
        Dim mLines As DataTable = DataGridView1.DataSource
        ' DataSource holds a DataTable only after PopulateDataGridView has run; before that it is
        ' Nothing and NewRow fails.
        Dim mLine As DataRow = mLines.NewRow()
        For Each mCol As DataColumn In mLines.Columns
            mLine(mCol) = IIf(mCol.DataType Is GetType(String), "", 0)
        Next
        mLines.Rows.Add(mLine)
        ' With user-added rows off, the last grid row is the line just appended, so focus lands on
        ' its item code.
        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("itemcode")
    End Sub

    Private Sub BDel1_Click(sender As Object, e As EventArgs) Handles BDel1.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' The line's DataRow leaves the table, so a following Add-Row cannot bring it back.
        Dim mLines As DataTable = DataGridView1.DataSource
        Dim mLine As DataRowView = DataGridView1.CurrentRow.DataBoundItem
        mLines.Rows.Remove(mLine.Row)
        ' Totals are recalculated after a removal. An add needs no recalculation because a new
        ' line is all zeros.
        RefrTotal()
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' Type "PO" and number "125" suggest the file name "PO125.xls". Cancelling the dialog
        ' writes nothing.
        Dim ExportFile As New SaveFileDialog With {.Filter = "Excel (*.xls)|*.xls", .FileName = vochtype.Text & vochno.Text & ".xls"}
        If ExportFile.ShowDialog() = DialogResult.OK Then ExportToCsV(DataGridView1, ExportFile.FileName)
    End Sub

End Class
