Imports System.IO
Imports TCArchive

' The rules that Start rests on.
Public Class ArchiveRulesTests

    ''' <summary>
    ''' Drops the Amount column of Checks and the whole Banks table, then expects VerifyDatabase to
    ''' put both back, to run sp_TCTest.sql and delete it, and to keep sp_TCTestFails.sql because
    ''' its only batch fails.
    ''' </summary>
    <Fact>
    Public Sub VerifyDatabaseAddsWhatIsMissingAndRunsEachScriptOnce()
        MakeDatabase("TCTestVerify")
        Dim Db As TCData.TCDataHelper = Connect("TCTestVerify")
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "ALTER TABLE Checks DROP COLUMN Amount"))
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "DROP TABLE Banks"))
        ' Both scripts go into modGlobal.CommonDataPath, the folder whose sp_*.sql files
        ' VerifyDatabase is expected to pick up.
        Dim Script As String = Path.Combine(modGlobal.CommonDataPath, "sp_TCTest.sql")
        Dim Failing As String = Path.Combine(modGlobal.CommonDataPath, "sp_TCTestFails.sql")
        ' A batch before the procedure, and GO inside the procedure's name.
        File.WriteAllText(Script, String.Join(vbCrLf, {"CREATE TABLE ScriptRan ([Id] int NULL)", "GO", "CREATE PROCEDURE sp_GOTest() SELECT Id FROM ScriptRan", "GO", ""}))
        File.WriteAllText(Failing, "SELECT * FROM NoSuchTable" & vbCrLf & "GO" & vbCrLf)
        modGlobal.VerifyDatabase(Db)
        ' Read before the test deletes the failing script itself, so later runs do not meet it
        ' again.
        Dim FailingStays As Boolean = File.Exists(Failing)
        File.Delete(Failing)
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "SELECT Amount FROM Checks"))
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "SELECT BankID, Name FROM Banks"))
        ' sp_GOTest exists only if the script was split on lines that are just GO and not inside
        ' the procedure's name; LastDataError's message shows why the CALL failed.
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "CALL sp_GOTest()"), Db.LastDataError?.Message)
        Assert.False(File.Exists(Script))
        Assert.True(FailingStays)
    End Sub

    ''' <summary>
    ''' This TeraCash.sql has an index line with no WITH clause and ends on a CREATE TABLE with no
    ''' closing GO; TableB must still be created.
    ''' </summary>
    <Fact>
    Public Sub VerifyDatabaseEndsOnAnIndexWithoutWithAndALastTableWithoutGo()
        MakeDatabase("TCTestVerifyEnds", False)
        Dim Db As TCData.TCDataHelper = Connect("TCTestVerifyEnds")
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "TCTestVerifyEnds")
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, "TeraCash.sql"), String.Join(vbCrLf, {"CREATE TABLE [TableA] (", vbTab & "[ID] varchar(50) NULL", ")", "GO",
                          "CREATE NONCLUSTERED INDEX [IX_TableA] ON [TableA] ([ID])", "GO", "CREATE TABLE [TableB] (", vbTab & "[ID] varchar(50) NULL", ")"}))
        ' CommonDataPath is shared module state, so the Finally puts it back for the other tests.
        modGlobal.CommonDataPath = Folder
        Try
            ' The 30-second wait turns a VerifyDatabase that never returns into a failed assertion
            ' rather than a hung run.
            Assert.True(Threading.Tasks.Task.Run(Sub() modGlobal.VerifyDatabase(Db)).Wait(30000))
        Finally
            modGlobal.CommonDataPath = Application.StartupPath
        End Try
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "SELECT ID FROM TableB"))
    End Sub

    ''' <summary>
    ''' The archive already holds L1 and U1; after Start it should hold L2 beside L1 and still only
    ''' one U1, so nothing is copied twice.
    ''' </summary>
    <Fact>
    Public Sub StartCopiesNoRecordTheArchiveHoldsAlready()
        MakeSource("TCTestTwice")
        MakeDatabase("TCTestTwiceArchive")
        Insert("TCTestTwiceArchive", "Locations", "L1", "Main St")
        Insert("TCTestTwiceArchive", "Customers", "U1", #6/1/2020#, "B1", "C1", "Ann")
        Using Main As frmMain = OpenMain("TCTestTwice", "TCTestTwiceArchive")
            ' Single() also fails the test if the click gives more or fewer than one answer.
            Assert.EndsWith(": Complete", Answer(AddressOf Main.btnStart.PerformClick).Single())
        End Using
        Assert.Equal("L1 L2", Keys("TCTestTwiceArchive", "Locations"))
        Assert.Equal("U1", Keys("TCTestTwiceArchive", "Customers", "CustomerID"))
    End Sub
End Class
