''' <summary>
''' Builds SQL text for inventory and ledger lookups, runs it through getdata or getdataparm, and
''' returns the resulting DataTable or a cost rate derived from it. Most queries skip rows whose
''' iscancel is positive, and several add sYearTag to the table name to choose a year-specific
''' table. Branch filters insert MBranList directly inside an IN clause, so callers must pass it
''' already formatted as a list. The two cost-rate functions run the same aggregation over ictran,
''' and the second one narrows it to a single voucher.
''' </summary>
Module ICModule
    ''' <summary>
    ''' Scratch buffer for SQL text, shared by the functions that use it. Each one rebuilds it from
    ''' the start before running it, so its contents only matter within one call.
    ''' </summary>
    Dim mQuery As String

    Public Function CalcCostRate(ByVal MBranList As String, ByVal m_itemcode As String) As Decimal

        CalcCostRate = 0
        Dim MCostAmnt As Double = 0
        Dim MCostQty As Double = 0
        ' The quantity is signed by drcrsign whatever its stored sign. For example, qty -10 with
        ' drcrsign 1 adds 10, and qty 5 with drcrsign -1 adds -5, for a net of 5.
        mQuery = "select sum(isnull(costamnt,0)) as costamnt,sum(abs(isnull(qty,0))*isnull(drcrsign,0)) as costqty "
        mQuery = mQuery & "from ictran" & sYearTag & " "
        mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
        mQuery = mQuery & "and itemcode='" & Replace(Trim(m_itemcode), "'", "''") & "' and brancode in(" & MBranList & ") "
        mQuery = mQuery & "and isnull(stcktran,0)>=1 "
        ' Only stock-affecting rows (stcktran of at least 1) with one of these voucher codes count
        ' toward cost.
        mQuery = mQuery & "and vochtype in('OP','IMP','PUR','PRT','INT') "

        Dim mTbl As DataTable
        mTbl = getdata(dsnCompType, dsnCompStr, mQuery)

        ' An aggregate without GROUP BY returns one row even when nothing matches. In that case
        ' both sums are NULL, so both totals stay 0.
        If mTbl.Rows.Count >= 1 Then
            If IsDBNull(mTbl.Rows(0).Item("costamnt")) Then
            Else
                MCostAmnt = Val(mTbl.Rows(0).Item("costamnt"))
            End If
            If IsDBNull(mTbl.Rows(0).Item("costqty")) Then
            Else
                MCostQty = Val(mTbl.Rows(0).Item("costqty"))
            End If
        End If

        ' Taking costamnt 500 and the net quantity 5 from the example above, calcDiv receives 500
        ' and 5. Unlike GetCostRate, the result is not rounded here.
        CalcCostRate = calcDiv(MCostAmnt, MCostQty)

    End Function

    Public Function GetCostRate(ByVal MBranList As String, ByVal m_itemcode As String, ByVal m_vochtype As String, ByVal m_vochno As String) As Decimal

        GetCostRate = 0
        Dim MCostAmnt As Double = 0
        Dim MCostQty As Double = 0
        mQuery = "select sum(isnull(costamnt,0)) as costamnt,sum(abs(isnull(qty,0))*isnull(drcrsign,0)) as costqty "
        mQuery = mQuery & "from ictran" & sYearTag & " "
        mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
        mQuery = mQuery & "and itemcode='" & Replace(Trim(m_itemcode), "'", "''") & "' and brancode in(" & MBranList & ") "
        mQuery = mQuery & "and isnull(stcktran,0)>=1 "
        mQuery = mQuery & "and vochtype in('OP','IMP','PUR','PRT','INT') "
        ' Both vochtype conditions apply, so a voucher type outside the list matches nothing and
        ' calcDiv receives 0 and 0. The values for @p0 and @p1 are passed to getdataparm in that
        ' order.
        mQuery = mQuery & "and vochtype=@p0 and vochno=@p1 "

        Dim mTbl As DataTable
        mTbl = getdataparm(dsnCompType, dsnCompStr, mQuery, m_vochtype, m_vochno)

        If mTbl.Rows.Count >= 1 Then
            If IsDBNull(mTbl.Rows(0).Item("costamnt")) Then
            Else
                MCostAmnt = Val(mTbl.Rows(0).Item("costamnt"))
            End If
            If IsDBNull(mTbl.Rows(0).Item("costqty")) Then
            Else
                MCostQty = Val(mTbl.Rows(0).Item("costqty"))
            End If
        End If

        ' The quotient is rounded to four decimal places, so 12.345678 becomes 12.3457.
        GetCostRate = Math.Round(calcDiv(MCostAmnt, MCostQty), 4)

    End Function

    Public Function GetCtrlItems() As DataTable
        GetCtrlItems = getdata(dsnCompType, dsnCompStr, "select * from icitemctrl" & sYearTag & " where (iscancel is null or iscancel<=0) order by ctrldesc ")
    End Function
    Public Function GetItemType() As DataTable
        GetItemType = getdata(dsnCompType, dsnCompStr, "select itemtypedesc from icitemTypes where (iscancel is null or iscancel<=0) order by itemtype")
    End Function
    Public Function GetRefItems(ByVal MItems As String) As DataTable
        GetRefItems = Nothing
        mQuery = "select * from icitems where (iscancel is null or iscancel<=0) "
        ' A blank or whitespace-only MItems drops the filter and returns every uncanceled item.
        ' Otherwise rows must match refitemcode, with single quotes doubled.
        If Len(Trim(MItems)) > 0 Then
            mQuery = mQuery & "and refitemcode='" & Replace(MItems, "'", "''") & "' "
        End If
        mQuery = mQuery & "order by itemdesc"
        GetRefItems = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetItems(ByVal MItems As String) As DataTable
        GetItems = Nothing
        mQuery = "select * from icitems where (iscancel is null or iscancel<=0) "
        ' As in GetRefItems, a blank MItems returns all uncanceled items, and any other value
        ' filters on itemcode.
        If Len(Trim(MItems)) > 0 Then
            mQuery = mQuery & "and itemcode='" & Replace(MItems, "'", "''") & "' "
        End If
        mQuery = mQuery & "order by itemdesc"
        GetItems = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetProfCtrs() As DataTable
        GetProfCtrs = getdata(dsnCompType, dsnCompStr, "select pctrcode,pctrdesc from glprofctrs where (iscancel is null or iscancel<=0) order by pctrdesc")
    End Function
    Public Function GetProjects() As DataTable
        GetProjects = getdata(dsnCompType, dsnCompStr, "select projcode,projdesc from glprojects where (iscancel is null or iscancel<=0) order by projdesc")
    End Function
    Public Function GetContractors(ByVal MBranList As String) As DataTable
        GetContractors = Nothing
        ' DISTINCT makes each branch and code pair appear once, even when many sales vouchers
        ' carry it.
        mQuery = "select distinct a.brancode,a.commcode2,b.acctdesc as commdesc2 "
        ' The left join keeps codes that have no matching glaccts row, and for those rows
        ' commdesc2 is NULL.
        mQuery = mQuery & "from (glmast a left join glaccts b on b.brancode=a.brancode and b.acctcode=a.commcode2) "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.commcode2 is not null "
        mQuery = mQuery & "and a.vochtype in('SLS','CSL','SRT','CSR') "
        mQuery = mQuery & "and a.brancode in(" & MBranList & ") "
        ' Codes made only of spaces are excluded along with NULL ones.
        mQuery = mQuery & "and len(ltrim(rtrim(isnull(a.commcode2,''))))>0 "
        ' Sorts by commdesc2, the third selected column.
        mQuery = mQuery & "order by 3 "
        GetContractors = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetSalePersons(ByVal MBranList As String) As DataTable
        'Pick from glaccts hence we need from where the branch is in the form to facilitate access for Admin from other branch
        GetSalePersons = Nothing
        mQuery = "select brancode,acctdesc,acctcode from glaccts" & sYearTag & " "
        mQuery = mQuery & "where (iscancel is null or iscancel<=0) and accttype='SALES PERSONS' "
        mQuery = mQuery & "and ctrldetl=2 and brancode in(" & MBranList & ") "
        ' When sSalesPers is 1 or more, the list is cut down to the single account sSperCode.
        If sSalesPers >= 1 Then
            mQuery = mQuery & "and acctcode='" & Replace(sSperCode, "'", "''") & "' "
        End If
        mQuery = mQuery & "order by acctdesc"
        GetSalePersons = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetBrands() As DataTable
        GetBrands = Nothing
        mQuery = "select brandcode,branddesc from ICItemBrands where (iscancel is null or iscancel<=0) "
        mQuery = mQuery & "order by branddesc "
        GetBrands = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetCategories() As DataTable
        GetCategories = Nothing
        mQuery = "select catecode,catedesc from icitemcate where (iscancel is null or iscancel<=0) "
        mQuery = mQuery & "order by catedesc "
        GetCategories = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetItemCtrls() As DataTable
        GetItemCtrls = getdata(dsnCompType, dsnCompStr, "select ctrlcode,ctrldesc from icitemctrl" & sYearTag & " where (iscancel is null or iscancel<=0) order by ctrldesc")
    End Function
    Public Function GetItemGroup(ByVal code) As DataTable
        GetItemGroup = getdata(dsnCompType, dsnCompStr, "select itemgroup from icitemgroup where (iscancel is null or iscancel<=0) order by itemgroup")
    End Function
    ''' <summary>
    ''' This overload returns the same list as the parameterless GetItemType.
    ''' </summary>
    Public Function GetItemType(ByVal code) As DataTable
        GetItemType = getdata(dsnCompType, dsnCompStr, "select itemtypedesc from icitemTypes where (iscancel is null or iscancel<=0) order by itemtype")
    End Function
    Public Function GetADText(ByVal MTextType As String) As DataTable
        GetADText = Nothing
        mQuery = "select texttype,textdesc from adtext "
        ' Only entries of the requested text type are returned, sorted by description.
        mQuery = mQuery & "where (iscancel is null or iscancel<=0) and texttype='" & Replace(MTextType, "'", "''") & "' "
        mQuery = mQuery & "order by textdesc"
        GetADText = getdata(dsnCompType, dsnCompStr, mQuery)
    End Function
    Public Function GetStockTypes() As DataTable

        ' Unlike the other lookups here, this query has no iscancel filter.
        mQuery = "select * from icstocktypes order by stocktypecode "
        GetStockTypes = getdata(dsnCompType, dsnCompStr, mQuery)

    End Function
    Public Function GetICLoca(ByVal MBranCode, ByVal MLocaCode) As DataTable

        GetICLoca = Nothing
        mQuery = "select * from icloca "
        mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
        ' Val turns empty or non-numeric input into 0, which drops that filter. Input "3" becomes
        ' brancode=3, and only the numeric value reaches the SQL.
        If Val(MBranCode) <> 0 Then mQuery = mQuery & "and brancode=" & Val(MBranCode) & " "
        If Val(MLocaCode) <> 0 Then mQuery = mQuery & "and locacode=" & Val(MLocaCode) & " "
        mQuery = mQuery & "order by locadesc"
        GetICLoca = getdata(dsnCompType, dsnCompStr, mQuery)

    End Function

End Module
