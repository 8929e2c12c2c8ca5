Imports System.Reflection

''' <summary>
''' What the tests share: an empty test database reached through SetConnection, the form opened
''' as Sub Main opens it, cells typed as a user types them, and a timer that answers the dialogs
''' a user action opens.
''' </summary>
Module TestHelpers
    Public Messages As New List(Of String)

    Sub ResetDatabase()
        sStartupPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "testdb")
        SetConnection()
        For Each mTable As String In {"glmast", "ictran", "gltran", "glaccts", "icitems", "icitemrate", "icloca", "icitembrands", "icunits", "adbranches", "adsetup"}
            Sql("delete from " & mTable)
        Next
        Messages.Clear()
        Sql("insert into adbranches values (1,'Main Branch','1 Harbour Road','Karachi','021-111','NTN-1'),(2,'North Branch','2 Hill Road','Lahore','042-222','NTN-2')")
        Sql("insert into glaccts values (1,'V001','Vendor One','Vendor Street','0300-1',null,0),(2,'V001','North Vendor','North Street','0300-2',null,0)")
    End Sub

    Sub Sql(ByVal query As String)
        Assert.Equal("", exec_sql(dsnCompType, dsnCompStr, query))
    End Sub

    Function Data(ByVal query As String) As DataTable
        Return getdata(dsnCompType, dsnCompStr, query)
    End Function

    Sub AddItem(ByVal code As String, ByVal unit As String, ByVal packsize As Double, ByVal wtpunit As Double, ByVal staxpct As Double, ByVal price As Double)
        Sql("insert into icitems(itemcode,refitemcode,itemdesc,pkngunit,staxpct,packsize,wtpunit,iscancel) values ('" & code & "','R-" & code & "','Item " & code & "','" & unit & "'," & staxpct & "," & packsize & "," & wtpunit & ",0)")
        Sql("insert into icitemrate values (1,'" & code & "'," & price & ",0)")
    End Sub

    ''' <summary>A stored order on branch 1 with one line of qty x rate per item.</summary>
    Sub AddOrder(ByVal vochno As String, ByVal vochdate As String, ParamArray lines() As String)
        Sql("insert into glmast(brancode,vochtype,vochno,vochdate,corrcode,prtyname,remarks,cartamnt,invdiscp,invdisca,roundamnt,iscancel) values (1,'POR','" & vochno & "','" & vochdate & "','V001','Vendor One','stored',0,0,0,0,0)")
        For i As Integer = 0 To lines.Length - 1
            Dim mLine As String() = lines(i).Split(" "c)
            Sql("insert into ictran(brancode,vochtype,vochno,tranno,vochdate,locacode,itemcode,itemdesc,pkngunit,qty,qtyc,qtyp,rate,amount,discpct,discamnt,staxpct,staxamnt,netamnt,invdiscp,invdisca,stcktran,drcrsign,iscancel) values (1,'POR','" & vochno & "'," & (i + 1) & ",'" & vochdate & "',0,'" & mLine(0) & "','Item " & mLine(0) & "','PCS'," & mLine(1) & ",0," & mLine(1) & "," & mLine(2) & "," & mLine(1) * mLine(2) & ",0,0,0,0," & mLine(1) * mLine(2) & ",0,0,0,1,0)")
        Next
    End Sub

    Function OpenForm(Optional ByVal vochno As String = "") As PurchaseOrderUpdateForm
        Dim mForm As New PurchaseOrderUpdateForm
        mForm.vochtype.Text = "POR"
        mForm.brancode.Text = "1"
        mForm.vochno.Text = vochno
        mForm.Show()
        Return mForm
    End Function

    ''' <summary>Types text into a cell of the current line and leaves the cell, as a user does.</summary>
    Sub TypeCell(ByVal grid As DataGridView, ByVal column As String, ByVal text As String)
        grid.CurrentCell = grid.CurrentRow.Cells(column)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    Sub PressKey(ByVal target As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
    End Sub

    Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Runs a user action; each responder answers the next modal dialog that opens, in order.
    ''' Every responder must have been used.
    ''' </summary>
    Sub Answer(ByVal action As Action, ParamArray responders() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(responders)
        Dim answered As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim tick As New Timer With {.Interval = 50}
        AddHandler tick.Tick, Sub()
                                  Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
                                  If dialog Is Nothing Then Exit Sub
                                  answered.Add(dialog)
                                  tick.Stop()
                                  Try
                                      If pending.Count = 0 Then Throw New Exception("Unexpected dialog " & dialog.Text & " " & MessageOf(dialog))
                                      pending.Dequeue()(dialog)
                                  Catch ex As Exception
                                      If failure Is Nothing Then failure = ex
                                      dialog.Close()
                                  End Try
                                  tick.Start()
                              End Sub
        tick.Start()
        Try
            action()
        Finally
            tick.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("Dialog answer failed", failure)
        Assert.Empty(pending)
    End Sub

    Function MessageOf(ByVal dialog As Form) As String
        Dim mField As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(mField Is Nothing, "", CStr(mField.GetValue(dialog)))
    End Function

    ''' <summary>Answers a message box with one of its buttons, keeping its text in Messages.</summary>
    Function Press(ByVal button As String) As Action(Of Form)
        Return Sub(dialog)
                   Messages.Add(MessageOf(dialog))
                   dialog.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
               End Sub
    End Function

    ''' <summary>Narrows a lookup list by typing, checks what it shows, and picks the first row.</summary>
    Function Pick(ByVal filter As String, Optional ByVal check As Action(Of DataGridView) = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   Dim mList As HelpForm = dialog
                   mList.txtFilter.Text = filter
                   If check IsNot Nothing Then check(mList.GridHelp)
                   mList.cmdOk.PerformClick()
               End Sub
    End Function

    Function CloseDialog(Optional ByVal check As Action(Of Form) = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   If check IsNot Nothing Then check(dialog)
                   dialog.Close()
               End Sub
    End Function

End Module

''' <summary>Each test starts on a clean test database and closes the forms it opened.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly TodayText As String = Format(Today, "yyyy-MM-dd")

    Public Sub New()
        ResetDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each mForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            mForm.Dispose()
        Next
    End Sub

End Class
