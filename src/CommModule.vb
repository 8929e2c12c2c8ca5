Imports System
Imports System.Data
Imports System.Data.DataTable
Imports System.IO

Module CommModule

    Public Function Calc_Divide(ByVal f_numeric1 As Double, ByVal f_numeric2 As Double) As Double
        ' Uses a non-short-circuit And, so a zero in either operand returns 0 rather than
        ' dividing: (6, 3) gives 2, (6, 0) gives 0 instead of Infinity, and (0, 5) gives 0.
        If f_numeric1 <> 0 And f_numeric2 <> 0 Then
            Calc_Divide = (f_numeric1 / f_numeric2)
        Else
            Calc_Divide = 0
        End If

    End Function
    Public Function calcDiv(ByVal f_numeric1 As Double, ByVal f_numeric2 As Double) As Double
        ' Applies the same zero rule as Calc_Divide, so either function gives identical results
        ' for the same inputs.
        If f_numeric1 <> 0 And f_numeric2 <> 0 Then
            calcDiv = (f_numeric1 / f_numeric2)
        Else
            calcDiv = 0
        End If

    End Function
    ''' <summary>
    ''' Reverses EncText by lowering each character code by 10, so "K" (75) becomes "A" (65); the
    ''' parameter is untyped, and ToString supplies its length.
    ''' </summary>
    Public Function DecText(ByVal mtext) As String
        Dim m_text As String = ""
        For cntr = 1 To mtext.ToString.Length
            m_text = CStr(m_text) & CStr(Chr(Asc(Mid(mtext, cntr, 1)) - 10))
        Next
        Return m_text
    End Function
    Public Function EncText(ByVal mtext) As String
        Dim m_text As String = ""
        For cntr = 1 To mtext.ToString.Length
            ' Raises each character code by 10, so "A" becomes "K"; DecText undoes it exactly.
            m_text = CStr(m_text) & CStr(Chr(Asc(Mid(mtext, cntr, 1)) + 10))
        Next
        Return m_text
    End Function

    Function EncPwd(ByVal m_pwd) As String
        Dim m_str As String = ""
        Dim lenc As Integer = Len(m_pwd)
        Dim i As Integer
        For i = 1 To lenc
            ' Upper-cases each character before adding 1, so "ab" becomes "BC" and case is lost:
            ' DecPwd("BC") returns "AB", not "ab".
            m_str = CStr(m_str) & CStr(Chr(Asc(UCase(Mid(m_pwd, i, 1))) + 1))
        Next
        Return m_str
    End Function

    Function DecPwd(ByVal m_pwd) As String
        Dim m_str As String = ""
        Dim lenc As Integer = Len(m_pwd)
        Dim i As Integer
        For i = 1 To lenc
            ' Also upper-cases before subtracting 1, so the input's case never affects the result.
            m_str = CStr(m_str) & CStr(Chr(Asc(UCase(Mid(m_pwd, i, 1))) - 1))
        Next
        Return m_str
    End Function

    Function ChckPerd(ByVal entrdate As String)
        ' A date passes only if it parses, is not before sYearFrom, is after sPostDate when that
        ' is set, and is before sSystChck when that is set. An equal date fails both of the last
        ' two checks. Each step runs only while the result is still True. The comparisons are
        ' between formatted strings, so they follow date order only if sDtQuery sorts
        ' chronologically.
        ChckPerd = IsDate(entrdate)
        If ChckPerd = True Then
            If Format(CDate(entrdate), sDtQuery) < Format(sYearFrom, sDtQuery) Then
                ChckPerd = False
            Else
                ChckPerd = True
            End If
        End If
        If (ChckPerd = True And Len(Trim(sPostDate)) <> 0) Then
            If Format(CDate(entrdate), sDtQuery) > Format(sPostDate, sDtQuery) Then
                ChckPerd = True
            Else
                ChckPerd = False
            End If
        End If

        If ChckPerd = True Then
            If Len(Trim(sSystChck)) > 0 Then
                If Format(CDate(entrdate), sDtQuery) < Format(sSystChck, sDtQuery) Then
                    ChckPerd = True
                Else
                    ChckPerd = False
                End If
            Else
                ChckPerd = True
            End If
        End If


    End Function

    Public Function GetProp(ByVal bran_code As Decimal, ByVal prop_name As String) As String
        ' Reloads the whole adconfig table on every call and returns the first matching row's
        ' value, or "" if none matches. Only prop_name is upper-cased, so stored property names
        ' must already be upper case to match.
        Dim PropData As DataTable = getdata(dsnCompType, dsnCompStr, "select * from adconfig")
        Dim RptCntr As Integer
        Dim m_propvalue As String = ""
        For RptCntr = 0 To PropData.Rows.Count - 1
            If Convert.ToDouble(bran_code) = Val(PropData.Rows(RptCntr)("brancode")) And UCase(prop_name) = PropData.Rows(RptCntr)("propname") Then
                m_propvalue = PropData.Rows(RptCntr)("propvalue")
                Exit For
            End If
        Next
        Return m_propvalue
    End Function

    Function GetElement(ByVal m_string As String, ByVal m_elementfm As String, ByVal m_elementto As String) As String
        If IsDBNull(m_string) Or IsDBNull(m_elementfm) Or IsDBNull(m_elementto) Then
            GetElement = ""
            Exit Function
        End If

        If Len(Trim(m_string)) <= 0 Or Len(Trim(m_elementfm)) <= 0 Or Len(Trim(m_elementto)) <= 0 Then
            GetElement = ""
            Exit Function
        End If

        ' The trimmed source must be longer than the start marker, or there is nothing to extract.
        If Len(Trim(m_string)) <= Len(Trim(m_elementfm)) Then
            GetElement = ""
            Exit Function
        End If

        If UCase(m_string).Contains(UCase(m_elementfm)) Then
            Dim LenFrom As Decimal = 0
            Dim LenTo As Decimal = 0
            Dim StrLen As Decimal = 0
            ' Both markers are found case-insensitively from the start of the string. For
            ' "NAME=BOB;" with markers "NAME=" and ";", LenFrom = 0 + 5 + 1 = 6 (the 1-based start
            ' for Mid), LenTo = 8, StrLen = 3, and Mid returns "BOB".
            LenFrom = (m_string.ToUpper.IndexOf(m_elementfm.ToUpper))
            LenFrom = LenFrom + Len(m_elementfm) + 1
            LenTo = (m_string.ToUpper.IndexOf(m_elementto.ToUpper))
            StrLen = LenTo - LenFrom + 1
            ' A missing end marker (IndexOf gives -1) or one found before the start marker yields
            ' "".
            If LenTo >= LenFrom Then
                Dim m_retstr As String = ""
                m_retstr = Mid(m_string, LenFrom, StrLen)
                Return m_retstr
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function

    Sub ExportToCsV(ByVal dGV As DataGridView, ByVal filename As String)

        Dim stOutput As String = ""
        Dim sHeaders As String = ""
        Dim cntr As Integer
        ' The header row uses each column's DataPropertyName, not its header text, and fields are
        ' separated by tabs, with a trailing tab on each line.
        For c As Integer = 0 To dGV.Columns.Count - 1
            sHeaders = sHeaders + dGV.Columns(c).DataPropertyName + vbTab
        Next
        stOutput += sHeaders + vbCrLf
        For cntr = 0 To dGV.RowCount - 1
            Dim stLine As String = ""
            For rCntr As Integer = 0 To dGV.Rows(cntr).Cells.Count - 1
                If rCntr = 0 Then
                    ' Only the first column is trimmed and cut to 10 characters.
                    stLine = stLine + Left(Trim(Convert.ToString(dGV.Rows(cntr).Cells(rCntr).Value)), 10) + vbTab
                Else
                    stLine = stLine + Convert.ToString(dGV.Rows(cntr).Cells(rCntr).Value) + vbTab
                End If

            Next
            stOutput += stLine + vbCrLf
        Next
        ' Encodes the text with code page 1254; FileMode.Create overwrites any existing file.
        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1254)
        Dim byData() As Byte = Enc.GetBytes(stOutput)
        Dim output As New FileStream(filename, FileMode.Create)

        Dim writer As New BinaryWriter(output)
        writer.Write(byData, 0, byData.Length)
        writer.Flush()
        writer.Close()
        output.Close()
        If File.Exists(filename) Then
            MsgBox("Export Process completed successfully!")
        End If

    End Sub
End Module
