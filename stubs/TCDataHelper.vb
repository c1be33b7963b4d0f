' Stand-in for the TCData library (TCData.TCDataHelper). SQL Server and Oracle cannot be had here:
' every login goes to the MariaDB stand-in server through MySqlConnector. Each session runs with
' MariaDB's MSSQL mode added to sql_mode, and the few SQL Server forms that TCArchive sends and
' MariaDB lacks are rewritten before they run (see Translate).
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace TCData

    Public Class TCDataHelper

        Public Enum eDataBaseType
            SQLServer2000 = 1
            SQLServer2008 = 2
            Oracle = 3
            MySQL = 4
            MySqlOdbc = 5
        End Enum

        Public Structure eLoginInfo
            Public Server As String
            Public UserName As String
            Public Password As String
            Public Database As String
            Public UseTrustedConnection As Boolean
            Public DatabaseType As eDataBaseType
        End Structure

        ''' <summary>
        ''' The error of the last failed call.
        ''' </summary>
        Public Class eDataError
            Private ReadOnly m_Exception As Exception

            Public Sub New(ByVal ex As Exception)
                m_Exception = ex
            End Sub

            Public ReadOnly Property Message() As String
                Get
                    Return m_Exception.Message
                End Get
            End Property

            Public Function GetException() As Exception
                Return m_Exception
            End Function
        End Class

        ''' <summary>
        ''' The local socket that a trusted login connects over, as the operating-system user.
        ''' </summary>
        Private Const LocalSocket As String = "/run/mysqld/mysqld.sock"

        Public LoginInfo As eLoginInfo
        ''' <summary>
        ''' Seconds each command may run; 0 means no limit.
        ''' </summary>
        Public CommandTimeOut As Integer = 30
        Private m_LastDataError As eDataError

        Public ReadOnly Property DataBaseType() As eDataBaseType
            Get
                Return LoginInfo.DatabaseType
            End Get
        End Property

        Public ReadOnly Property LastDataError() As eDataError
            Get
                Return m_LastDataError
            End Get
        End Property

        ''' <summary>
        ''' "(local)", "(local)\INSTANCE" and "." name this machine. A trusted login uses the local
        ''' socket as the operating-system user with no password; any other uses UserName and
        ''' Password over TCP.
        ''' </summary>
        Public Function GetConnectionString() As String
            Dim Builder As New MySqlConnectionStringBuilder
            If LoginInfo.UseTrustedConnection Then
                Builder.Server = LocalSocket
                Builder.ConnectionProtocol = MySqlConnectionProtocol.UnixSocket
                Builder.UserID = Environment.UserName
            Else
                Dim Host As String = Split(LoginInfo.Server & "", "\")(0)
                If Host = "(local)" Or Host = "." Then Host = "localhost"
                Builder.Server = Host
                Builder.UserID = LoginInfo.UserName & ""
                Builder.Password = LoginInfo.Password & ""
            End If
            Builder.Database = LoginInfo.Database & ""
            Return Builder.ConnectionString
        End Function

        Public Function TestConnection() As Boolean
            Try
                Open(GetConnectionString()).Dispose()
                Return True
            Catch ex As Exception
                m_LastDataError = New eDataError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs SQL; Values fill the parameters @p0, @p1... False when it fails.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal ConnectionString As String, ByVal SQL As String, ByVal ParamArray Values() As Object) As Boolean
            Return ExecuteDataset(ConnectionString, SQL, Values) IsNot Nothing
        End Function

        ''' <summary>
        ''' Runs SQL and returns the rows of its last statement; Nothing when it fails.
        ''' </summary>
        Public Function ExecuteDataset(ByVal ConnectionString As String, ByVal SQL As String, ByVal ParamArray Values() As Object) As DataSet
            Try
                Using Connection As MySqlConnection = Open(ConnectionString)
                    Dim ds As New DataSet
                    For Each Statement As String In Translate(Connection, SQL)
                        ds = New DataSet
                        Dim Command As New MySqlCommand(Statement, Connection)
                        Command.CommandTimeout = CommandTimeOut
                        For i As Integer = 0 To Values.GetUpperBound(0)
                            Command.Parameters.AddWithValue("@p" & i, Values(i))
                        Next
                        Using Adapter As New MySqlDataAdapter(Command)
                            Adapter.Fill(ds)
                        End Using
                    Next
                    Return ds
                End Using
            Catch ex As Exception
                m_LastDataError = New eDataError(ex)
                Return Nothing
            End Try
        End Function

        Private Function Open(ByVal ConnectionString As String) As MySqlConnection
            Dim Connection As New MySqlConnection(ConnectionString)
            Connection.Open()
            Dim Command As New MySqlCommand("SET SESSION sql_mode = CONCAT(@@sql_mode, ',MSSQL')", Connection)
            Command.ExecuteNonQuery()
            Return Connection
        End Function

        ''' <summary>
        ''' The statements that stand for SQL on MariaDB: a date literal 'M/d/yyyy[ h:mm:ss[ AM|PM]]'
        ''' becomes 'yyyy-MM-dd HH:mm:ss'; SELECT TOP n becomes LIMIT n; DBCC SHRINKDATABASE (D)
        ''' optimizes every table of D; sp_msForEachTable runs its command for every table of the
        ''' login's database, where DBCC DBREINDEX ("T") optimizes T.
        ''' </summary>
        Private Function Translate(ByVal Connection As MySqlConnection, ByVal SQL As String) As List(Of String)
            Dim Statements As New List(Of String)
            Dim Found As Match = Regex.Match(SQL, "^\s*DBCC\s+SHRINKDATABASE\s*\(\s*(.+?)\s*\)\s*$", RegexOptions.IgnoreCase)
            If Found.Success Then
                For Each Table As String In GetTables(Connection, Found.Groups(1).Value)
                    Statements.Add("OPTIMIZE TABLE [" & Found.Groups(1).Value & "].[" & Table & "]")
                Next
                Return Statements
            End If
            Found = Regex.Match(SQL, "^\s*sp_msForEachTable\s+@COMMAND1\s*=\s*'(.*)'\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Found.Success Then
                For Each Table As String In GetTables(Connection, Connection.Database)
                    Dim Command As String = Found.Groups(1).Value.Replace("''", "'").Replace("?", Table)
                    Statements.Add(Regex.Replace(Command, "^\s*DBCC\s+DBREINDEX\s*\(\s*""(.+?)""\s*\)\s*$", "OPTIMIZE TABLE [$1]", RegexOptions.IgnoreCase))
                Next
                Return Statements
            End If
            SQL = Regex.Replace(SQL, "'(\d{1,2})/(\d{1,2})/(\d{4})(?: (\d{1,2}):(\d{2})(?::(\d{2}))?)?(?: ?([AP]M))?'", AddressOf IsoDate, RegexOptions.IgnoreCase)
            Statements.Add(Regex.Replace(SQL, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*?)\s*$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline))
            Return Statements
        End Function

        Private Function IsoDate(ByVal Found As Match) As String
            Dim Hour As Integer = Val(Found.Groups(4).Value)
            Dim Half As String = Found.Groups(7).Value.ToUpper
            If Half = "PM" And Hour < 12 Then Hour += 12
            If Half = "AM" And Hour = 12 Then Hour = 0
            Return String.Format("'{0}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}'", Found.Groups(3).Value, CInt(Found.Groups(1).Value), CInt(Found.Groups(2).Value), Hour, CInt(Val(Found.Groups(5).Value)), CInt(Val(Found.Groups(6).Value)))
        End Function

        Private Function GetTables(ByVal Connection As MySqlConnection, ByVal Database As String) As List(Of String)
            Dim Tables As New List(Of String)
            Dim Command As New MySqlCommand("SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = @p0 AND TABLE_TYPE = 'BASE TABLE'", Connection)
            Command.Parameters.AddWithValue("@p0", Database)
            Using Reader As MySqlDataReader = Command.ExecuteReader()
                While Reader.Read()
                    Tables.Add(Reader.GetString(0))
                End While
            End Using
            Return Tables
        End Function
    End Class
End Namespace
