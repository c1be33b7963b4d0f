Imports System.IO
Imports TCArchive

' The rules that Start rests on.
Public Class ArchiveRulesTests

    <Fact>
    Public Sub VerifyDatabaseAddsWhatIsMissingAndRunsEachScriptOnce()
        MakeDatabase("TCTestVerify")
        Dim Db As TCData.TCDataHelper = Connect("TCTestVerify")
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "ALTER TABLE Checks DROP COLUMN Amount"))
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "DROP TABLE Banks"))
        Dim Script As String = Path.Combine(modGlobal.CommonDataPath, "sp_TCTest.sql")
        File.WriteAllText(Script, "CREATE TABLE ScriptRan ([Id] int NULL)" & vbCrLf & "GO" & vbCrLf)
        modGlobal.VerifyDatabase(Db)
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "SELECT Amount FROM Checks"))
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "SELECT BankID, Name FROM Banks"))
        Assert.True(Db.ExecuteNonQuery(Db.GetConnectionString, "SELECT Id FROM ScriptRan"))
        Assert.False(File.Exists(Script))
    End Sub

    <Fact>
    Public Sub StartCopiesNoRecordTheArchiveHoldsAlready()
        MakeSource("TCTestTwice")
        MakeDatabase("TCTestTwiceArchive")
        Insert("TCTestTwiceArchive", "Locations", "L1", "Main St")
        Insert("TCTestTwiceArchive", "Customers", "U1", #6/1/2020#, "B1", "C1", "Ann")
        Using Main As frmMain = OpenMain("TCTestTwice", "TCTestTwiceArchive")
            Assert.EndsWith(": Complete", Answer(AddressOf Main.btnStart.PerformClick).Single())
        End Using
        Assert.Equal("L1 L2", Keys("TCTestTwiceArchive", "Locations"))
        Assert.Equal("U1", Keys("TCTestTwiceArchive", "Customers", "CustomerID"))
    End Sub
End Class
