' Stand-in for the TeraCash API's record classes (TeraCashAPI). Each class reads, inserts and
' deletes its own table of TeraCash.sql through its DataConnection; TableRecord carries that work.
Imports TCData

Namespace TeraCashAPI

    ''' <summary>
    ''' One row of one table: GetX loads it by key, AddNew inserts it as read into DataConnection's
    ''' database, and Delete removes it (with its child rows, where the class names them).
    ''' </summary>
    Public MustInherit Class TableRecord
        Public DataConnection As TCDataHelper
        Private ReadOnly m_Table As String
        Private ReadOnly m_Key As String
        Private m_Row As DataRow

        Protected Sub New(ByVal Table As String, ByVal Key As String, ByVal Data As TCDataHelper)
            m_Table = Table
            m_Key = Key
            DataConnection = Data
        End Sub

        Public ReadOnly Property UID() As String
            Get
                Return Field(m_Key)
            End Get
        End Property

        Protected Function Field(ByVal Name As String) As String
            Return m_Row(Name).ToString
        End Function

        ''' <summary>
        ''' The records made by Create whose Column equals Value, read through DataConnection; Nothing
        ''' when there are none.
        ''' </summary>
        Protected Function FindAll(Of T As TableRecord)(ByVal Create As Func(Of T), ByVal Column As String, ByVal Value As String) As T()
            Dim Table As String = Create().m_Table
            Dim ds As DataSet = DataConnection.ExecuteDataset(DataConnection.GetConnectionString, "SELECT * FROM " & Table & " WHERE " & Column & " = @p0", Value)
            If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then Return Nothing
            Dim Items(ds.Tables(0).Rows.Count - 1) As T
            For i As Integer = 0 To Items.GetUpperBound(0)
                Items(i) = Create()
                Items(i).m_Row = ds.Tables(0).Rows(i)
            Next
            Return Items
        End Function

        ''' <summary>
        ''' The record made by Create whose key is Key, or Nothing.
        ''' </summary>
        Protected Function Find(Of T As TableRecord)(ByVal Create As Func(Of T), ByVal Key As String) As T
            Dim Items() As T = FindAll(Create, Create().m_Key, Key)
            If Items Is Nothing Then Return Nothing
            Return Items(0)
        End Function

        ''' <summary>
        ''' Inserts the row as read, its key included, into DataConnection's database.
        ''' </summary>
        Public Sub AddNew(ByVal KeepUID As Boolean)
            Dim Names As New List(Of String), Marks As New List(Of String), Values As New List(Of Object)
            For Each Column As DataColumn In m_Row.Table.Columns
                Names.Add("[" & Column.ColumnName & "]")
                Marks.Add("@p" & Values.Count)
                Values.Add(m_Row(Column))
            Next
            Execute("INSERT INTO " & m_Table & " (" & Join(Names.ToArray, ", ") & ") VALUES (" & Join(Marks.ToArray, ", ") & ")", Values.ToArray)
        End Sub

        ''' <summary>
        ''' Deletes this record's row, and first the rows of ChildTable whose ChildColumn holds its key.
        ''' </summary>
        Protected Sub DeleteRow(Optional ByVal ChildTable As String = "", Optional ByVal ChildColumn As String = "")
            If ChildTable <> "" Then Execute("DELETE FROM " & ChildTable & " WHERE " & ChildColumn & " = @p0", UID)
            Execute("DELETE FROM " & m_Table & " WHERE " & m_Key & " = @p0", UID)
        End Sub

        Private Sub Execute(ByVal SQL As String, ByVal ParamArray Values() As Object)
            If Not DataConnection.ExecuteNonQuery(DataConnection.GetConnectionString, SQL, Values) Then Throw DataConnection.LastDataError.GetException()
        End Sub
    End Class

    Public Class Transaction
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Transactions", "TransID", Data)
        End Sub

        Public Function GetTransaction(ByVal TransactionID As String) As Transaction
            Return Find(Function() New Transaction(DataConnection), TransactionID)
        End Function

        Public ReadOnly Property TransactionID() As String
            Get
                Return UID
            End Get
        End Property

        Public ReadOnly Property LocationID() As String
            Get
                Return Field("LocationID")
            End Get
        End Property

        Public ReadOnly Property Check() As TeraCashAPI.Check
            Get
                Return New TeraCashAPI.Check(DataConnection).GetCheck(Field("CheckID"))
            End Get
        End Property

        Public ReadOnly Property Customer() As TeraCashAPI.Customer
            Get
                Return New TeraCashAPI.Customer(DataConnection).GetCustomer(Field("CustomerID"))
            End Get
        End Property

        Public ReadOnly Property Company() As TeraCashAPI.Company
            Get
                Return New TeraCashAPI.Company(DataConnection).GetCompany(Field("CompanyID"))
            End Get
        End Property

        Public ReadOnly Property Bank() As TeraCashAPI.Bank
            Get
                Return New TeraCashAPI.Bank(DataConnection).GetBank(Field("BankID"))
            End Get
        End Property

        Public ReadOnly Property CustomerBanks() As TeraCashAPI.CustomerBanks
            Get
                Return New TeraCashAPI.CustomerBanks(DataConnection).GetCustomerBank(Field("CustBankID"))
            End Get
        End Property

        Public ReadOnly Property OtherCharges() As TeraCashAPI.OtherCharges()
            Get
                Return FindAll(Function() New TeraCashAPI.OtherCharges(DataConnection), "TransID", UID)
            End Get
        End Property

        ''' <summary>
        ''' Deletes the transaction and its other charges.
        ''' </summary>
        Public Sub Delete(ByVal Trans As Transaction)
            Trans.DeleteRow("OtherCharges", "TransID")
        End Sub
    End Class

    Public Class Location
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Locations", "UID", Data)
        End Sub

        Public Function GetLocation(ByVal UID As String) As Location
            Return Find(Function() New Location(DataConnection), UID)
        End Function
    End Class

    Public Class Check
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Checks", "UID", Data)
        End Sub

        Public Function GetCheck(ByVal UID As String) As Check
            Return Find(Function() New Check(DataConnection), UID)
        End Function
    End Class

    Public Class Customer
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Customers", "CustomerID", Data)
        End Sub

        Public Function GetCustomer(ByVal CustomerID As String) As Customer
            Return Find(Function() New Customer(DataConnection), CustomerID)
        End Function

        Public ReadOnly Property BankID() As String
            Get
                Return Field("BankID")
            End Get
        End Property

        Public ReadOnly Property CompanyID() As String
            Get
                Return Field("CompanyID")
            End Get
        End Property

        Public ReadOnly Property CustomerNotes() As TeraCashAPI.CustomerNotes()
            Get
                Return FindAll(Function() New TeraCashAPI.CustomerNotes(DataConnection), "CustomerID", UID)
            End Get
        End Property

        ''' <summary>
        ''' Deletes the customer and its notes.
        ''' </summary>
        Public Sub Delete(ByVal Cust As Customer, ByVal Notes As Boolean)
            Cust.DeleteRow("CustomerNotes", "CustomerID")
        End Sub
    End Class

    Public Class Company
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Company", "CompanyID", Data)
        End Sub

        Public Function GetCompany(ByVal CompanyID As String) As Company
            Return Find(Function() New Company(DataConnection), CompanyID)
        End Function

        Public Sub Delete(ByVal Comp As Company, ByVal Related As Boolean)
            Comp.DeleteRow()
        End Sub
    End Class

    Public Class Bank
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Banks", "BankID", Data)
        End Sub

        Public Function GetBank(ByVal BankID As String) As Bank
            Return Find(Function() New Bank(DataConnection), BankID)
        End Function
    End Class

    Public Class CustomerBanks
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("CustBanks", "UID", Data)
        End Sub

        Public Function GetCustomerBank(ByVal UID As String) As CustomerBanks
            Return Find(Function() New CustomerBanks(DataConnection), UID)
        End Function

        Public ReadOnly Property CustomerID() As String
            Get
                Return Field("CustomerID")
            End Get
        End Property

        Public ReadOnly Property BankID() As String
            Get
                Return Field("BankID")
            End Get
        End Property

        Public ReadOnly Property CompanyID() As String
            Get
                Return Field("CompanyID")
            End Get
        End Property

        Public Sub Delete(ByVal Related As Boolean)
            DeleteRow()
        End Sub
    End Class

    Public Class OtherCharges
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("OtherCharges", "UID", Data)
        End Sub

        Public Function GetOtherCharge(ByVal UID As String) As OtherCharges
            Return Find(Function() New OtherCharges(DataConnection), UID)
        End Function
    End Class

    Public Class CustomerNotes
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("CustomerNotes", "UID", Data)
        End Sub

        Public Function GetCustomerNote(ByVal UID As String) As CustomerNotes
            Return Find(Function() New CustomerNotes(DataConnection), UID)
        End Function
    End Class

    Public Class CheckRecord
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("CheckRecords", "UID", Data)
        End Sub

        Public Function GetCheckRecord(ByVal UID As String) As CheckRecord
            Return Find(Function() New CheckRecord(DataConnection), UID)
        End Function

        Public ReadOnly Property LocationID() As String
            Get
                Return Field("LocationID")
            End Get
        End Property

        Public Sub Delete(ByVal Cheq As CheckRecord)
            Cheq.DeleteRow()
        End Sub
    End Class
End Namespace
