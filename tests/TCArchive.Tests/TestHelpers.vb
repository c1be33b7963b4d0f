Imports System.Reflection
Imports TCArchive
Imports TCData

' The forms share modGlobal's data and the registry, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestHelpers

    ''' <summary>
    ''' A trusted login to Database on the stand-in server.
    ''' </summary>
    Public Function Login(ByVal Database As String) As TCDataHelper.eLoginInfo
        Return New TCDataHelper.eLoginInfo With {.Server = "(local)", .Database = Database, .UseTrustedConnection = True, .DatabaseType = TCDataHelper.eDataBaseType.SQLServer2008}
    End Function

    Public Function Connect(ByVal Database As String) As TCDataHelper
        Return New TCDataHelper With {.LoginInfo = Login(Database)}
    End Function

    ''' <summary>
    ''' Makes Name anew: empty, or with the tables of TeraCash.sql.
    ''' </summary>
    Public Sub MakeDatabase(ByVal Name As String, Optional ByVal WithTables As Boolean = True)
        Dim Master As TCDataHelper = Connect("master")
        Master.ExecuteNonQuery(Master.GetConnectionString, "DROP DATABASE IF EXISTS [" & Name & "]")
        Assert.True(Master.ExecuteNonQuery(Master.GetConnectionString, "CREATE DATABASE [" & Name & "]"))
        If Not WithTables Then Return
        Dim Db As TCDataHelper = Connect(Name)
        For Each Batch As String In IO.File.ReadAllText(IO.Path.Combine(modGlobal.CommonDataPath, "TeraCash.sql")).Split({"GO"}, StringSplitOptions.None)
            If Batch.Contains("CREATE TABLE") Then Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, Batch))
        Next
    End Sub

    Public Sub Insert(ByVal Database As String, ByVal Table As String, ByVal ParamArray Values() As Object)
        Dim Db As TCDataHelper = Connect(Database)
        Dim Marks As String = String.Join(", ", Enumerable.Range(0, Values.Length).Select(Function(i) "@p" & i))
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "INSERT INTO " & Table & " VALUES (" & Marks & ")", Values), Db.LastDataError?.Message)
    End Sub

    ''' <summary>
    ''' The keys of Table in Database, sorted and joined by spaces.
    ''' </summary>
    Public Function Keys(ByVal Database As String, ByVal Table As String, Optional ByVal Key As String = "UID") As String
        Dim Db As TCDataHelper = Connect(Database)
        Dim ds As DataSet = Db.ExecuteDataset(Db.GetConnectionString, "SELECT " & Key & " FROM " & Table & " ORDER BY " & Key)
        Return String.Join(" ", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Function

    ''' <summary>
    ''' A source with records before and after the 1/1/2025 cutoff in every table, and their links.
    ''' T4 names a check that does not exist; the old customer bank CB1 belongs to the old customer U1
    ''' and the old company C1, which Start archives before the customer banks.
    ''' </summary>
    Public Sub MakeSource(ByVal Name As String)
        MakeDatabase(Name)
        Insert(Name, "Locations", "L1", "Main St")
        Insert(Name, "Locations", "L2", "Side St")
        Insert(Name, "Checks", "K1", "1001", 10)
        Insert(Name, "Checks", "K2", "1002", 20)
        Insert(Name, "Checks", "K3", "1003", 30)
        Insert(Name, "Banks", "B1", "First Bank")
        Insert(Name, "Company", "C1", #5/1/2020#, "Acme")
        Insert(Name, "Company", "C2", #5/1/2026#, "NewCo")
        Insert(Name, "Customers", "U1", #6/1/2020#, "B1", "C1", "Ann")
        Insert(Name, "Customers", "U2", #6/1/2026#, "B1", "C1", "Bob")
        Insert(Name, "CustomerNotes", "N1", "U1", "note for Ann")
        Insert(Name, "CustBanks", "CB1", "U1", "B1", "C1", #7/1/2020#, "111")
        Insert(Name, "CustBanks", "CB2", "U2", "B1", "C2", #7/1/2026#, "222")
        Insert(Name, "Transactions", "T1", #1/10/2020#, "L1", "K1", "U1", "C1", "B1", "CB1", 10, 0)
        Insert(Name, "Transactions", "T2", #2/10/2021#, "L1", "K2", "U1", "C1", "B1", "CB1", 20, 0)
        Insert(Name, "Transactions", "T3", #3/10/2026#, "L2", "K3", "U2", "C1", "B1", "CB2", 30, 0)
        Insert(Name, "Transactions", "T4", #4/10/2020#, "L1", "KX", "U1", "C1", "B1", "CB1", 40, 0)
        Insert(Name, "OtherCharges", "O1", "T1", "fee", 1.5)
        Insert(Name, "Invoices", "I1", #8/1/2020#, "L1", 99)
        Insert(Name, "Invoices", "I2", #8/1/2026#, "L2", 5)
        Insert(Name, "InvoiceDetails", "D1", "I1", "widget", 2, 49.5)
        Insert(Name, "CheckRecords", "R1", "L2", #9/1/2020#, "555")
        Insert(Name, "CheckRecords", "R2", "L1", #9/1/2026#, "556")
    End Sub

    ''' <summary>
    ''' Connects data to Source as frmDataConnect does, and opens the main window with the Archive To
    ''' box on a trusted login to Archive and the cutoff on 1/1/2025.
    ''' </summary>
    Public Function OpenMain(ByVal Source As String, ByVal Archive As String) As frmMain
        modGlobal.data.LoginInfo = Login(Source)
        Dim Main As New frmMain
        Main.Show()
        Main.dtArchiveDate.Value = #1/1/2025#
        Main.txtServer.Text = "(local)"
        Main.txtDBName.Text = Archive
        Main.chkUseTrusted.Checked = True
        Return Main
    End Function

    ''' <summary>
    ''' Runs Action while a timer closes every message box that opens and calls OnTick; returns
    ''' what the boxes said, as "caption: text".
    ''' </summary>
    Public Function Answer(ByVal Action As Action, Optional ByVal OnTick As Action = Nothing) As List(Of String)
        Dim Said As New List(Of String)
        Dim Closer As New Timer With {.Interval = 20}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        Dim Text As FieldInfo = Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        If Text Is Nothing Then Continue For
                                        Said.Add(Box.Text & ": " & Text.GetValue(Box))
                                        Box.Close()
                                    Next
                                    If OnTick IsNot Nothing Then OnTick()
                                End Sub
        Closer.Start()
        Try
            Action()
        Finally
            Closer.Dispose()
        End Try
        Return Said
    End Function
End Module
