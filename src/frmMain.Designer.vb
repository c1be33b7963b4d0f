<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnCreateDatabase = New System.Windows.Forms.Button
        Me.optDBv2008 = New System.Windows.Forms.RadioButton
        Me.optDBv2000 = New System.Windows.Forms.RadioButton
        Me.btnConnect = New System.Windows.Forms.Button
        Me.txtDBName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkUseTrusted = New System.Windows.Forms.CheckBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblCheckRecords = New System.Windows.Forms.Label
        Me.lblCustBankRecords = New System.Windows.Forms.Label
        Me.lblCompanyRecords = New System.Windows.Forms.Label
        Me.lblCustomerRecords = New System.Windows.Forms.Label
        Me.lblInvoiceRecords = New System.Windows.Forms.Label
        Me.lblTransactionRecords = New System.Windows.Forms.Label
        Me.chkCheckRecords = New System.Windows.Forms.CheckBox
        Me.chkCustBanks = New System.Windows.Forms.CheckBox
        Me.chkCompanies = New System.Windows.Forms.CheckBox
        Me.chkCustomers = New System.Windows.Forms.CheckBox
        Me.chkInvoices = New System.Windows.Forms.CheckBox
        Me.chkTransactions = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.p1 = New BSE.Windows.Forms.ProgressBar
        Me.dtArchiveDate = New VisualHint.SmartFieldPackEditor.DateTimePack.DateTimePicker
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dtArchiveDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnCreateDatabase)
        Me.GroupBox2.Controls.Add(Me.optDBv2008)
        Me.GroupBox2.Controls.Add(Me.optDBv2000)
        Me.GroupBox2.Controls.Add(Me.btnConnect)
        Me.GroupBox2.Controls.Add(Me.txtDBName)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.chkUseTrusted)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtUserName)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtServer)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(277, 225)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Archive To:"
        '
        'btnCreateDatabase
        '
        Me.btnCreateDatabase.Location = New System.Drawing.Point(8, 196)
        Me.btnCreateDatabase.Name = "btnCreateDatabase"
        Me.btnCreateDatabase.Size = New System.Drawing.Size(101, 23)
        Me.btnCreateDatabase.TabIndex = 61
        Me.btnCreateDatabase.Text = "Create Database"
        Me.btnCreateDatabase.UseVisualStyleBackColor = True
        '
        'optDBv2008
        '
        Me.optDBv2008.AutoSize = True
        Me.optDBv2008.BackColor = System.Drawing.Color.Transparent
        Me.optDBv2008.Checked = True
        Me.optDBv2008.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDBv2008.Location = New System.Drawing.Point(186, 128)
        Me.optDBv2008.Name = "optDBv2008"
        Me.optDBv2008.Size = New System.Drawing.Size(79, 17)
        Me.optDBv2008.TabIndex = 60
        Me.optDBv2008.TabStop = True
        Me.optDBv2008.Text = "SQL v2008"
        Me.optDBv2008.UseVisualStyleBackColor = False
        '
        'optDBv2000
        '
        Me.optDBv2000.AutoSize = True
        Me.optDBv2000.BackColor = System.Drawing.Color.Transparent
        Me.optDBv2000.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optDBv2000.Location = New System.Drawing.Point(91, 127)
        Me.optDBv2000.Name = "optDBv2000"
        Me.optDBv2000.Size = New System.Drawing.Size(79, 17)
        Me.optDBv2000.TabIndex = 59
        Me.optDBv2000.Text = "SQL v2000"
        Me.optDBv2000.UseVisualStyleBackColor = False
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(190, 196)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 23)
        Me.btnConnect.TabIndex = 58
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'txtDBName
        '
        Me.txtDBName.Location = New System.Drawing.Point(91, 50)
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Size = New System.Drawing.Size(174, 20)
        Me.txtDBName.TabIndex = 57
        Me.txtDBName.Tag = ""
        Me.txtDBName.Text = "TeraCash_Archive"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(5, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "Database Name"
        '
        'chkUseTrusted
        '
        Me.chkUseTrusted.AutoSize = True
        Me.chkUseTrusted.Location = New System.Drawing.Point(91, 163)
        Me.chkUseTrusted.Name = "chkUseTrusted"
        Me.chkUseTrusted.Size = New System.Drawing.Size(141, 17)
        Me.chkUseTrusted.TabIndex = 55
        Me.chkUseTrusted.Text = "Use Trusted Connection"
        Me.chkUseTrusted.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(91, 102)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPassword.Size = New System.Drawing.Size(174, 20)
        Me.txtPassword.TabIndex = 54
        Me.txtPassword.Text = "YOUR_PASSWORD"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "Password:"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(91, 76)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(174, 20)
        Me.txtUserName.TabIndex = 52
        Me.txtUserName.Text = "sa"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "User Name:"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(91, 25)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(174, 20)
        Me.txtServer.TabIndex = 50
        Me.txtServer.Text = "(local)\CyviNia"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "Server Name:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblCheckRecords)
        Me.GroupBox1.Controls.Add(Me.lblCustBankRecords)
        Me.GroupBox1.Controls.Add(Me.lblCompanyRecords)
        Me.GroupBox1.Controls.Add(Me.lblCustomerRecords)
        Me.GroupBox1.Controls.Add(Me.lblInvoiceRecords)
        Me.GroupBox1.Controls.Add(Me.lblTransactionRecords)
        Me.GroupBox1.Controls.Add(Me.chkCheckRecords)
        Me.GroupBox1.Controls.Add(Me.chkCustBanks)
        Me.GroupBox1.Controls.Add(Me.chkCompanies)
        Me.GroupBox1.Controls.Add(Me.chkCustomers)
        Me.GroupBox1.Controls.Add(Me.chkInvoices)
        Me.GroupBox1.Controls.Add(Me.chkTransactions)
        Me.GroupBox1.Location = New System.Drawing.Point(286, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(309, 225)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Include Tables:"
        '
        'lblCheckRecords
        '
        Me.lblCheckRecords.AutoSize = True
        Me.lblCheckRecords.ForeColor = System.Drawing.Color.Blue
        Me.lblCheckRecords.Location = New System.Drawing.Point(157, 141)
        Me.lblCheckRecords.Name = "lblCheckRecords"
        Me.lblCheckRecords.Size = New System.Drawing.Size(107, 13)
        Me.lblCheckRecords.TabIndex = 55
        Me.lblCheckRecords.Text = "0 Record(s) Selected"
        '
        'lblCustBankRecords
        '
        Me.lblCustBankRecords.AutoSize = True
        Me.lblCustBankRecords.ForeColor = System.Drawing.Color.Blue
        Me.lblCustBankRecords.Location = New System.Drawing.Point(157, 118)
        Me.lblCustBankRecords.Name = "lblCustBankRecords"
        Me.lblCustBankRecords.Size = New System.Drawing.Size(107, 13)
        Me.lblCustBankRecords.TabIndex = 54
        Me.lblCustBankRecords.Text = "0 Record(s) Selected"
        '
        'lblCompanyRecords
        '
        Me.lblCompanyRecords.AutoSize = True
        Me.lblCompanyRecords.ForeColor = System.Drawing.Color.Blue
        Me.lblCompanyRecords.Location = New System.Drawing.Point(157, 95)
        Me.lblCompanyRecords.Name = "lblCompanyRecords"
        Me.lblCompanyRecords.Size = New System.Drawing.Size(107, 13)
        Me.lblCompanyRecords.TabIndex = 53
        Me.lblCompanyRecords.Text = "0 Record(s) Selected"
        '
        'lblCustomerRecords
        '
        Me.lblCustomerRecords.AutoSize = True
        Me.lblCustomerRecords.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomerRecords.Location = New System.Drawing.Point(157, 72)
        Me.lblCustomerRecords.Name = "lblCustomerRecords"
        Me.lblCustomerRecords.Size = New System.Drawing.Size(107, 13)
        Me.lblCustomerRecords.TabIndex = 52
        Me.lblCustomerRecords.Text = "0 Record(s) Selected"
        '
        'lblInvoiceRecords
        '
        Me.lblInvoiceRecords.AutoSize = True
        Me.lblInvoiceRecords.ForeColor = System.Drawing.Color.Blue
        Me.lblInvoiceRecords.Location = New System.Drawing.Point(157, 49)
        Me.lblInvoiceRecords.Name = "lblInvoiceRecords"
        Me.lblInvoiceRecords.Size = New System.Drawing.Size(107, 13)
        Me.lblInvoiceRecords.TabIndex = 51
        Me.lblInvoiceRecords.Text = "0 Record(s) Selected"
        '
        'lblTransactionRecords
        '
        Me.lblTransactionRecords.AutoSize = True
        Me.lblTransactionRecords.ForeColor = System.Drawing.Color.Blue
        Me.lblTransactionRecords.Location = New System.Drawing.Point(157, 25)
        Me.lblTransactionRecords.Name = "lblTransactionRecords"
        Me.lblTransactionRecords.Size = New System.Drawing.Size(107, 13)
        Me.lblTransactionRecords.TabIndex = 50
        Me.lblTransactionRecords.Text = "0 Record(s) Selected"
        '
        'chkCheckRecords
        '
        Me.chkCheckRecords.AutoSize = True
        Me.chkCheckRecords.Checked = True
        Me.chkCheckRecords.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCheckRecords.Location = New System.Drawing.Point(7, 140)
        Me.chkCheckRecords.Name = "chkCheckRecords"
        Me.chkCheckRecords.Size = New System.Drawing.Size(135, 17)
        Me.chkCheckRecords.TabIndex = 6
        Me.chkCheckRecords.Tag = "CheckRecords,CheckDate,lblCheckRecords"
        Me.chkCheckRecords.Text = "Check History Records"
        Me.chkCheckRecords.UseVisualStyleBackColor = True
        '
        'chkCustBanks
        '
        Me.chkCustBanks.AutoSize = True
        Me.chkCustBanks.Checked = True
        Me.chkCustBanks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustBanks.Location = New System.Drawing.Point(7, 117)
        Me.chkCustBanks.Name = "chkCustBanks"
        Me.chkCustBanks.Size = New System.Drawing.Size(141, 17)
        Me.chkCustBanks.TabIndex = 5
        Me.chkCustBanks.Tag = "CustBanks,LastUsed,lblCustBankRecords"
        Me.chkCustBanks.Text = "Customer Bank Records"
        Me.chkCustBanks.UseVisualStyleBackColor = True
        '
        'chkCompanies
        '
        Me.chkCompanies.AutoSize = True
        Me.chkCompanies.Checked = True
        Me.chkCompanies.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCompanies.Location = New System.Drawing.Point(7, 94)
        Me.chkCompanies.Name = "chkCompanies"
        Me.chkCompanies.Size = New System.Drawing.Size(113, 17)
        Me.chkCompanies.TabIndex = 4
        Me.chkCompanies.Tag = "Company,LastUsed,lblCompanyRecords"
        Me.chkCompanies.Text = "Company Records"
        Me.chkCompanies.UseVisualStyleBackColor = True
        '
        'chkCustomers
        '
        Me.chkCustomers.AutoSize = True
        Me.chkCustomers.Checked = True
        Me.chkCustomers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomers.Location = New System.Drawing.Point(7, 71)
        Me.chkCustomers.Name = "chkCustomers"
        Me.chkCustomers.Size = New System.Drawing.Size(113, 17)
        Me.chkCustomers.TabIndex = 3
        Me.chkCustomers.Tag = "Customers,LastUsed,lblCustomerRecords"
        Me.chkCustomers.Text = "Customer Records"
        Me.chkCustomers.UseVisualStyleBackColor = True
        '
        'chkInvoices
        '
        Me.chkInvoices.AutoSize = True
        Me.chkInvoices.Checked = True
        Me.chkInvoices.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInvoices.Location = New System.Drawing.Point(7, 48)
        Me.chkInvoices.Name = "chkInvoices"
        Me.chkInvoices.Size = New System.Drawing.Size(104, 17)
        Me.chkInvoices.TabIndex = 2
        Me.chkInvoices.Tag = "Invoices,SaleDate,lblInvoiceRecords"
        Me.chkInvoices.Text = "Invoice Records"
        Me.chkInvoices.UseVisualStyleBackColor = True
        '
        'chkTransactions
        '
        Me.chkTransactions.AutoSize = True
        Me.chkTransactions.Checked = True
        Me.chkTransactions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTransactions.Location = New System.Drawing.Point(7, 25)
        Me.chkTransactions.Name = "chkTransactions"
        Me.chkTransactions.Size = New System.Drawing.Size(125, 17)
        Me.chkTransactions.TabIndex = 0
        Me.chkTransactions.Tag = "Transactions,TransDate,lblTransactionRecords"
        Me.chkTransactions.Text = "Transaction Records"
        Me.chkTransactions.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(137, 245)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Archive records older than:"
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(12, 282)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 59
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(520, 282)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 60
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'p1
        '
        Me.p1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.p1.BackgroundColor = System.Drawing.Color.Magenta
        Me.p1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.p1.Location = New System.Drawing.Point(94, 282)
        Me.p1.Maximum = 100
        Me.p1.Minimum = 0
        Me.p1.Name = "p1"
        Me.p1.Size = New System.Drawing.Size(420, 23)
        Me.p1.TabIndex = 61
        Me.p1.Text = "Press Start to Begin"
        Me.p1.Value = 0
        Me.p1.ValueColor = System.Drawing.Color.BlueViolet
        '
        'dtArchiveDate
        '
        Me.dtArchiveDate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.dtArchiveDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtArchiveDate.Location = New System.Drawing.Point(277, 243)
        Me.dtArchiveDate.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me.dtArchiveDate.MinDate = New Date(1753, 1, 1, 0, 0, 0, 0)
        Me.dtArchiveDate.Name = "dtArchiveDate"
        Me.dtArchiveDate.Offset = New System.Drawing.Size(3, 0)
        Me.dtArchiveDate.Size = New System.Drawing.Size(200, 20)
        Me.dtArchiveDate.TabIndex = 4
        Me.dtArchiveDate.Value = New Date(2011, 1, 16, 17, 23, 0, 458)
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 313)
        Me.Controls.Add(Me.p1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtArchiveDate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TeraCash Archive"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dtArchiveDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optDBv2008 As System.Windows.Forms.RadioButton
    Friend WithEvents optDBv2000 As System.Windows.Forms.RadioButton
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents txtDBName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkUseTrusted As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCheckRecords As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustBanks As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompanies As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomers As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvoices As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransactions As System.Windows.Forms.CheckBox
    Friend WithEvents dtArchiveDate As VisualHint.SmartFieldPackEditor.DateTimePack.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCreateDatabase As System.Windows.Forms.Button
    Friend WithEvents p1 As BSE.Windows.Forms.ProgressBar
    Friend WithEvents lblCheckRecords As System.Windows.Forms.Label
    Friend WithEvents lblCustBankRecords As System.Windows.Forms.Label
    Friend WithEvents lblCompanyRecords As System.Windows.Forms.Label
    Friend WithEvents lblCustomerRecords As System.Windows.Forms.Label
    Friend WithEvents lblInvoiceRecords As System.Windows.Forms.Label
    Friend WithEvents lblTransactionRecords As System.Windows.Forms.Label
End Class
