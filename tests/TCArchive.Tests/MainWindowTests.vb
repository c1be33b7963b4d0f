Imports TCArchive

' The main window's Connect, Create Database, record counts, Start, Cancel and Close,
' on a source made for each test.
Public Class MainWindowTests

    ''' <summary>
    ''' The first click succeeds with the archive login; after the archive name is changed to a
    ''' database that does not exist, the click must fail.
    ''' </summary>
    <Fact>
    Public Sub ConnectTestsTheArchiveLoginAndKeepsTheSource()
        MakeDatabase("TCTestConnect")
        MakeDatabase("TCTestConnectArchive", False)
        Using Main As frmMain = OpenMain("TCTestConnect", "TCTestConnectArchive")
            Assert.Equal({"Data Connection: Connection succeeded."}, Answer(AddressOf Main.btnConnect.PerformClick))
            Main.txtDBName.Text = "TCTestNoSuchDatabase"
            Dim Said As List(Of String) = Answer(AddressOf Main.btnConnect.PerformClick)
            Assert.StartsWith("Data Connection: Connection to the database failed.", Said.Single())
            ' A failed archive test must leave the shared source login in modGlobal.data on
            ' TCTestConnect.
            Assert.Equal("TCTestConnect", modGlobal.data.LoginInfo.Database)
        End Using
    End Sub

    <Fact>
    Public Sub CreateDatabaseBuildsEveryTableOfTheSchema()
        MakeDatabase("TCTestCreate")
        Dim Master As TCData.TCDataHelper = Connect("master")
        ' Dropped first, so tables left by an earlier run cannot make the test pass.
        Master.ExecuteNonQuery(Master.GetConnectionString, "DROP DATABASE IF EXISTS TCTestCreated")
        Using Main As frmMain = OpenMain("TCTestCreate", "TCTestCreated")
            Dim Said As List(Of String) = Answer(AddressOf Main.btnCreateDatabase.PerformClick)
            Assert.EndsWith(": Complete", Said.Single())
        End Using
        Assert.Equal("Banks CheckRecords Checks Company CustBanks CustomerNotes Customers InvoiceDetails Invoices Locations OtherCharges Transactions",
                     Keys("information_schema", "TABLES WHERE TABLE_SCHEMA = 'TCTestCreated'", "TABLE_NAME"))
    End Sub

    ''' <summary>
    ''' With the default cutoff there are 3 transactions and one of each other kind. Unchecking
    ''' Invoices gives 0 at once. A cutoff of 1/1/2021 gives 2 transactions, and one of 12/1/2026
    ''' gives 2 customer banks and 2 check records.
    ''' </summary>
    <Fact>
    Public Sub CountsShowTheRecordsOlderThanTheCutoff()
        MakeSource("TCTestCounts")
        Using Main As frmMain = OpenMain("TCTestCounts", "TCTestCountsArchive")
            Assert.Equal("3 Record(s) Selected", Main.lblTransactionRecords.Text)
            Assert.Equal("1 Record(s) Selected", Main.lblInvoiceRecords.Text)
            Assert.Equal("1 Record(s) Selected", Main.lblCustomerRecords.Text)
            Assert.Equal("1 Record(s) Selected", Main.lblCompanyRecords.Text)
            Assert.Equal("1 Record(s) Selected", Main.lblCustBankRecords.Text)
            Assert.Equal("1 Record(s) Selected", Main.lblCheckRecords.Text)
            Main.chkInvoices.Checked = False
            Assert.Equal("0 Record(s) Selected", Main.lblInvoiceRecords.Text)
            Main.dtArchiveDate.Value = #1/1/2021#
            Assert.Equal("2 Record(s) Selected", Main.lblTransactionRecords.Text)
            ' Still 0 because chkInvoices stays unchecked, whatever the cutoff.
            Assert.Equal("0 Record(s) Selected", Main.lblInvoiceRecords.Text)
            Main.dtArchiveDate.Value = #12/1/2026#
            Assert.Equal("2 Record(s) Selected", Main.lblCustBankRecords.Text)
            Assert.Equal("2 Record(s) Selected", Main.lblCheckRecords.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StartMovesTheOldRecordsIntoTheArchive()
        MakeSource("TCTestStartRun")
        ' A customer whose company was archived before, and a check record without its location.
        Insert("TCTestStartRun", "Customers", "U3", #6/2/2020#, "B1", "CX", "Cy")
        ' R3 names location LX, which the source lacks.
        Insert("TCTestStartRun", "CheckRecords", "R3", "LX", #9/2/2020#, "557")
        MakeDatabase("TCTestStartRunArchive", False)
        Using Main As frmMain = OpenMain("TCTestStartRun", "TCTestStartRunArchive")
            Dim Said As List(Of String) = Answer(AddressOf Main.btnStart.PerformClick)
            Assert.EndsWith(": Complete", Said.Single())
            ' The labels are expected to be refreshed after the run.
            Assert.Equal("1 Record(s) Selected", Main.lblTransactionRecords.Text)
            Assert.Equal("1 Record(s) Selected", Main.lblCheckRecords.Text)
        End Using
        Assert.Equal("T3 T4", Keys("TCTestStartRun", "Transactions", "TransID"))
        ' T4 is expected to stay in the source, flagged with InvalidRecord = 1, rather than be
        ' moved.
        Assert.Equal("T4", Keys("TCTestStartRun", "Transactions WHERE InvalidRecord = 1", "TransID"))
        Assert.Equal("T1 T2", Keys("TCTestStartRunArchive", "Transactions", "TransID"))
        Assert.Equal("I2", Keys("TCTestStartRun", "Invoices"))
        Assert.Equal("I1", Keys("TCTestStartRunArchive", "Invoices"))
        Assert.Equal("D1", Keys("TCTestStartRunArchive", "InvoiceDetails"))
        ' Details and notes are expected to move with their invoice and customer, leaving these
        ' source tables empty.
        Assert.Equal("", Keys("TCTestStartRun", "InvoiceDetails"))
        Assert.Equal("U2", Keys("TCTestStartRun", "Customers", "CustomerID"))
        ' U3 is archived even though its company CX is not in the source.
        Assert.Equal("U1 U3", Keys("TCTestStartRunArchive", "Customers", "CustomerID"))
        Assert.Equal("N1", Keys("TCTestStartRunArchive", "CustomerNotes"))
        Assert.Equal("", Keys("TCTestStartRun", "CustomerNotes"))
        Assert.Equal("C2", Keys("TCTestStartRun", "Company", "CompanyID"))
        Assert.Equal("C1", Keys("TCTestStartRunArchive", "Company", "CompanyID"))
        Assert.Equal("CB2", Keys("TCTestStartRun", "CustBanks"))
        Assert.Equal("CB1", Keys("TCTestStartRunArchive", "CustBanks"))
        ' R3 stays in the source, since its location LX is missing.
        Assert.Equal("R2 R3", Keys("TCTestStartRun", "CheckRecords"))
        Assert.Equal("R1", Keys("TCTestStartRunArchive", "CheckRecords"))
        Assert.Equal("O1", Keys("TCTestStartRunArchive", "OtherCharges"))
        ' Checks, Locations and Banks rows are expected in the archive as well.
        Assert.Equal("K1 K2", Keys("TCTestStartRunArchive", "Checks"))
        Assert.Equal("L1 L2", Keys("TCTestStartRunArchive", "Locations"))
        Assert.Equal("B1", Keys("TCTestStartRunArchive", "Banks", "BankID"))
    End Sub

    ''' <summary>
    ''' The second action clicks the button only while its caption reads Cancel, that is while the
    ''' run is going. The run must stop with no message, the button must read Close again, and Start
    ''' must be enabled.
    ''' </summary>
    <Fact>
    Public Sub CancelStopsTheRunAtTheNextRow()
        MakeSource("TCTestCancel")
        MakeDatabase("TCTestCancelArchive", False)
        Using Main As frmMain = OpenMain("TCTestCancel", "TCTestCancelArchive")
            Dim Said As List(Of String) = Answer(AddressOf Main.btnStart.PerformClick,
                                                 Sub() If Main.btnClose.Text = "Cancel" Then Main.btnClose.PerformClick())
            Assert.Empty(Said)
            Assert.Equal("Close", Main.btnClose.Text)
            Assert.True(Main.btnStart.Enabled)
        End Using
        ' Only T1 reached the archive before the cancel; the other transactions and both invoices
        ' stay in the source.
        Assert.Equal("T1", Keys("TCTestCancelArchive", "Transactions", "TransID"))
        Assert.Equal("T2 T3 T4", Keys("TCTestCancel", "Transactions", "TransID"))
        Assert.Equal("I1 I2", Keys("TCTestCancel", "Invoices"))
    End Sub

    ''' <summary>
    ''' The cutoff set before Close must come back in the picker of a new frmMain.
    ''' </summary>
    <Fact>
    Public Sub CloseSavesTheCutoffForTheNextStart()
        MakeDatabase("TCTestClose")
        Using Main As frmMain = OpenMain("TCTestClose", "TCTestCloseArchive")
            Main.dtArchiveDate.Value = #3/4/2022#
            Main.btnClose.PerformClick()
            Assert.False(Main.Visible)
        End Using
        Using Main As New frmMain
            ' Show raises the form's Load, and the saved cutoff is expected in the picker by then.
            Main.Show()
            Assert.Equal(#3/4/2022#, Main.dtArchiveDate.Value)
        End Using
    End Sub
End Class
