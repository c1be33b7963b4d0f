' Holds program-wide helpers: startup, a service-code prompt, registry-backed configuration, and a
' schema updater that brings a connected database in line with SQL scripts kept beside the
' executable. VerifyDatabase reads the main script once, then CreateNewTables and CreateNewIndexes
' each cut their own statements out of that same text. CreateNewTables asks GetDefaultFieldValue,
' VerifyTable and VerifyField whether each table, column and default already exist, and sends
' CREATE or ALTER statements when they don't. Stored procedure scripts run afterwards, one file at
' a time. All SQL goes through the helper passed in, and most failures are swallowed so the update
' keeps going.
Imports TCSecurity.TCSecurityHelper
Imports Microsoft.Win32
Imports TCData
Imports TCData.TCDataHelper
Imports System.IO
Imports System.Data.SqlClient

Module modGlobal
    ''' <summary>
    ''' Shared data helper for the program; the schema methods below take their own helper
    ''' parameter, also named data, which hides this field inside them.
    ''' </summary>
    Public data As New TCData.TCDataHelper
    ''' <summary>
    ''' Folder the executable starts from; every SQL script is looked up here.
    ''' </summary>
    Public CommonDataPath As String = Application.StartupPath
    ''' <summary>
    ''' Asks for the source database first; the archive window opens only after a connection.
    ''' </summary>
    Public Sub Main()
        ' ShowDialog blocks until the connection form closes; any result other than OK ends Main
        ' without starting the main window, so the program exits.
        If New frmDataConnect().ShowDialog() = DialogResult.OK Then Application.Run(New frmMain)
    End Sub
    ''' <summary>
    ''' Fixed prompt text; the overload below does the work.
    ''' </summary>
    Public Function ServiceCodeVerified() As Boolean
        Dim Message As String = "The following action requires authorization Please call us at (555) 010-0199 to complete this action"
        Return ServiceCodeVerified(Message)
    End Function
    Public Function ServiceCodeVerified(ByVal Message As String) As Boolean
        Try
            Dim m_Security As New TCSecurity.TCSecurityHelper
            Dim MyServiceCode As String = m_Security.GetServiceCode
            ' The machine identifier is the registry value named "4" under the registration key,
            ' shown to the user next to the service code.
            Dim MyMachineID As String = GetRegistryValue(Registry.LocalMachine, "SOFTWARE\\CyviNia\\TeraCash\\Registration", "4")
            ' The user sees the identifier and the plain service code and must type back the value
            ' CryptServiceCode derives from that code.
            Dim TempServiceCode As String = InputBox(Message & vbCrLf & "Service Code: " & MyMachineID & "-" & MyServiceCode, , , , )
            ' The reply is upper-cased before comparison, so the user's letter case is ignored;
            ' the helper's result is compared exactly as returned.
            If TempServiceCode.ToUpper <> m_Security.CryptServiceCode(MyServiceCode) Then Return False
            Return True
        Catch ex As Exception
            ' Any failure, including one from the security helper, is shown as the full exception
            ' text and counts as not verified.
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' No return type is declared, so the result is Object. A missing subkey makes OpenSubKey
    ''' return Nothing, the GetValue call then throws, and the catch returns ""; a missing value
    ''' under an existing key returns Nothing instead.
    ''' </summary>
    Public Function GetRegistryValue(ByVal RootKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal KeyName As String)
        Try
            Dim mkey As RegistryKey
            mkey = RootKey.OpenSubKey(SubKey, False)
            Dim value As Object
            value = mkey.GetValue(KeyName)
            mkey.Close()
            Return value
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetConfig(ByVal MyKey As String) As String
        Return GetConfig(MyKey, "")
    End Function
    Public Function GetConfig(ByVal MyKey As String, ByVal DefaultValue As String) As String
        Try
            ' Nothing compares equal to "" in Visual Basic string comparison, so a missing value
            ' and a missing key both fall through to the default.
            Dim ConfigValue As String = GetRegistryValue(Registry.LocalMachine, "SOFTWARE\\CyviNia\\TeraCash\\Configuration", MyKey)
            If ConfigValue = "" Then Return DefaultValue
            Return ConfigValue
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function
    Public Sub VerifyDatabase(ByVal data As TCDataHelper)
        VerifyDatabase(data, "CREATE TABLE", "ALTER TABLE")
    End Sub
    Public Sub VerifyDatabase(ByVal data As TCDataHelper, ByVal StartAt As String, ByVal EndAt As String)
        Try
            ' The main script is optional; without it only stored procedure scripts are
            ' considered.
            If IO.File.Exists(Path.Combine(CommonDataPath, "TeraCash.sql")) Then
                Dim MySR As New System.IO.StreamReader(System.IO.File.Open(Path.Combine(CommonDataPath, "TeraCash.sql"), FileMode.Open, FileAccess.Read))

                Dim strText As String = MySR.ReadToEnd
                MySR.Close()
                ' Tables are created or extended before indexes are added, since index statements
                ' refer to those tables. A failure in either is swallowed and the stored procedure
                ' step still runs.
                Try
                    'Update Database
                    CreateNewTables(data, strText)
                    CreateNewIndexes(data, strText)
                Catch ex As Exception
                End Try
            End If
            ' Dir with a pattern returns the first matching file name or "", so this only checks
            ' that at least one sp_*.sql file exists; CreateNewStoredProcs does its own listing.
            If Dir(Path.Combine(CommonDataPath, "sp_*.sql")) <> "" Then
                CreateNewStoredProcs(data)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Finds the default the main script declares for one column by scanning its ALTER TABLE lines;
    ''' CreateNewTables calls it once per field.
    ''' </summary>
    Private Function GetDefaultFieldValue(ByVal TableName As String, ByVal FieldName As String) As String
        Try
            Dim MySR As New System.IO.StreamReader(System.IO.File.Open(Path.Combine(CommonDataPath, "TeraCash.sql"), FileMode.Open, FileAccess.Read, FileShare.Read))
            Dim TableKey As String = "ALTER TABLE [" & TableName & "]"
            Dim GoKey As String = "GO"
            Dim strTextStream As String = MySR.ReadToEnd
            MySR.Close()
            ' The search runs from the first ALTER TABLE for this table to the last GO in the
            ' file. With no such ALTER TABLE, IndexOf gives -1, Substring throws and the exception
            ' goes back to the caller.
            strTextStream = strTextStream.Substring(strTextStream.IndexOf(TableKey))
            strTextStream = strTextStream.Substring(0, strTextStream.LastIndexOf(GoKey))
            Dim strSplitText() As String = Split(strTextStream, vbCrLf)

            For i As Integer = 0 To strSplitText.Length - 1
                strSplitText(i) = strSplitText(i).Trim

                ' Example line "ALTER TABLE [Orders] ADD CONSTRAINT [DF_Orders_Created] DEFAULT
                ' (getdate()) FOR [Created]": from DEFAULT, after the first "(" the text is
                ' "getdate()) FOR [Created]", and cutting at the last ")" leaves "getdate()". A
                ' default written as ((0)) comes back as "(0)".
                If strSplitText(i).IndexOf(TableKey) <> -1 And strSplitText(i).IndexOf(FieldName) <> -1 Then
                    Dim DefaultValue As String = strSplitText(i).Substring(strSplitText(i).IndexOf("DEFAULT"))
                    DefaultValue = DefaultValue.Substring(DefaultValue.IndexOf("(") + 1)
                    DefaultValue = DefaultValue.Substring(0, DefaultValue.LastIndexOf(")"))
                    Return DefaultValue
                End If
            Next
            ' No matching line gives Nothing, which callers' comparisons with "" treat as no
            ' default.
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Probes with a one-row SELECT sent through ExecuteNonQuery; the answer is whatever the helper
    ''' reports, and any exception counts as a missing table.
    ''' </summary>
    Private Function VerifyTable(ByVal data As TCDataHelper, ByVal TableName As String) As Boolean
        Try

            Dim SQL As String = "SELECT TOP 1 * FROM " & TableName
            If data.ExecuteNonQuery(data.GetConnectionString, SQL) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same probe as VerifyTable, selecting only the named column.
    ''' </summary>
    Private Function VerifyField(ByVal data As TCDataHelper, ByVal TableName As String, ByVal FieldName As String) As Boolean
        Try

            Dim SQL As String = "SELECT TOP 1 " & FieldName & " FROM " & TableName
            If data.ExecuteNonQuery(data.GetConnectionString, SQL) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Splits the script into CREATE TABLE statements, runs each whole, then walks each statement's
    ''' fields to add missing columns and defaults, translating types and defaults for MySQL ODBC.
    ''' </summary>
    Private Sub CreateNewTables(ByVal data As TCDataHelper, ByVal strText As String)

        ' With On Error Resume Next, a failing step such as a too-short field split moves on to
        ' the next statement instead of aborting, leaving earlier values in place.
        On Error Resume Next
        Dim ConnectionString As String = data.GetConnectionString

        Dim i As Integer
        Dim strValue As String
        Dim StartIndex As Integer
        Dim intLength As Integer
        Dim arrTableSQL() As String = {}
        strValue = "CREATE TABLE"
        ' Line breaks and tabs become spaces, so a field separator written as comma, line break,
        ' tab turns into a comma and two spaces; the field split below depends on that.
        strText = strText.Replace(vbCrLf, " ").Replace(vbTab, " ")
        While strText.Contains(strValue)
            ' The array starts empty with upper bound -1 and grows one slot per CREATE TABLE
            ' found.
            ReDim Preserve arrTableSQL(arrTableSQL.GetUpperBound(0) + 1)
            StartIndex = strText.IndexOf(strValue)
            strText = strText.Substring(StartIndex).Trim
            ' The statement ends just before the space ahead of the first "GO" after CREATE TABLE,
            ' or at the end of the text when no GO follows it.
            intLength = strText.IndexOf("GO") - 1
            If intLength < 0 Then intLength = strText.Length
            arrTableSQL(arrTableSQL.GetUpperBound(0)) = strText.Substring(0, intLength).Trim
            ' The remaining text starts at the space before GO, so the next search begins after
            ' this statement.
            strText = strText.Substring(intLength)
        End While

        ' Each full statement runs first and its result is not checked; for an existing table it
        ' fails, and the per-field pass below adds what is missing.
        For i = 0 To arrTableSQL.GetUpperBound(0)
            data.ExecuteNonQuery(ConnectionString, arrTableSQL(i))
        Next

        For i = 0 To arrTableSQL.GetUpperBound(0)
            Dim iCountDates As Integer = 0
            ' The table name is the text between the first [ and the next ], e.g. Orders from
            ' "CREATE TABLE [Orders] ( ...".
            Dim SQLTableName As String = arrTableSQL(i).Substring(arrTableSQL(i).IndexOf("[") + 1).Trim
            SQLTableName = SQLTableName.Substring(0, SQLTableName.IndexOf("]")).Trim
            ' The field list lies between the first "( " and the first " )".
            Dim SQLFields As String = arrTableSQL(i).Substring(arrTableSQL(i).IndexOf("( ") + 2).Trim
            SQLFields = SQLFields.Substring(0, SQLFields.IndexOf(" )")).Trim
            ' Example: "[Amount] [decimal](18, 4) NOT NULL,  [Name] ..." becomes "[Amount]
            ' [decimal](18|4) NOT_NULL;[Name] ...": two-space commas separate fields, single-space
            ' commas inside a size are protected, and NOT NULL stays one token.
            SQLFields = SQLFields.Replace(",  ", ";")
            SQLFields = SQLFields.Replace(", ", "|")
            SQLFields = SQLFields.Replace("NOT NULL", "NOT_NULL")
            Dim arrFields() As String = {}
            arrFields = SQLFields.Split(";")
            For x As Integer = 0 To arrFields.GetUpperBound(0)
                Dim arrField() As String
                Dim strField As String = arrFields(x).Trim
                ' Each field splits on spaces into name, type and null rule, e.g. [Amount],
                ' [decimal](18|4) and NOT_NULL.
                arrField = strField.Split(" ")
                Dim FieldName As String = arrField(0)
                Dim FieldType As String = arrField(1)
                Dim FieldLen As String = ""
                Dim FieldNull As String = arrField(2).Replace("_", " ")
                ' The size is moved out of the type: (18|4) gives FieldLen "18, 4" and FieldType
                ' "[decimal]"; it is wrapped back as "(18, 4)" below.
                If FieldType.Contains("(") Then
                    FieldLen = FieldType.Substring(FieldType.IndexOf("(") + 1)
                    FieldLen = FieldLen.Substring(0, FieldLen.IndexOf(")"))
                    FieldLen = FieldLen.Replace("|", ", ")
                    FieldType = FieldType.Substring(0, FieldType.IndexOf("("))
                End If
                Dim DefaultValue As String
                DefaultValue = GetDefaultFieldValue(SQLTableName, FieldName)

                Dim SQLCommand As String = ""

                ' For MySQL ODBC, brackets are removed so the statements built below use bare
                ' identifiers.
                Select Case data.LoginInfo.DatabaseType
                    Case TCDataHelper.eDataBaseType.MySqlOdbc
                        FieldName = FieldName.Replace("[", "")
                        FieldName = FieldName.Replace("]", "")
                        FieldType = FieldType.Replace("[", "")
                        FieldType = FieldType.Replace("]", "")
                End Select
                If FieldLen <> "" Then FieldLen = "(" & FieldLen & ")"
                ' When the table still doesn't exist after the full CREATE, it is created with
                ' just this field; the remaining fields then go through the ALTER path.
                If Not VerifyTable(data, SQLTableName) Then
                    Select Case data.LoginInfo.DatabaseType
                        Case TCDataHelper.eDataBaseType.MySqlOdbc
                            SQLCommand = "CREATE TABLE " & SQLTableName & " (" & FieldName & " " & FieldType & FieldLen & " " & FieldNull & ")"
                    End Select
                    Dim wasOK As Boolean = data.ExecuteNonQuery(data.GetConnectionString, SQLCommand)
                    If Not wasOK Then
                        ' Errors are only read into a local; nothing is reported and the loop
                        ' continues.
                        Dim strDebug As String = data.LastDataError.Message

                    End If
                End If
                ' Counts, per table, date columns with a default up to and including this one; the
                ' count restarts for each table and decides which date column may use NOW().
                If FieldType.Contains("date") And DefaultValue <> "" Then iCountDates += 1
                Dim DefaultTimeStamp As String = ""
                ' Missing column: an ADD statement is built, translated for MySQL ODBC or kept in
                ' the script's own form otherwise.
                If Not VerifyField(data, SQLTableName, FieldName) Then
                    Select Case True
                        Case data.LoginInfo.DatabaseType = TCDataHelper.eDataBaseType.MySqlOdbc
                            DefaultValue = DefaultValue.Replace("(", "")
                            DefaultValue = DefaultValue.Replace(")", "")
                            ' A date column becomes timestamp. With a getdate default, only the
                            ' table's first such column (count 1) gets DEFAULT NOW() and a
                            ' backfill time; later ones become datetime defaulting to '1900-01-01
                            ' 00:00:00'.
                            If FieldType.Contains("date") Then
                                FieldType = "timestamp"
                                If DefaultValue.ToLower = "getdate" Then
                                    If iCountDates = 1 Then
                                        DefaultValue = "NOW()"
                                        DefaultTimeStamp = Now.ToString("yyyy-MM-dd HH:mm:ss")
                                    Else
                                        FieldType = "datetime"
                                        DefaultValue = "'1900-01-01 00:00:00'"
                                    End If
                                End If
                            End If
                            ' Image columns become longblob with no default or null rule; money
                            ' becomes decimal(10,4).
                            If FieldType = "image" Then
                                FieldType = "longblob"
                                DefaultValue = ""
                                FieldNull = ""
                            End If
                            If FieldType = "money" Then
                                FieldType = "decimal"
                                FieldLen = "(10,4)"
                            End If
                            If DefaultValue = "" Then
                                SQLCommand = "ALTER TABLE " & SQLTableName & " ADD " & FieldName & " " & FieldType & FieldLen & " " & FieldNull
                            Else
                                SQLCommand = "ALTER TABLE " & SQLTableName & " ADD " & FieldName & " " & FieldType & FieldLen & " DEFAULT " & DefaultValue & " " & FieldNull
                            End If
                        Case Else
                            If DefaultValue = "" Then
                                SQLCommand = "ALTER TABLE " & SQLTableName & " ADD " & FieldName & " " & FieldType & FieldLen & " " & FieldNull
                            Else
                                ' Keeps the default in parentheses, so a script default of "(0)"
                                ' is sent as DEFAULT((0)).
                                SQLCommand = "ALTER TABLE " & SQLTableName & " ADD " & FieldName & " " & FieldType & FieldLen & " DEFAULT" & "(" & DefaultValue & ") " & FieldNull
                            End If
                    End Select
                    Dim wasOK As Boolean = data.ExecuteNonQuery(data.GetConnectionString, SQLCommand)
                    If Not wasOK Then
                        Dim strDebug As String = data.LastDataError.Message

                    ElseIf DefaultTimeStamp <> "" Then
                        ' After a NOW() timestamp column is added, rows holding the zero timestamp
                        ' get the time captured when the command was built.
                        wasOK = data.ExecuteNonQuery(data.GetConnectionString, "UPDATE " & SQLTableName & " SET " & FieldName & " = '" & DefaultTimeStamp & "' WHERE " & FieldName & " = '0000-00-00 00:00:00'")
                        If Not wasOK Then
                            Dim strDebug As String = data.LastDataError.Message

                        End If
                    End If
                Else
                    ' Existing column: only its default is applied, and only when the script
                    ' declares one.
                    If DefaultValue <> "" Then
                        ' The constraint name uses the bare field name, e.g. table Orders and
                        ' field [Total] give DF_Orders_Total.
                        Dim ConstraintName As String = FieldName.Replace("[", "")
                        ConstraintName = ConstraintName.Replace("]", "")
                        Select Case data.LoginInfo.DatabaseType
                            Case TCDataHelper.eDataBaseType.MySqlOdbc
                                DefaultValue = DefaultValue.Replace("(", "")
                                DefaultValue = DefaultValue.Replace(")", "")
                                ' An existing date column is redefined with CHANGE COLUMN as NOT
                                ' NULL: the first getdate column defaults to CURRENT_TIMESTAMP,
                                ' any other date column becomes datetime defaulting to '1900-01-01
                                ' 00:00:00'.
                                If FieldType.Contains("date") Then

                                    DefaultValue = DefaultValue.Replace("(", "")
                                    DefaultValue = DefaultValue.Replace(")", "")
                                    FieldType = "timestamp"
                                    If DefaultValue.ToLower = "getdate" Then
                                        If iCountDates = 1 Then
                                            DefaultValue = "NOW()"
                                            DefaultTimeStamp = Now.ToString("yyyy-MM-dd HH:mm:ss")
                                            SQLCommand = "ALTER TABLE " & SQLTableName & " CHANGE COLUMN " & FieldName & " " & FieldName & " TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP"
                                        Else
                                            FieldType = "datetime"
                                            DefaultValue = "'1900-01-01 00:00:00'"
                                            SQLCommand = "ALTER TABLE " & SQLTableName & " CHANGE COLUMN " & FieldName & " " & FieldName & " " & FieldType & " NOT NULL DEFAULT " & DefaultValue

                                        End If
                                    Else
                                        FieldType = "datetime"
                                        DefaultValue = "'1900-01-01 00:00:00'"
                                        SQLCommand = "ALTER TABLE " & SQLTableName & " CHANGE COLUMN " & FieldName & " " & FieldName & " " & FieldType & " NOT NULL DEFAULT " & DefaultValue
                                    End If
                                Else
                                    ' Other columns get ALTER COLUMN SET DEFAULT; an image column
                                    ' empties its default, so the check below sends nothing.
                                    If FieldType = "image" Then
                                        FieldType = "longblob"
                                        DefaultValue = ""
                                        FieldNull = ""
                                        SQLCommand = "ALTER TABLE " & SQLTableName & " ALTER COLUMN " & FieldName & " SET DEFAULT " & DefaultValue
                                    Else
                                        SQLCommand = "ALTER TABLE " & SQLTableName & " ALTER COLUMN " & FieldName & " SET DEFAULT " & DefaultValue
                                    End If
                                End If
                            Case Else
                                ' Other database types add a named default constraint; if that
                                ' name already exists the statement fails and the error is only
                                ' read into a local.
                                SQLCommand = "ALTER TABLE " & SQLTableName & " ADD CONSTRAINT DF_" & SQLTableName & "_" & ConstraintName & " DEFAULT" & "(" & DefaultValue & ") FOR " & FieldName
                        End Select
                        If DefaultValue <> "" Then
                            Dim wasOK As Boolean = data.ExecuteNonQuery(data.GetConnectionString, SQLCommand)
                            If Not wasOK Then
                                Dim strDebug As String = data.LastDataError.Message

                            ElseIf DefaultTimeStamp <> "" Then
                                wasOK = data.ExecuteNonQuery(data.GetConnectionString, "UPDATE " & SQLTableName & " SET " & FieldName & " = '" & DefaultTimeStamp & "' WHERE " & FieldName & " = '0000-00-00 00:00:00'")
                                If Not wasOK Then
                                    Dim strDebug As String = data.LastDataError.Message
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next


    End Sub
    ''' <summary>
    ''' Collects each CREATE NONCLUSTERED INDEX statement from the main script and runs it, adding a
    ''' filegroup clause except for MySQL.
    ''' </summary>
    Private Sub CreateNewIndexes(ByVal data As TCDataHelper, ByVal strText As String)
        On Error Resume Next

        Dim i As Integer
        Dim arrIndexSQL() As String = {}
        ' For MySQL each index ends at "GO". Otherwise the text is cut before WITH, and the
        ' filegroup is added back when the statement runs. An index without WITH ends at its "GO",
        ' and one without GO at the end of the text.
        Dim strValue As String = "CREATE NONCLUSTERED INDEX"
        strText = strText.Replace(vbCrLf, " ").Replace(vbTab, " ")
        While strText.Contains(strValue)
            Dim StartIndex As Integer
            Dim intLength As Integer
            ReDim Preserve arrIndexSQL(arrIndexSQL.GetUpperBound(0) + 1)
            StartIndex = strText.IndexOf(strValue)
            strText = strText.Substring(StartIndex).Trim
            If data.DataBaseType = TCDataHelper.eDataBaseType.MySql Then
                intLength = strText.IndexOf("GO") - 1
            Else
                intLength = strText.IndexOf("WITH")
            End If
            ' Example: in "CREATE NONCLUSTERED INDEX [IX_A] ON [T] ([A]) WITH (...) GO" WITH comes
            ' first, so the cut lands before it; when GO comes before WITH or WITH is absent, the
            ' cut moves to the space before GO.
            If intLength < 0 Or (strText.IndexOf("GO") > 0 And strText.IndexOf("GO") < intLength) Then intLength = strText.IndexOf("GO") - 1
            If intLength < 0 Then intLength = strText.Length
            arrIndexSQL(arrIndexSQL.GetUpperBound(0)) = strText.Substring(0, intLength).Trim
            strText = strText.Substring(intLength)
        End While
        For i = 0 To arrIndexSQL.GetUpperBound(0)
            Dim wasOK As Boolean
            If data.DataBaseType = TCDataHelper.eDataBaseType.MySql Then
                wasOK = data.ExecuteNonQuery(data.GetConnectionString, arrIndexSQL(i))
            Else
                ' A statement cut before WITH is sent as e.g. "CREATE NONCLUSTERED INDEX [IX_A] ON
                ' [T] ([A]) ON [PRIMARY]"; the script's WITH options are not included.
                wasOK = data.ExecuteNonQuery(data.GetConnectionString, arrIndexSQL(i) & " ON [PRIMARY]")
            End If
            If Not wasOK Then
                Dim strDebug As String = data.LastDataError.Message
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs every sp_*.sql script in CommonDataPath in the order Dir lists them, splitting each
    ''' into batches.
    ''' </summary>
    Sub CreateNewStoredProcs(ByVal data As TCDataHelper)
        On Error Resume Next
        Dim SPFile As String
        SPFile = Dir(Path.Combine(CommonDataPath, "sp_*.sql"))
        While SPFile <> ""
            Dim SPPath As String = Path.Combine(CommonDataPath, SPFile)
            Dim m_reader As StreamReader = New StreamReader(SPPath)
            Dim strText As String = m_reader.ReadToEnd
            m_reader.Close()
            ' Each batch ends at a line that holds only GO and runs on its own; the script fails when
            ' any batch fails.
            Dim strBatches() As String = System.Text.RegularExpressions.Regex.Split(strText, "^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline)
            Dim wasOK As Boolean = True
            For Each strBatch As String In strBatches
                ' Blank pieces, such as the text after a final GO, are skipped; later batches
                ' still run after one fails.
                If strBatch.Trim <> "" AndAlso Not data.ExecuteNonQuery(data.GetConnectionString, strBatch) Then wasOK = False
            Next
            If Not wasOK Then
                Dim strDebug As String = data.LastDataError.Message
            End If
            ' Scripts are deleted after they ran without an error, so each one runs only once on a
            ' machine and a failed one runs again next time. The exception is a machine whose name
            ' contains this string.
            If wasOK And Not Environment.MachineName.Contains("BUILDPC01") Then
                ' The read-only attribute is cleared first so Delete doesn't fail on a read-only
                ' script.
                IO.File.SetAttributes(SPPath, IO.FileAttributes.Normal)
                IO.File.Delete(SPPath)
            End If

            ' Dir() with no argument continues the listing begun at the top of the loop and
            ' returns "" after the last match; a Dir call with a pattern elsewhere during the loop
            ' would restart it.
            SPFile = Dir()
        End While
    End Sub
End Module
