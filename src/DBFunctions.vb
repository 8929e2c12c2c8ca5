''' <summary>
''' Runs SQL against a Microsoft Access (OLE DB), MySQL or SQL Server database and reads the SQL
''' Server connection settings from a UDL file. Eight of the nine functions pick the provider the
''' same way: MSACCESS97 selects OLE DB, MYSQL the MySQL connector, and any other value SqlClient.
''' Each query function opens its own connection from the given string, does one piece of work and
''' closes it, so no connection is held between calls. Outcomes are reported through the module-wide
''' sDBFErr and sDBFErrMsg, which each routine resets on entry, and several string functions return
''' sDBFErrMsg itself. SetConnection fills dsnCompType and dsnCompStr in the form the other
''' functions take as conn_type and conn_str.
''' </summary>
Module DBFunctions


    ''' <summary>
    ''' Filled by SetConnection from Get_DSName, so after a failed open it holds the error message
    ''' rather than a server name.
    ''' </summary>
    Public sServerName As String
    ''' <summary>
    ''' Parsed from the User ID clause by SetConnection and only assigned when that clause is
    ''' present; the login sa is stored as dbo.
    ''' </summary>
    Public sServerUid As String
    ''' <summary>
    ''' Parsed from the Password clause by SetConnection; it keeps its earlier value, Nothing on
    ''' first run, when the clause is absent.
    ''' </summary>
    Public sServerPwd As String
    ''' <summary>
    ''' Filled by SetConnection from Get_DBName, so on a failed open it holds the error text.
    ''' </summary>
    Public sDBName As String
    Public sConnName As String = ""
    ''' <summary>
    ''' Set to MSSQL by SetConnection, which sends every function here down the SqlClient branch.
    ''' </summary>
    Public dsnCompType As String = ""
    ''' <summary>
    ''' UDL text with the Provider clause and line breaks removed, in the form the SqlClient branch
    ''' takes as conn_str.
    ''' </summary>
    Public dsnCompStr As String = ""
    Public sRelDTTM As String = ""
    ''' <summary>
    ''' 0 until SetConnection has read and parsed a UDL file, then 1; it stays 0 when the file is
    ''' missing.
    ''' </summary>
    Public sConnSetup As Integer = 0
    ''' <summary>
    ''' Shared error flag: 0 for success, 1 after invalid parameters or a caught failure. There is
    ''' one pair with sDBFErrMsg for the whole module and each routine resets it, so read it right
    ''' after the call it belongs to.
    ''' </summary>
    Public sDBFErr As Integer = 0
    ''' <summary>
    ''' Text of the last failure or "Invalid Parameters"; several functions also return it, and
    ''' Get_DSName and Get_DBName use it to carry their successful result.
    ''' </summary>
    Public sDBFErrMsg As String = ""

    ''' <summary>
    ''' Tests whether a connection string opens: it returns "" on success, otherwise the exception
    ''' text or "Invalid Parameters", with sDBFErr set to 1.
    ''' </summary>
    Function ChckConnection(ByVal conn_type, ByVal conn_str) As String
        Dim a_oleDBconn As OleDb.OleDbConnection

        Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection

        Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection

        ' Reset first so that a failure from an earlier call is not reported for this one.
        sDBFErr = 0
        sDBFErrMsg = ""

        ' Nothing counts as blank as well, since Trim and Len treat it as an empty string; a blank
        ' type or string stops the call before any provider is touched.
        If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
        End If

        If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
                a_oleDBconn = New OleDb.OleDbConnection
                a_oleDBconn.ConnectionString = conn_str
                Try
                    a_oleDBconn.Open()
                Catch ex As Exception
                    sDBFErr = 1
                    sDBFErrMsg = ex.Message
                End Try
                ' Close runs whether or not Open succeeded; closing a connection that never opened
                ' does nothing, so no extra check is needed.
                a_oleDBconn.Close()
            ElseIf conn_type = "MYSQL" Then ' MYSQL
                a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
                a_MySQLconn.ConnectionString = conn_str
                Try
                    a_MySQLconn.Open()
                Catch ex As Exception
                    sDBFErr = 1
                    sDBFErrMsg = ex.Message
                End Try
                a_MySQLconn.Close()
            Else ' MSSQL
                a_MSSQLconn = New SqlClient.SqlConnection
                a_MSSQLconn.ConnectionString = conn_str
                Try
                    a_MSSQLconn.Open()
                Catch ex As Exception
                    sDBFErr = 1
                    sDBFErrMsg = ex.Message
                End Try
                a_MSSQLconn.Close()
            End If
        End If

        ChckConnection = sDBFErrMsg

    End Function 'ChckConnection

    ''' <summary>
    ''' Returns the first column of the first row as a string. An empty result or a DBNull gives "",
    ''' and a failed open gives the error text, so only sDBFErr tells an error message apart from a
    ''' real value.
    ''' </summary>
    Function getitem(ByVal conn_type, ByVal conn_str, ByVal m_query) As String
         Dim a_oleDBconn As OleDb.OleDbConnection
         Dim a_oleDbadapter As OleDb.OleDbDataAdapter

         Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
         Dim a_MySQLadapter As MySql.Data.MySqlClient.MySqlDataAdapter

         Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection
         Dim a_MSSQLadapter As System.Data.SqlClient.SqlDataAdapter

         ' A fresh table for each call; Fill creates its columns from the query's result.
         Dim a_table As New DataTable("dtTable00")

         sDBFErr = 0
         sDBFErrMsg = ""

         If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
         End If

         If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
               a_oleDBconn = New OleDb.OleDbConnection
               a_oleDBconn.ConnectionString = conn_str
               Try
                  a_oleDBconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  ' The adapter is given the connection that is already open, so Fill uses it as
                  ' it is.
                  a_oleDbadapter = New OleDb.OleDbDataAdapter(m_query, a_oleDBconn)
                  a_oleDbadapter.SelectCommand.CommandType = CommandType.Text
                  ' CommandTimeout 0 means no time limit, so a long query blocks the caller until
                  ' it finishes.
                  a_oleDbadapter.SelectCommand.CommandTimeout = 0
                  ' Fill sits outside the Try, so a query error thrown here is not caught by this
                  ' function and reaches the caller.
                  a_oleDbadapter.Fill(a_table)
                  a_oleDBconn.Close()
                  If a_table.Rows.Count > 0 Then
                     If IsDBNull(a_table.Rows(0).Item(0)) Then
                        Return ""
                     Else
                        ' The Object value is converted by the As String return. Example: a
                        ' COUNT(*) of 42 comes back as "42".
                        Return a_table.Rows(0).Item(0)
                     End If
                  Else
                     Return ""
                  End If
               End If
            ElseIf conn_type = "MYSQL" Then ' MYSQL
               a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
               a_MySQLconn.ConnectionString = conn_str
               Try
                  a_MySQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MySQLadapter = New MySql.Data.MySqlClient.MySqlDataAdapter(m_query, a_MySQLconn)
                  a_MySQLadapter.SelectCommand.CommandType = CommandType.Text
                  a_MySQLadapter.SelectCommand.CommandTimeout = 0
                  a_MySQLadapter.Fill(a_table)
                  a_MySQLconn.Close()
                  If a_table.Rows.Count > 0 Then
                     If IsDBNull(a_table.Rows(0).Item(0)) Then
                        Return ""
                     Else
                        Return a_table.Rows(0).Item(0)
                     End If
                  Else
                     Return ""
                  End If
               End If
            Else ' MSSQL
               a_MSSQLconn = New SqlClient.SqlConnection
               a_MSSQLconn.ConnectionString = conn_str
               Try
                  a_MSSQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MSSQLadapter = New SqlClient.SqlDataAdapter(m_query, a_MSSQLconn)
                  a_MSSQLadapter.SelectCommand.CommandType = CommandType.Text
                  a_MSSQLadapter.SelectCommand.CommandTimeout = 0
                  a_MSSQLadapter.Fill(a_table)
                  a_MSSQLconn.Close()
                  If a_table.Rows.Count > 0 Then
                     If IsDBNull(a_table.Rows(0).Item(0)) Then
                        Return ""
                     Else
                        Return a_table.Rows(0).Item(0)
                     End If
                  Else
                     Return ""
                  End If
               End If
            End If
         End If

      ' Reached only when validation or Open failed, because every branch that opened returns
      ' above; the result is then the error text.
      getitem = sDBFErrMsg
    End Function

    ''' <summary>
    ''' Fills a DataTable from a SELECT. Invalid parameters, a failed open, or a statement that does
    ''' not start with SELECT all give back an empty table named dtTable00 with no columns.
    ''' </summary>
    Function getdata(ByVal conn_type, ByVal conn_str, ByVal m_query) As DataTable
         Dim a_oleDBconn As OleDb.OleDbConnection
         Dim a_oleDbadapter As OleDb.OleDbDataAdapter

         Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
         Dim a_MySQLadapter As MySql.Data.MySqlClient.MySqlDataAdapter

         Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection
         Dim a_MSSQLadapter As System.Data.SqlClient.SqlDataAdapter

         sDBFErr = 0
         sDBFErrMsg = ""

         Dim a_table As New DataTable("dtTable00")

         If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
         End If

         If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
               a_oleDBconn = New OleDb.OleDbConnection
               a_oleDBconn.ConnectionString = conn_str
               Try
                  a_oleDBconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_oleDbadapter = New OleDb.OleDbDataAdapter(m_query, a_oleDBconn)
                  a_oleDbadapter.SelectCommand.CommandType = CommandType.Text
                  ' Only text whose first six characters read SELECT, in any case, is filled;
                  ' anything else is never run, so use exec_sql for changes. Example: "select id
                  ' from t" fills, while "  select id" with leading spaces or a statement starting
                  ' WITH yields the empty table.
                  If Len(m_query) >= 6 And Left(m_query.toupper, 6) = "SELECT" Then
                     a_oleDbadapter.SelectCommand.CommandTimeout = 0
                     a_oleDbadapter.Fill(a_table)
                  End If
                  a_oleDBconn.Close()
               End If
            ElseIf conn_type = "MYSQL" Then ' MYSQL
               a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
               a_MySQLconn.ConnectionString = conn_str
               Try
                  a_MySQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MySQLadapter = New MySql.Data.MySqlClient.MySqlDataAdapter(m_query, a_MySQLconn)
                  a_MySQLadapter.SelectCommand.CommandType = CommandType.Text
                  If Len(m_query) >= 6 And Left(m_query.toupper, 6) = "SELECT" Then
                     a_MySQLadapter.SelectCommand.CommandTimeout = 0
                     a_MySQLadapter.Fill(a_table)
                  End If
                  a_MySQLconn.Close()
               End If
            Else ' MSSQL
               a_MSSQLconn = New SqlClient.SqlConnection
               a_MSSQLconn.ConnectionString = conn_str
               Try
                  a_MSSQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MSSQLadapter = New SqlClient.SqlDataAdapter(m_query, a_MSSQLconn)
                  a_MSSQLadapter.SelectCommand.CommandType = CommandType.Text
                  If Len(m_query) >= 6 And Left(m_query.toupper, 6) = "SELECT" Then
                     a_MSSQLadapter.SelectCommand.CommandTimeout = 0
                     a_MSSQLadapter.Fill(a_table)
                  End If
                  a_MSSQLconn.Close()
               End If
            End If
         End If

      getdata = a_table
    End Function

    ''' <summary>
    ''' Works like getdata, but the table first gets a RowId column. Even when nothing is filled,
    ''' the caller gets that one column with no rows.
    ''' </summary>
    Function getdataseq(ByVal conn_type, ByVal conn_str, ByVal m_query) As DataTable
         Dim a_oleDBconn As OleDb.OleDbConnection
         Dim a_oleDbadapter As OleDb.OleDbDataAdapter

         Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
         Dim a_MySQLadapter As MySql.Data.MySqlClient.MySqlDataAdapter

         Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection
         Dim a_MSSQLadapter As System.Data.SqlClient.SqlDataAdapter

         sDBFErr = 0
         sDBFErrMsg = ""

         Dim a_table As New DataTable("dtTable00")
         Dim SerialNo As New DataColumn

         With SerialNo
            .Caption = "SNo"
            .ColumnName = "RowId"
            ' The counter is typed Double, so RowId values read back as Double even though they
            ' are whole numbers.
            .DataType = GetType(System.Double)
            .AutoIncrement = True
            .AutoIncrementStep = 1
            .AutoIncrementSeed = 1
         End With
         ' Added before Fill, so RowId sits at index 0 with the query's columns after it, and
         ' AutoIncrement numbers the rows as Fill adds them. Example: three result rows get RowId
         ' 1, 2 and 3.
         a_table.Columns.Add(SerialNo)

         If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
         End If

         If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
               a_oleDBconn = New OleDb.OleDbConnection
               a_oleDBconn.ConnectionString = conn_str
               Try
                  a_oleDBconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_oleDbadapter = New OleDb.OleDbDataAdapter(m_query, a_oleDBconn)
                  a_oleDbadapter.SelectCommand.CommandType = CommandType.Text
                  If Len(m_query) >= 6 And Left(m_query.toupper, 6) = "SELECT" Then
                     a_oleDbadapter.SelectCommand.CommandTimeout = 0
                     a_oleDbadapter.Fill(a_table)
                  End If
                  a_oleDBconn.Close()
               End If
            ElseIf conn_type = "MYSQL" Then ' MYSQL
               a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
               a_MySQLconn.ConnectionString = conn_str
               Try
                  a_MySQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MySQLadapter = New MySql.Data.MySqlClient.MySqlDataAdapter(m_query, a_MySQLconn)
                  a_MySQLadapter.SelectCommand.CommandType = CommandType.Text
                  If Len(m_query) >= 6 And Left(m_query.toupper, 6) = "SELECT" Then
                     a_MySQLadapter.SelectCommand.CommandTimeout = 0
                     a_MySQLadapter.Fill(a_table)
                  End If
                  a_MySQLconn.Close()
               End If
            Else ' MSSQL
               a_MSSQLconn = New SqlClient.SqlConnection
               a_MSSQLconn.ConnectionString = conn_str
               Try
                  a_MSSQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MSSQLadapter = New SqlClient.SqlDataAdapter(m_query, a_MSSQLconn)
                  a_MSSQLadapter.SelectCommand.CommandType = CommandType.Text
                  If Len(m_query) >= 6 And Left(m_query.toupper, 6) = "SELECT" Then
                     a_MSSQLadapter.SelectCommand.CommandTimeout = 0
                     a_MSSQLadapter.Fill(a_table)
                  End If
                  a_MSSQLconn.Close()
               End If
            End If
         End If

      getdataseq = a_table
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows and returns "" on success, otherwise the error text.
    ''' </summary>
    Function exec_sql(ByVal conn_type, ByVal conn_str, ByVal m_query) As String
         Dim a_oleDBconn As OleDb.OleDbConnection
         Dim a_oleDBcmd As OleDb.OleDbCommand

         Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
         Dim a_MySQLcmd As MySql.Data.MySqlClient.MySqlCommand

         Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection
         Dim a_MSSQLcmd As System.Data.SqlClient.SqlCommand

         sDBFErr = 0
         sDBFErrMsg = ""

         If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
         End If

         If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
               a_oleDBconn = New OleDb.OleDbConnection
               a_oleDBconn.ConnectionString = conn_str
               Try
                  a_oleDBconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_oleDBcmd = New OleDb.OleDbCommand
                  a_oleDBcmd.Connection = a_oleDBconn
                  ' The text is sent as given, with no SELECT test, so any statement reaches the
                  ' server.
                  a_oleDBcmd.CommandText = m_query
                  a_oleDBcmd.CommandTimeout = 0
                  Try
                     a_oleDBcmd.ExecuteNonQuery()
                  Catch ex As Exception
                     ' A failure here sets only sDBFErrMsg and leaves sDBFErr at 0, so callers
                     ' must test the returned string rather than the flag to see a statement
                     ' error.
                     sDBFErrMsg = ex.Message
                  End Try
                  a_oleDBconn.Close()
               End If
            ElseIf conn_type = "MYSQL" Then ' MYSQL
               a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
               a_MySQLconn.ConnectionString = conn_str
               Try
                  a_MySQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MySQLcmd = New MySql.Data.MySqlClient.MySqlCommand
                  a_MySQLcmd.Connection = a_MySQLconn
                  a_MySQLcmd.CommandText = m_query
                  a_MySQLcmd.CommandTimeout = 0
                  Try
                     a_MySQLcmd.ExecuteNonQuery()
                  Catch ex As Exception
                     sDBFErrMsg = ex.Message
                  End Try
                  a_MySQLconn.Close()
               End If
            Else ' MSSQL
               a_MSSQLconn = New SqlClient.SqlConnection
               a_MSSQLconn.ConnectionString = conn_str
               Try
                  a_MSSQLconn.Open()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If sDBFErr <= 0 Then
                  a_MSSQLcmd = New SqlClient.SqlCommand
                  a_MSSQLcmd.Connection = a_MSSQLconn
                  a_MSSQLcmd.CommandText = m_query
                  a_MSSQLcmd.CommandTimeout = 0
                  Try
                     a_MSSQLcmd.ExecuteNonQuery()
                  Catch ex As Exception
                     sDBFErrMsg = ex.Message
                  End Try
                  a_MSSQLconn.Close()
               End If
            End If
         End If

      exec_sql = sDBFErrMsg
    End Function

    ''' <summary>
    ''' Reports whether any row of m_tablename meets m_cond. False also comes back on invalid
    ''' parameters or a failed open or query, and only sDBFErr tells these apart from "no match".
    ''' </summary>
    Function check_tranexist(conn_type, conn_str, m_tablename, m_cond) As Boolean
      Dim MtypeExist As Boolean = False
      Dim a_oleDBconn As System.Data.OleDb.OleDbConnection
      Dim a_oleDBcmd As OleDb.OleDbCommand
      Dim str As String
      Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
      Dim a_MySQLcmd As MySql.Data.MySqlClient.MySqlCommand
      Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection
      Dim a_MSSQLcmd As System.Data.SqlClient.SqlCommand

      sDBFErr = 0
      sDBFErrMsg = ""

      If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
         sDBFErr = 1
         sDBFErrMsg = "Invalid Parameters"
      End If

      If sDBFErr = 0 Then
         If conn_type = "MSACCESS97" Then ' MSACCESS97
            a_oleDBconn = New System.Data.OleDb.OleDbConnection
            a_oleDBconn.ConnectionString = conn_str
            Try
               a_oleDBconn.Open()
            Catch ex As Exception
               sDBFErr = 1
               sDBFErrMsg = ex.Message
            End Try
            If sDBFErr <= 0 Then
               Dim a_reader As OleDb.OleDbDataReader = Nothing
               str = ""
               ' The table name and condition are pasted into the SQL text unchanged, so m_cond
               ' must be a complete predicate. Example: orders and status = 'OPEN' give "select 1
               ' from orders where status = 'OPEN' ".
               str = "select 1 from " & m_tablename & " "
               str = str & "where " & m_cond & " "
               a_oleDBcmd = New OleDb.OleDbCommand
               a_oleDBcmd.Connection = a_oleDBconn
               a_oleDBcmd.CommandText = str
               Try
                  a_reader = a_oleDBcmd.ExecuteReader()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               ' The message, not the flag, gates the read; both are set together in the Catch
               ' above, so a failed ExecuteReader skips Read while a_reader is still Nothing.
               If Len(Trim(sDBFErrMsg)) <= 0 Then
                  ' One Read is enough: a first row proves a match, and the remaining rows are
                  ' never fetched.
                  If a_reader.Read Then
                     MtypeExist = True
                  End If
               End If
               ' The reader is closed before its connection, and the Nothing test covers the case
               ' where ExecuteReader threw.
               If a_reader IsNot Nothing Then
                  a_reader.Close()
               End If
               a_oleDBconn.Close()
            End If

         ElseIf conn_type = "MYSQL" Then ' MYSQL
            a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
            a_MySQLconn.ConnectionString = conn_str
            Try
               a_MySQLconn.Open()
            Catch ex As Exception
               sDBFErr = 1
               sDBFErrMsg = ex.Message
            End Try
            If sDBFErr <= 0 Then
               Dim a_reader As MySql.Data.MySqlClient.MySqlDataReader = Nothing
               str = ""
               str = "select 1 from " & m_tablename & " "
               str = str & "where " & m_cond & " "
               a_MySQLcmd = New MySql.Data.MySqlClient.MySqlCommand
               a_MySQLcmd.Connection = a_MySQLconn
               a_MySQLcmd.CommandText = str
               Try
                  a_reader = a_MySQLcmd.ExecuteReader()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If Len(Trim(sDBFErrMsg)) <= 0 Then
                  If a_reader.Read Then
                     MtypeExist = True
                  End If
               End If
               If a_reader IsNot Nothing Then
                  a_reader.Close()
               End If
               a_MySQLconn.Close()
            End If
         Else ' MSSQL
            a_MSSQLconn = New SqlClient.SqlConnection
            a_MSSQLconn.ConnectionString = conn_str
            Try
               a_MSSQLconn.Open()
            Catch ex As Exception
               sDBFErr = 1
               sDBFErrMsg = ex.Message
            End Try
            If sDBFErr <= 0 Then
               str = ""
               str = "select 1 from " & m_tablename & " "
               str = str & "where " & m_cond & " "
               a_MSSQLcmd = New SqlClient.SqlCommand
               a_MSSQLcmd.Connection = a_MSSQLconn
               a_MSSQLcmd.CommandText = str
               Dim a_reader As SqlClient.SqlDataReader = Nothing
               Try
                  a_reader = a_MSSQLcmd.ExecuteReader()
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               If Len(Trim(sDBFErrMsg)) <= 0 Then
                  If a_reader.Read Then
                     MtypeExist = True
                  End If
               End If
               If a_reader IsNot Nothing Then
                  a_reader.Close()
               End If
               a_MSSQLconn.Close()
            End If
         End If
      End If

      check_tranexist = MtypeExist
    End Function

    ''' <summary>
    ''' Opens the connection and returns its DataSource property, which on the SqlClient path is the
    ''' server named in the string. The value travels in sDBFErrMsg, so the result is either that
    ''' name or an error text, and sDBFErr says which.
    ''' </summary>
    Function Get_DSName(conn_type, conn_str) As String
         Dim a_oleDBconn As OleDb.OleDbConnection
         Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
         Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection

         sDBFErr = 0
         sDBFErrMsg = ""

         If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
         End If

         If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
               a_oleDBconn = New OleDb.OleDbConnection
               a_oleDBconn.ConnectionString = conn_str
               Try
                  a_oleDBconn.Open()
                  ' Read after Open inside the Try, so on failure the Catch overwrites it with the
                  ' exception message.
                  sDBFErrMsg = a_oleDBconn.DataSource
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               a_oleDBconn.Close()
            ElseIf conn_type = "MYSQL" Then ' MYSQL
               a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
               a_MySQLconn.ConnectionString = conn_str
               Try
                  a_MySQLconn.Open()
                  sDBFErrMsg = a_MySQLconn.DataSource
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               a_MySQLconn.Close()
            Else ' MSSQL
               a_MSSQLconn = New SqlClient.SqlConnection
               a_MSSQLconn.ConnectionString = conn_str
               Try
                  a_MSSQLconn.Open()
                  sDBFErrMsg = a_MSSQLconn.DataSource
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               a_MSSQLconn.Close()
            End If
         End If

      Get_DSName = sDBFErrMsg
    End Function

    ''' <summary>
    ''' Follows the same pattern as Get_DSName but returns the Database property, the catalog in use
    ''' once the connection is open.
    ''' </summary>
    Function Get_DBName(conn_type, conn_str) As String
         Dim a_oleDBconn As OleDb.OleDbConnection
         Dim a_MySQLconn As MySql.Data.MySqlClient.MySqlConnection
         Dim a_MSSQLconn As System.Data.SqlClient.SqlConnection

         sDBFErr = 0
         sDBFErrMsg = ""

         If Len(Trim(conn_type)) <= 0 Or Len(Trim(conn_str)) <= 0 Then
            sDBFErr = 1
            sDBFErrMsg = "Invalid Parameters"
         End If

         If sDBFErr = 0 Then
            If conn_type = "MSACCESS97" Then ' MSACCESS97
               a_oleDBconn = New OleDb.OleDbConnection
               a_oleDBconn.ConnectionString = conn_str
               Try
                  a_oleDBconn.Open()
                  sDBFErrMsg = a_oleDBconn.Database
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               a_oleDBconn.Close()
            ElseIf conn_type = "MYSQL" Then ' MYSQL
               a_MySQLconn = New MySql.Data.MySqlClient.MySqlConnection
               a_MySQLconn.ConnectionString = conn_str
               Try
                  a_MySQLconn.Open()
                  sDBFErrMsg = a_MySQLconn.Database
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               a_MySQLconn.Close()
            Else ' MSSQL
               a_MSSQLconn = New SqlClient.SqlConnection
               a_MSSQLconn.ConnectionString = conn_str
               Try
                  a_MSSQLconn.Open()
                  sDBFErrMsg = a_MSSQLconn.Database
               Catch ex As Exception
                  sDBFErr = 1
                  sDBFErrMsg = ex.Message
               End Try
               a_MSSQLconn.Close()
            End If
         End If

      Get_DBName = sDBFErrMsg
    End Function

    ''' <summary>
    ''' The parameterised path: the values stand in the query as @p0, @p1 and so on. A SELECT fills
    ''' the table; any other statement is executed, its error message left in sDBFErrMsg.
    ''' </summary>
    Function getdataparm(ByVal conn_type As String, ByVal conn_str As String, ByVal m_query As String, ByVal ParamArray m_values() As Object) As DataTable
         ' Typed against the Common base classes, so a single code path serves both providers
         ' after the constructor is chosen.
         Dim a_conn As Common.DbConnection
         Dim a_adapter As Common.DbDataAdapter
         Dim a_cmd As Common.DbCommand
         Dim a_table As New DataTable("dtTable00")

         sDBFErr = 0
         sDBFErrMsg = ""

         ' Only MYSQL is tested: any other value, MSACCESS97 included, builds a SqlClient
         ' connection, and unlike the other functions there is no blank-parameter check.
         If conn_type = "MYSQL" Then ' MYSQL
            a_conn = New MySql.Data.MySqlClient.MySqlConnection(conn_str)
            a_adapter = New MySql.Data.MySqlClient.MySqlDataAdapter
         Else ' MSSQL
            a_conn = New SqlClient.SqlConnection(conn_str)
            a_adapter = New SqlClient.SqlDataAdapter
         End If
         ' CreateCommand ties the command to this connection, so only its text, timeout and
         ' parameters need setting.
         a_cmd = a_conn.CreateCommand()
         a_cmd.CommandText = m_query
         a_cmd.CommandTimeout = 0
         ' Names follow the position in the array. Example: values 5 and "A" bind @p0 to 5 and @p1
         ' to "A"; with no values the loop runs zero times, since Length - 1 is -1.
         For cntr As Integer = 0 To m_values.Length - 1
            Dim a_parm As Common.DbParameter = a_cmd.CreateParameter()
            a_parm.ParameterName = "@p" & cntr
            a_parm.Value = m_values(cntr)
            a_cmd.Parameters.Add(a_parm)
         Next
         Try
            a_conn.Open()
            ' The text is trimmed and upper-cased before the six-character test, so leading spaces
            ' do not stop a SELECT, unlike in getdata.
            If Left(UCase(Trim(m_query)), 6) = "SELECT" Then
               a_adapter.SelectCommand = a_cmd
               a_adapter.Fill(a_table)
            Else
               ' Unlike exec_sql, a failure here also sets sDBFErr to 1; the returned table is
               ' then empty.
               a_cmd.ExecuteNonQuery()
            End If
         Catch ex As Exception
            sDBFErr = 1
            sDBFErrMsg = ex.Message
         End Try
         a_conn.Close()

      getdataparm = a_table
    End Function

    ''' <summary>
    ''' Loads the connection string from a UDL file under sStartupPath, strips it to a form
    ''' SqlClient takes, extracts the user and password, and looks up the server and database names.
    ''' </summary>
    Sub SetConnection()

      sDBFErr = 0
      sDBFErrMsg = ""
      sConnSetup = 0

      dsnCompType = "MSSQL"

      ' When the file is missing the user only sees a message box: sConnSetup stays 0 and nothing
      ' past dsnCompType is set.
      If System.IO.File.Exists(sStartupPath & "\myconnection.udl") = False Then
         MsgBox("Connection String File [MYCONNECTION.UDL] does not exist in current directory," & Chr(13) & "please copy the file and re-execute system!")
      Else
         dsnCompStr = System.IO.File.ReadAllText(sStartupPath & "\myconnection.udl")

         ' If MyConnection_Local.udl exists beside it, its text replaces the main file's entirely;
         ' the main file must still exist to reach this line.
         If System.IO.File.Exists(sStartupPath & "\MyConnection_Local.udl") Then dsnCompStr = System.IO.File.ReadAllText(sStartupPath & "\MyConnection_Local.udl")


         ' Keeps the text from the last Provider onward, which drops the UDL header lines; text
         ' without Provider makes LastIndexOf return -1 and Substring throw.
         dsnCompStr = dsnCompStr.Substring(dsnCompStr.LastIndexOf("Provider"))
         If dsnCompStr.StartsWith("Provider") Then
            ' Drops the Provider=...; clause itself, since SqlClient rejects a Provider keyword.
            ' Example: Provider=SQLOLEDB.1;User ID=u;Data Source=s becomes User ID=u;Data
            ' Source=s.
            dsnCompStr = dsnCompStr.Substring(dsnCompStr.IndexOf(";") + 1)
         End If
         ' Line breaks are removed rather than replaced with spaces, so a clause split across
         ' lines is joined back together.
         If dsnCompStr.Contains(Chr(13)) Then
            dsnCompStr = Trim(Replace(dsnCompStr, Chr(13), ""))
         End If
         If dsnCompStr.Contains(Chr(10)) Then
            dsnCompStr = Trim(Replace(dsnCompStr, Chr(10), ""))
         End If
         dsnCompStr = Trim(dsnCompStr)

         If dsnCompStr.Contains("User ID") Then
            ' 8 is the length of "User ID=", so the value starts just after the equals sign; it
            ' ends at the next semicolon, which must exist or Substring throws. Example: User
            ' ID=app;Data Source=s gives app.
            sServerUid = dsnCompStr.Substring(dsnCompStr.IndexOf("User ID=") + 8)
            sServerUid = sServerUid.Substring(0, sServerUid.IndexOf(";"))
         End If

         If sServerUid = "sa" Then
            sServerUid = "dbo"
         End If

         If dsnCompStr.Contains("Password") Then
            ' 9 is the length of "Password="; the value likewise needs a following semicolon.
            sServerPwd = dsnCompStr.Substring(dsnCompStr.IndexOf("Password=") + 9)
            sServerPwd = sServerPwd.Substring(0, sServerPwd.IndexOf(";"))
         End If

         ' Each lookup opens the connection once. On failure, sServerName or sDBName receives the
         ' error text instead of a name, and sDBFErr reflects Get_DBName, the last call.
         sServerName = Get_DSName(dsnCompType, dsnCompStr)
         sDBName = Get_DBName(dsnCompType, dsnCompStr)

         ' Set once parsing is done, whatever the lookups returned; sDBFErr shows whether the
         ' connection actually opened.
         sConnSetup = 1
      End If

    End Sub

End Module
