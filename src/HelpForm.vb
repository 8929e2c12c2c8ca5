''' <summary>
''' The lookup list behind HelpShow and FindUnInvoiced: typing narrows the rows, Enter or a double
''' click picks one into sHelpSele / sHelpText and closes the list.
''' </summary>
Public Class HelpForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtFilter As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents GridHelp As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Friend WithEvents cmdOk As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' Filled by the caller before the form loads; while it stays Nothing, the grid is left empty.
    ''' </summary>
    Friend HelpTable As DataTable
    Friend ReturnColumn As String

    Public Sub New()
        Controls.Add(GridHelp)
        Controls.Add(txtFilter)
        Controls.Add(cmdOk)
        AcceptButton = cmdOk
        Size = New Size(700, 450)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' This also runs on Load, so the list first shows every row, since an empty filter matches all
    ''' of them. A row is kept when its cell values, joined with spaces, contain the trimmed filter
    ''' text in any case; "ab" keeps a row holding "CAB".
    ''' </summary>
    Private Sub txtFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged, Me.Load
        If HelpTable Is Nothing Then Exit Sub
        ' Clone copies only the columns, so each matching row can be imported into an empty table
        ' of the same shape.
        Dim mShown As DataTable = HelpTable.Clone()
        For Each mRow As DataRow In HelpTable.Rows
            If String.Join(" ", mRow.ItemArray).IndexOf(Trim(txtFilter.Text), StringComparison.OrdinalIgnoreCase) >= 0 Then mShown.ImportRow(mRow)
        Next
        GridHelp.DataSource = mShown
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click, GridHelp.CellDoubleClick
        ' With no current row nothing is picked, so sHelpSele keeps its earlier value.
        If GridHelp.CurrentRow Is Nothing Then Exit Sub
        sHelpText = GridHelp.CurrentRow.Cells(ReturnColumn).Value.ToString
        sHelpSele = True
        Close()
    End Sub

    Private Sub GridHelp_KeyDown(sender As Object, e As KeyEventArgs) Handles GridHelp.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key handled stops the grid from also acting on Enter before the row is
            ' picked.
            e.Handled = True
            cmdOk_Click(sender, e)
        End If
    End Sub

End Class

''' <summary>
''' The branch's uncancelled vouchers of one type that no uncancelled PUR of the branch links to through porno.
''' </summary>
Public Class FindUnInvoiced
    Inherits HelpForm

    Friend vochtype As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Top}
    Friend brancode As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Top}

    Public Sub New()
        Controls.Add(vochtype)
        Controls.Add(brancode)
        ReturnColumn = "vochno"
        Text = "Uninvoiced Orders"
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' brancode and vochtype must be filled before the dialog opens, and the table must be set
        ' before MyBase.OnLoad raises Load, which fills the grid.
        HelpTable = getdataparm(dsnCompType, dsnCompStr, "select a.vochno,a.vochdate,a.prtyname from glmast a where a.brancode=@p0 and a.vochtype=@p1 and (a.iscancel is null or a.iscancel<=0) and not exists(select 1 from glmast b where (b.iscancel is null or b.iscancel<=0) and b.brancode=a.brancode and b.vochtype='PUR' and b.porno=a.vochno) order by a.vochno", Val(brancode.Text), vochtype.Text)
        MyBase.OnLoad(e)
    End Sub

End Class
