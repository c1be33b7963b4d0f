' Moves old records out of a source database into a separate archive database and creates that
' archive database from a script. The form's fields become a login for the archive side through
' GetDataLogin, while the shared data helper stays on the source. btnStart_Click handles one
' ticked table at a time: it selects the rows older than the archive date, copies each record and
' its related records to the archive, deletes it from the source, and finally shrinks and
' re-indexes the source. The bCancel flag and the Close/Cancel caption on btnClose let the user
' stop a run between records. The record counts shown next to each checkbox are refreshed from the
' source whenever a box or the date changes, and after each run.
Imports System.Data.SqlClient
Imports TCArchive.modGlobal
Imports System.Windows.Forms
Imports TeraCashAPI
Imports TCData

Public Class frmMain
    ''' <summary>
    ''' Set by btnClose_Click while a run is in progress and checked at the top of every archive
    ''' loop; btnStart_Click clears it when it finishes, so the next run is not cancelled at once.
    ''' </summary>
    Dim bCancel As Boolean = False

#Region "Database Connection"
  ''' <summary>
  ''' Builds the archive-side login from the form's text boxes, trusted-connection box and version
  ''' options. If neither version option is checked, DatabaseType keeps whatever default eLoginInfo
  ''' gives it.
  ''' </summary>
  Private Function GetDataLogin() As TCDataHelper.eLoginInfo
        Try

            Dim LoginInfo As New TCDataHelper.eLoginInfo
            LoginInfo.Server = txtServer.Text
            LoginInfo.UserName = txtUserName.Text
            LoginInfo.Password = txtPassword.Text
            LoginInfo.Database = txtDBName.Text
            LoginInfo.UseTrustedConnection = chkUseTrusted.Checked
            If optDBv2000.Checked = True Then
                LoginInfo.DatabaseType = TCDataHelper.eDataBaseType.SQLServer2000
            ElseIf optDBv2008.Checked = True Then
                LoginInfo.DatabaseType = TCDataHelper.eDataBaseType.SQLServer2008
            End If
            Return LoginInfo

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Tests only the archive settings typed on the form; a failed test and an exception each end
    ''' in a message box, and nothing is kept.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try

            ' Tests the fields on this form on a login of their own, so data keeps the source login.
            Dim newData As New TCDataHelper
            newData.LoginInfo = GetDataLogin()
            Dim bSuccesful As Boolean = newData.TestConnection()

            If bSuccesful = True Then
                MessageBox.Show("Connection succeeded.", "Data Connection", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                MessageBox.Show("Connection to the database failed." & ControlChars.NewLine & "Please ensure that you have specified the correct database and that it is currently running.", "Data Connection", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If


        Catch ex As Exception
            ' ex.ToString shows the full exception, including its stack trace, rather than just
            ' the message.
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the archive database from TeraCash.sql in the startup folder. If the file is not
    ''' there, nothing happens.
    ''' </summary>
    Private Sub btnCreateDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateDatabase.Click

        Try
            ' The cursor is set back after the Try block, so it is restored on success, on error
            ' and when the script file is missing.
            Me.Cursor = Cursors.AppStarting

            Dim sFile As String = System.IO.Path.Combine(Application.StartupPath, "TeraCash.sql")
            If System.IO.File.Exists(sFile) = True Then

                ' Create Database
                Dim newData As New TCDataHelper
                Dim LoginInfo As TCDataHelper.eLoginInfo = GetDataLogin()
                Dim bStatus As Boolean
                ' Connects to master first, because the target database does not exist yet; the
                ' login switches to the new database once the CREATE DATABASE batch has run.
                LoginInfo.Database = "master"
                newData.LoginInfo = LoginInfo
                ' Uses a 60-second command timeout for the script batches.
                newData.CommandTimeOut = 60
                Dim oFileReader As New System.IO.StreamReader(sFile)
                Dim sData As String = oFileReader.ReadToEnd()
                oFileReader.Close()
                ' Every [TeraCash] reference in the script is renamed to the database name typed
                ' on the form, so the script can build an archive under any name.
                sData = sData.Replace("[TeraCash]", "[" & txtDBName.Text & "]")
                ' Splits the script into batches at each GO. GO is replaced with a null character,
                ' which is then used as the split separator. For example, "CREATE DATABASE [X] GO
                ' CREATE TABLE T (...) GO" yields the two batches, plus an empty tail that the
                ' Trim check skips.
                sData = sData.Replace("GO", vbNullChar)
                Dim sResults() As String = sData.Split(vbNullChar)
                For i As Integer = 0 To sResults.GetUpperBound(0)
                    ' Ordinary non-empty batches run on whatever database the login points to at
                    ' that moment. Any batch before the CREATE DATABASE batch therefore runs in
                    ' master.
                    If sResults(i).Trim <> "" And Not sResults(i).Trim.Contains("CREATE DATABASE") Then
                        bStatus = newData.ExecuteNonQuery(newData.GetConnectionString, sResults(i).Trim)
                        ' The first failing batch stops the loop by throwing the helper's last
                        ' error. Batches that already ran stay applied.
                        If bStatus = False Then Throw newData.LastDataError.GetException()

                    ElseIf sResults(i).Trim.Contains("CREATE DATABASE") Then
                        ' A batch that contains CREATE DATABASE is not run as written. Only a bare
                        ' CREATE DATABASE for the typed name is issued, so any other text in that
                        ' batch is dropped.
                        Dim bSuccessful As Boolean = newData.ExecuteNonQuery(newData.GetConnectionString, "CREATE DATABASE [" & txtDBName.Text & "]")
                        If bSuccessful = False Then Throw newData.LastDataError.GetException
                        ' Points the login at the new database, so the batches after this one run
                        ' inside it.
                        LoginInfo.Database = txtDBName.Text
                        newData.LoginInfo = LoginInfo
                    End If
                Next
                MsgBox("Complete")
            Else
                ' Error Missing File
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The button's caption is the mode switch: btnStart_Click sets it to "Cancel" for a run and
    ''' back to "Close" afterwards. In Cancel mode a click only raises bCancel, and the loop sees it
    ''' at its next record.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        If btnClose.Text = "Close" Then
            Me.Close()
        Else
            bCancel = True
        End If

    End Sub


#End Region

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        Try
            ' The archive runs on the UI thread. The progress bar and its text are the only
            ' feedback, and Application.DoEvents in each loop keeps them painting.
            p1.Value = 0
            p1.Text = "Gathering Data... Please Wait..."
            Me.Cursor = Cursors.AppStarting

            ' newData is the archive connection built from the form, and the shared data helper is
            ' the source. Each record is read through data, switched to newData for the copy, then
            ' switched back to data for the delete.
            Dim newData As New TCDataHelper, bStatus As Boolean
            newData.LoginInfo = GetDataLogin()
            Dim sSQL As String = "", sTable As String = ""
            Dim ds As System.Data.DataSet = Nothing

            VerifyDatabase(newData)

            btnStart.Enabled = False
            ' From here until the cleanup after the Try block, btnClose acts as Cancel, and Start
            ' stays disabled so a second run cannot start.
            btnClose.Text = "Cancel"

            If chkTransactions.Checked = True Then
                ' ARCHIVE TRANSACTIONS TABLE
                sSQL = "SELECT * FROM Transactions WHERE TransDate < '" & dtArchiveDate.Value.ToShortDateString & " 00:00:00 AM' " & _
                        "ORDER BY TransDate ASC"
                ' sTable only names the record type in the progress text.
                sTable = "Transaction"
                ds = data.ExecuteDataset(data.GetConnectionString, sSQL)

                ' The bar is re-ranged for each table by its selected row count.
                p1.Maximum = ds.Tables(0).Rows.Count
                p1.Visible = True

                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    ' Exit Try skips the remaining records, the later tables, and the shrink and
                    ' re-index steps. Control goes straight to the cleanup after the Try block.
                    If bCancel = True Then Exit Try

                    ' Lets the Cancel click and the progress updates be processed between records.
                    Application.DoEvents()

                    ' Update appropriate progress bar
                    p1.Value += 1
                    ' Percent of this table done. For example, at row 50 of 200 it is (50 / 200) *
                    ' 100 = 25.
                    Dim nPercentDone As Short = CType((p1.Value / p1.Maximum) * 100, Short)
                    ' The text is rewritten only every 25th record, for example at 25, 50 and 75,
                    ' to limit repainting.
                    If p1.Value Mod 25 = 0 Then p1.Text = p1.Value.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (" & nPercentDone & "%) Completed for " & sTable & " Records"

                    ' Load Transaction
                    Dim oTrans As New TeraCashAPI.Transaction(data)
                    Dim newTransaction As Transaction = Nothing
                    Dim oNewLoc As New Location(data)
                    Dim newLocation As Location = Nothing
                    Dim newCheck As Check = Nothing
                    Dim newCustomer As Customer = Nothing
                    Dim newCompany As Company = Nothing
                    Dim newBank As Bank = Nothing
                    Dim newCustBank As CustomerBanks = Nothing
                    Dim oCharges() As OtherCharges = Nothing
                    oTrans.DataConnection = data
                    ' GetTransaction returns a freshly loaded object that replaces oTrans. The
                    ' check, customer, company, bank, customer bank and other charges are then
                    ' read from that loaded transaction.
                    oTrans = oTrans.GetTransaction(CType(ds.Tables(0).Rows(i).Item("TransID"), String))

                    newTransaction = oTrans
                    oNewLoc.DataConnection = data
                    newLocation = oNewLoc.GetLocation(oTrans.LocationID)
                    newCheck = oTrans.Check
                    newCustomer = oTrans.Customer
                    newCompany = oTrans.Company
                    newBank = oTrans.Bank
                    newCustBank = oTrans.CustomerBanks
                    oCharges = oTrans.OtherCharges

                    Dim bError As Boolean = False
                    ' Each part that loaded is pointed at the archive connection. If any one of
                    ' the seven is missing, bError is set, and no part of this transaction is
                    ' copied or deleted.
                    If IsNothing(newTransaction) Then bError = True Else newTransaction.DataConnection = newData
                    If IsNothing(newLocation) Then bError = True Else newLocation.DataConnection = newData
                    If IsNothing(newCheck) Then bError = True Else newCheck.DataConnection = newData
                    If IsNothing(newCustomer) Then bError = True Else newCustomer.DataConnection = newData
                    If IsNothing(newCompany) Then bError = True Else newCompany.DataConnection = newData
                    If IsNothing(newBank) Then bError = True Else newBank.DataConnection = newData
                    If IsNothing(newCustBank) Then bError = True Else newCustBank.DataConnection = newData

                    If bError = False Then
                        ' Each record is added only when looking up its UID through the archive
                        ' connection returns Nothing. A rerun, or a location or customer shared by
                        ' many transactions, is therefore not inserted twice.
                        If IsNothing(newTransaction.GetTransaction(newTransaction.TransactionID)) = True Then newTransaction.AddNew(True)
                        If IsNothing(newLocation.GetLocation(newLocation.UID)) = True Then newLocation.AddNew(True)
                        If IsNothing(newCheck.GetCheck(newCheck.UID)) = True Then newCheck.AddNew(True)
                        If IsNothing(newCustomer.GetCustomer(newCustomer.UID)) = True Then newCustomer.AddNew(True)
                        If IsNothing(newCompany.GetCompany(newCompany.UID)) = True Then newCompany.AddNew(True)
                        If IsNothing(newBank.GetBank(newBank.UID)) = True Then newBank.AddNew(True)
                        If IsNothing(newCustBank.GetCustomerBank(newCustBank.UID)) = True Then newCustBank.AddNew(True)
                        ' Other charges are optional: an empty result does not count as an error,
                        ' and each charge present gets the same existence check before it is
                        ' added.
                        If IsNothing(oCharges) = False Then
                            For x As Integer = 0 To oCharges.GetUpperBound(0)
                                oCharges(x).DataConnection = newData
                                If IsNothing(oCharges(x).GetOtherCharge(oCharges(x).UID)) = True Then oCharges(x).AddNew(True)
                            Next x
                        End If

                        ' The connection is switched back before Delete, so the delete runs
                        ' against the source and not the archive copy.
                        oTrans.DataConnection = data
                        oTrans.Delete(oTrans)

                    Else
                        ' When a part is missing, the transaction is left in the source and marked
                        ' with InvalidRecord = 1 instead of being deleted.
                        data.ExecuteNonQuery(data.GetConnectionString, "UPDATE Transactions SET InvalidRecord = 1 WHERE TransID = '" & ds.Tables(0).Rows(i).Item("TransID") & "'")

                    End If

                Next

            End If

            If chkInvoices.Checked = True Then
                ' ARCHIVE INVOICES TABLE
                sSQL = "SELECT * FROM Invoices WHERE SaleDate < '" & dtArchiveDate.Value & " 00:00:00 AM'"
                sTable = "Invoice"
                ' Invoice rows are selected by SaleDate and loaded by their UID column.
                ds = data.ExecuteDataset(data.GetConnectionString, sSQL)

                p1.Maximum = ds.Tables(0).Rows.Count
                p1.Visible = True
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    If bCancel = True Then Exit Try


                    Application.DoEvents()

                    ' Update appropriate progress bar
                    p1.Value += 1
                    Dim nPercentDone As Short = CType((p1.Value / p1.Maximum) * 100, Short)
                    If p1.Value Mod 25 = 0 Then p1.Text = p1.Value.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (" & nPercentDone & "%) Completed for " & sTable & " Records"
                    ' Load Invoice
                    Dim oInv As New TCInvoiceBase.Invoice(data)
                    Dim newInvoice As TCInvoiceBase.Invoice = Nothing
                    Dim newLocation As New Location(data)
                    Dim newDetails() As TCInvoiceBase.InvoiceDetail = Nothing
                    oInv.DataConnection = data
                    oInv = oInv.GetInvoice(CType(ds.Tables(0).Rows(i).Item("UID"), String))

                    newInvoice = oInv
                    newLocation = newLocation.GetLocation(oInv.LocationID)
                    ' The invoice's detail lines come with the loaded invoice and are copied one
                    ' by one below; an invoice with no details skips that loop.
                    newDetails = oInv.ItemDetails

                    Dim bError As Boolean = False
                    If IsNothing(newInvoice) Then bError = True Else newInvoice.DataConnection = newData
                    newLocation.DataConnection = newData

                    If bError = False Then
                        If IsNothing(newInvoice.GetInvoice(newInvoice.UID)) = True Then newInvoice.AddNew(True)
                        If IsNothing(newLocation.GetLocation(newLocation.UID)) = True Then newLocation.AddNew(True)
                        If IsNothing(newDetails) = False Then
                            For x As Integer = 0 To newDetails.GetUpperBound(0)
                                newDetails(x).DataConnection = newData
                                If IsNothing(newDetails(x).GetItemDetail(newDetails(x).UID)) = True Then newDetails(x).AddNew(True)
                            Next x
                        End If
                    End If

                    ' Delete runs through the source connection after the copy step.
                    oInv.DataConnection = data
                    oInv.Delete(True)


                Next

            End If

            If chkCustomers.Checked = True Then
                ' ARCHIVE CUSTOMERS TABLE
                sSQL = "SELECT * FROM Customers WHERE LastUsed < '" & dtArchiveDate.Value & " 00:00:00 AM'"
                sTable = "Customer"
                ds = data.ExecuteDataset(data.GetConnectionString, sSQL)

                p1.Maximum = ds.Tables(0).Rows.Count
                p1.Visible = True
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    If bCancel = True Then Exit Try

                    Application.DoEvents()

                    ' Update appropriate progress bar
                    p1.Value += 1
                    Dim nPercentDone As Short = CType((p1.Value / p1.Maximum) * 100, Short)
                    If p1.Value Mod 25 = 0 Then p1.Text = p1.Value.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (" & nPercentDone & "%) Completed for " & sTable & " Records"

                    ' Load Customer
                    Dim oCust As New Customer(data)
                    Dim newCustomer As Customer = Nothing
                    Dim newBank As New Bank(data), newCompany As New Company(data), newNotes() As CustomerNotes = Nothing
                    oCust.DataConnection = data
                    ' The customer is loaded by CustomerID. Its bank and company are looked up
                    ' through the source by the IDs stored on the customer, and its notes come
                    ' with the loaded customer.
                    oCust = oCust.GetCustomer(CType(ds.Tables(0).Rows(i).Item("CustomerID"), String))
                    newCustomer = oCust
                    newBank = newBank.GetBank(oCust.BankID)
                    newCompany = newCompany.GetCompany(oCust.CompanyID)

                    newNotes = newCustomer.CustomerNotes
                    Dim bError As Boolean = False

                    If IsNothing(newCustomer) Then bError = True Else newCustomer.DataConnection = newData
                    newBank.DataConnection = newData
                    ' The company is gone from the source once an earlier run archived it.
                    If IsNothing(newCompany) = False Then newCompany.DataConnection = newData

                    If bError = False Then
                        ' The customer, bank, company and notes are each added only when the
                        ' archive does not already hold that UID.
                        If IsNothing(newCustomer.GetCustomer(newCustomer.UID)) = True Then newCustomer.AddNew(True)
                        If IsNothing(newBank.GetBank(newBank.UID)) = True Then newBank.AddNew(True)
                        ' AndAlso stops before GetCompany when the company is Nothing, so a
                        ' customer whose company is already gone is still copied.
                        If IsNothing(newCompany) = False AndAlso IsNothing(newCompany.GetCompany(newCompany.UID)) = True Then newCompany.AddNew(True)

                        If IsNothing(newNotes) = False Then
                            For x As Integer = 0 To newNotes.GetUpperBound(0)
                                newNotes(x).DataConnection = newData
                                If IsNothing(newNotes(x).GetCustomerNote(newNotes(x).UID)) = True Then newNotes(x).AddNew(True)
                            Next x
                        End If

                    End If

                    ' The customer is deleted from the source through data, with True passed to
                    ' Delete.
                    oCust.DataConnection = data
                    oCust.Delete(oCust, True)

                Next

            End If

            If chkCompanies.Checked = True Then
                ' ARCHIVE COMPANY TABLE
                sSQL = "SELECT * FROM Company WHERE LastUsed < '" & dtArchiveDate.Value & " 00:00:00 AM'"
                sTable = "Company"
                ds = data.ExecuteDataset(data.GetConnectionString, sSQL)

                p1.Maximum = ds.Tables(0).Rows.Count
                p1.Visible = True
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    If bCancel = True Then Exit Try

                    Application.DoEvents()

                    ' Update appropriate progress bar
                    p1.Value += 1
                    Dim nPercentDone As Short = CType((p1.Value / p1.Maximum) * 100, Short)
                    If p1.Value Mod 25 = 0 Then p1.Text = p1.Value.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (" & nPercentDone & "%) Completed for " & sTable & " Records"

                    ' Load Company
                    Dim oComp As New Company(data)
                    Dim newComp As Company = Nothing
                    oComp.DataConnection = data
                    ' Companies have no dependent records to copy here. The company is copied if
                    ' the archive lacks it, then deleted from the source.
                    oComp = oComp.GetCompany(CType(ds.Tables(0).Rows(i).Item("CompanyID"), String))
                    newComp = oComp

                    Dim bError As Boolean = False

                    If IsNothing(newComp) Then bError = True Else newComp.DataConnection = newData

                    If bError = False Then
                        If IsNothing(newComp.GetCompany(newComp.UID)) = True Then newComp.AddNew(True)
                    End If

                    oComp.DataConnection = data
                    oComp.Delete(oComp, True)

                Next

            End If

            If chkCustBanks.Checked = True Then
                ' ARCHIVE CUSTOMER BANKS TABLE
                sSQL = "SELECT * FROM CustBanks WHERE LastUsed < '" & dtArchiveDate.Value & " 00:00:00 AM'"
                sTable = "Customer Bank"
                ds = data.ExecuteDataset(data.GetConnectionString, sSQL)

                p1.Maximum = ds.Tables(0).Rows.Count
                p1.Visible = True
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    If bCancel = True Then Exit Try

                    Application.DoEvents()

                    ' Update appropriate progress bar
                    p1.Value += 1
                    Dim nPercentDone As Short = CType((p1.Value / p1.Maximum) * 100, Short)
                    If p1.Value Mod 25 = 0 Then p1.Text = p1.Value.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (" & nPercentDone & "%) Completed for " & sTable & " Records"

                    ' Load Customer Bank
                    Dim oCustBank As New CustomerBanks(data)
                    Dim newCustomerBank As CustomerBanks = Nothing
                    Dim newBank As New Bank(data), newCompany As New Company(data), newCust As New Customer(data), newNotes() As CustomerNotes = Nothing
                    oCustBank.DataConnection = data
                    ' The customer bank is loaded by UID. Its bank, company and customer are then
                    ' looked up through the source by the IDs it stores.
                    oCustBank = oCustBank.GetCustomerBank(CType(ds.Tables(0).Rows(i).Item("UID"), String))
                    newCustomerBank = oCustBank
                    newBank = newBank.GetBank(newCustomerBank.BankID)
                    newCompany = newCompany.GetCompany(newCustomerBank.CompanyID)
                    newCust = newCust.GetCustomer(newCustomerBank.CustomerID)
                    ' Notes are collected only when the customer still exists in the source;
                    ' otherwise newNotes stays Nothing and the notes loop is skipped.
                    If IsNothing(newCust) = False Then newNotes = newCust.CustomerNotes
                    Dim bError As Boolean = False
                    If IsNothing(newCustomerBank) Then bError = True Else newCustomerBank.DataConnection = newData
                    newBank.DataConnection = newData
                    ' The company and the customer may already have been archived by an earlier
                    ' run, so each is switched to the archive, and later added, only when it was
                    ' found.
                    If IsNothing(newCompany) = False Then newCompany.DataConnection = newData
                    If IsNothing(newCust) = False Then newCust.DataConnection = newData

                    If bError = False Then
                        If IsNothing(newCustomerBank.GetCustomerBank(newCustomerBank.UID)) = True Then newCustomerBank.AddNew(True)
                        If IsNothing(newBank.GetBank(newBank.UID)) = True Then newBank.AddNew(True)
                        If IsNothing(newCompany) = False AndAlso IsNothing(newCompany.GetCompany(newCompany.UID)) = True Then newCompany.AddNew(True)
                        If IsNothing(newCust) = False AndAlso IsNothing(newCust.GetCustomer(newCust.UID)) = True Then newCust.AddNew(True)

                        If IsNothing(newNotes) = False Then
                            For x As Integer = 0 To newNotes.GetUpperBound(0)
                                newNotes(x).DataConnection = newData
                                If IsNothing(newNotes(x).GetCustomerNote(newNotes(x).UID)) = True Then newNotes(x).AddNew(True)
                            Next x
                        End If
                    End If

                    ' The customer bank is deleted through the source connection, with True passed
                    ' to Delete.
                    oCustBank.DataConnection = data
                    oCustBank.Delete(True)

                Next

            End If

            If chkCheckRecords.Checked = True Then
                ' ARCHIVE CHECK RECORDS TABLE
                sSQL = "SELECT * FROM CheckRecords WHERE CheckDate < '" & dtArchiveDate.Value & " 00:00:00 AM'"
                sTable = "Check History"
                ds = data.ExecuteDataset(data.GetConnectionString, sSQL)

                p1.Maximum = ds.Tables(0).Rows.Count
                p1.Visible = True
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    If bCancel = True Then Exit Try

                    Application.DoEvents()

                    ' Update appropriate progress bar
                    p1.Value += 1
                    Dim nPercentDone As Short = CType((p1.Value / p1.Maximum) * 100, Short)
                    If p1.Value Mod 25 = 0 Then p1.Text = p1.Value.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (" & nPercentDone & "%) Completed for " & sTable & " Records"

                    ' Load Check Record
                    Dim oCheq As New CheckRecord(data)
                    Dim newCheck As CheckRecord = Nothing
                    Dim newLocation As New Location(data)
                    oCheq.DataConnection = data
                    oCheq = oCheq.GetCheckRecord(CType(ds.Tables(0).Rows(i).Item("UID"), String))
                    newCheck = oCheq
                    newLocation = newLocation.GetLocation(oCheq.LocationID)

                    Dim bError As Boolean = False
                    ' Both the check record and its location must load for the copy to go ahead.
                    ' Either one missing sets bError.
                    If IsNothing(newCheck) Then bError = True Else newCheck.DataConnection = newData
                    If IsNothing(newLocation) Then bError = True Else newLocation.DataConnection = newData

                    If bError = False Then
                        If IsNothing(newCheck.GetCheckRecord(newCheck.UID)) = True Then newCheck.AddNew(True)
                        If IsNothing(newLocation.GetLocation(newLocation.UID)) = True Then newLocation.AddNew(True)
                    End If

                    ' A check record that could not be copied stays in the source.
                    oCheq.DataConnection = data
                    If bError = False Then oCheq.Delete(oCheq)

                Next

            End If
            ' Runs only after every ticked table finished without a cancel or an exception. It
            ' shrinks the source database named in data's login, not the archive.
            p1.Text = "Shrinking Original Database... Please Wait..."
            ' The timeout is set to 0 before the shrink and re-index commands, which cover the
            ' whole database.
            data.CommandTimeOut = 0
            bStatus = data.ExecuteNonQuery(data.GetConnectionString, "DBCC SHRINKDATABASE (" & data.LoginInfo.Database & ")")
            If bStatus = False Then Throw data.LastDataError.GetException()
            p1.Text = "Re-Indexing Original Database... Please Wait..."
            ' sp_msForEachTable runs DBCC DBREINDEX once for each table, with ? standing in for
            ' the table name.
            bStatus = data.ExecuteNonQuery(data.GetConnectionString, "sp_msForEachTable @COMMAND1= 'DBCC DBREINDEX (""?"")'")
            If bStatus = False Then Throw data.LastDataError.GetException()

            ' Reports the last table's row count as fully done.
            p1.Text = p1.Maximum.ToString("#,##0") & " of " & p1.Maximum.ToString("#,##0") & " (100%) Completed"

            MsgBox("Complete")

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Cleanup runs after success, cancel or error alike. It recounts the selected records,
        ' re-enables Start, returns the button to Close mode and clears bCancel.
        UpdateAllRecordCounts()
        btnStart.Enabled = True
        btnClose.Text = "Close"
        bCancel = False
        Me.Cursor = Cursors.Default

    End Sub


    Private Sub frmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Stores the chosen archive date with the VB SaveSetting store, so Load can restore it
        ' next time.
        SaveSetting("TeraCash", "Defaults", "LastArchive", dtArchiveDate.Value)

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        p1.Value = 0

        ' Restores the last archive date. On first use it defaults to midnight on January 1 of the
        ' previous year.
        dtArchiveDate.Text = GetSetting("TeraCash", "Defaults", "LastArchive", CDate("1/1/" & Today.Year - 1) & " 12:00:00 AM")
        ' Appends the application's product version to the window title.
        Me.Text &= New System.Version(Application.ProductVersion).ToString()

    End Sub


#Region "Record Count Functions"
    ''' <summary>
    ''' Refreshes the count label of every checkbox in GroupBox1 that has a Tag, by calling
    ''' UpdateRecordCount with that checkbox as the sender. Boxes without a Tag are skipped.
    ''' </summary>
    Private Sub UpdateAllRecordCounts()
        Try
            For Each c In GroupBox1.Controls
                If TypeOf c Is CheckBox Then
                    If IsNothing(c.tag) = False Then
                        UpdateRecordCount(c, Nothing)
                    End If
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each checkbox's Tag holds three comma-separated parts: a table name, a date column and the
    ''' name of its count label. For example, a Tag of "Transactions,TransDate,&lt;label name&gt;"
    ''' gives "SELECT COUNT(*) FROM Transactions WHERE TransDate &lt; '&lt;archive date&gt; 00:00:00
    ''' AM'".
    ''' </summary>
    Private Sub UpdateRecordCount(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTransactions.CheckedChanged, chkInvoices.CheckedChanged, chkCustomers.CheckedChanged, chkCompanies.CheckedChanged, chkCustBanks.CheckedChanged, chkCheckRecords.CheckedChanged
        Try
            Dim ds As System.Data.DataSet = Nothing
            Dim c As CheckBox = CType(sender, CheckBox)
            Dim lbl As Label = Nothing
            If IsNothing(c.Tag) = False Then
                Dim sResults() As String = c.Tag.ToString.Split(","c)
                For Each cntrl In GroupBox1.Controls
                    ' Finds the count label in GroupBox1 whose Name matches the third Tag part.
                    ' The search stops at the first match.
                    If TypeOf cntrl Is Label AndAlso cntrl.Name = sResults(2) Then
                        lbl = CType(cntrl, Label)
                        Exit For
                    End If
                Next
                ' Only a checked box queries the source. An unchecked box shows zero, since its
                ' table will not be archived.
                If c.Checked = True Then
                    ' Update Record Count
                    ds = data.ExecuteDataset(data.GetConnectionString, "SELECT COUNT(*) FROM " & sResults(0) & " WHERE " & sResults(1) & " < '" & dtArchiveDate.Value.ToShortDateString() & " 00:00:00 AM'")
                    ' COUNT(*) comes back as a single row with a single column, which is formatted
                    ' with thousands separators.
                    lbl.Text = CInt(ds.Tables(0).Rows(0).Item(0)).ToString("#,##0") & " Record(s) Selected"
                Else
                    lbl.Text = "0 Record(s) Selected"
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    Private Sub dtArchiveDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtArchiveDate.Click

    End Sub

    ''' <summary>
    ''' Any change of the archive date changes which rows fall before the cut-off, so every label is
    ''' recounted. This includes the change made when Load restores the saved date, if that changes
    ''' the value.
    ''' </summary>
    Private Sub dtArchiveDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtArchiveDate.ValueChanged
        UpdateAllRecordCounts()
    End Sub
End Class
