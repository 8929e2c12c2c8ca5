''' <summary>
''' Holds program-wide settings and the results that lookup dialogs leave behind, and starts the
''' program. Main records the startup path, sets up the connection and stops unless sConnSetup is 1.
''' It then opens the purchase order form for type POR.
''' </summary>
Module MainModule

    Public sYearTag As String = ""
    Public sDtQuery As String = "yyyy/MM/dd"
    Public sDTDefaultFMT As String = "yyyy/MM/dd"
    Public sYearFrom As Date = New Date(Today.Year, 1, 1)
    Public sPostDate As String = ""
    Public sSystChck As String = ""
    Public sStartupPath As String = ""
    Public sUserId As String = Environment.UserName
    Public sEdtdateAlow As Integer = 1
    Public sReportLimitDays As Integer = 0
    Public sSalesPers As Integer = 0
    Public sSperCode As String = ""
    ' Lookup results: HelpShow, FindUnInvoiced and ADPickDate leave the pick here.
    Public sHelpSele As Boolean = False
    Public sHelpText As String = ""
    Public SelectPickDate As Boolean = False
    Public sPickDate As Date

    Sub Main()
        sStartupPath = Application.StartupPath
        SetConnection()
        If sConnSetup <> 1 Then Exit Sub

        Dim MainForm As New PurchaseOrderUpdateForm
        MainForm.vochtype.Text = "POR"
        ' The form starts on the lowest branch code in adbranches.
        MainForm.brancode.Text = getitem(dsnCompType, dsnCompStr, "select min(brancode) from adbranches")
        Application.Run(MainForm)
    End Sub

End Module
