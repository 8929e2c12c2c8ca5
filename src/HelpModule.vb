Module HelpModule

    ''' <summary>
    ''' Modal lookup list. Returns the picked row's value in m_retcol, or "" when the list is
    ''' closed without a pick; sHelpSele and sHelpText carry the same pick.
    ''' </summary>
    Function HelpShow(ByVal m_helptype As String, ByVal m_formname As String, ByVal m_text As String, ByVal m_retcol As String, ByVal m_brancode As Integer, ByVal m_extra As String) As String
        Dim HelpList As New HelpForm
        sHelpSele = False
        sHelpText = ""
        HelpList.ReturnColumn = m_retcol
        Select Case m_helptype
            Case "vochno"
                HelpList.HelpTable = getdataparm(dsnCompType, dsnCompStr, "select vochno,vochdate,prtyname from glmast where brancode=@p0 and vochtype=@p1 order by vochno", m_brancode, m_text)
            Case "acctcode"
                HelpList.HelpTable = getdataparm(dsnCompType, dsnCompStr, "select acctcode,acctdesc from glaccts where brancode=@p0 and (iscancel is null or iscancel<=0) order by acctcode", m_brancode)
                HelpList.txtFilter.Text = m_text
            Case "itemcode"
                HelpList.HelpTable = GetItems("")
            Case "refitemcode"
                HelpList.HelpTable = GetRefItems("")
            Case "unitcode"
                HelpList.HelpTable = getdata(dsnCompType, dsnCompStr, "select unitcode,unitdesc from icunits order by unitcode")
            Case "brancode"
                HelpList.HelpTable = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from adbranches order by brancode")
        End Select
        HelpList.ShowDialog()
        Return sHelpText
    End Function

    Function GetADBranches(ByVal m_brancode As String) As DataTable
        Return getdataparm(dsnCompType, dsnCompStr, "select * from adbranches where brancode=@p0", Val(m_brancode))
    End Function

    ''' <summary>
    ''' The next free number for the branch and type: one above the highest in glmast, as six
    ''' digits (000001), so numbers compared as text keep their order.
    ''' </summary>
    Function ChckGLVno(ByVal m_vochdate As Date, ByVal m_vochtype As String, ByVal m_brancode As String) As String
        Dim mLast As DataTable = getdataparm(dsnCompType, dsnCompStr, "select max(vochno) as vochno from glmast where brancode=@p0 and vochtype=@p1", Val(m_brancode), m_vochtype)
        Return Format(Val(mLast.Rows(0)!vochno & "") + 1, "000000")
    End Function

    ''' <summary>
    ''' Clears the link to a cancelled voucher: porno on the branch's PUR vouchers for a POR,
    ''' squoteno on its SLS vouchers for any other type.
    ''' </summary>
    Sub RemoveGLLink(ByVal m_brancode As String, ByVal m_vochtype As String, ByVal m_vochno As String)
        If m_vochtype = "POR" Then
            getdataparm(dsnCompType, dsnCompStr, "update glmast set porno='' where brancode=@p0 and vochtype='PUR' and porno=@p1", Val(m_brancode), m_vochno)
        Else
            getdataparm(dsnCompType, dsnCompStr, "update glmast set squoteno='' where brancode=@p0 and vochtype='SLS' and squoteno=@p1", Val(m_brancode), m_vochno)
        End If
    End Sub

End Module
