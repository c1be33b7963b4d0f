' Stand-in for the invoice record classes (TCInvoiceBase): Invoice and InvoiceDetail read, insert
' and delete their tables of TeraCash.sql through their DataConnection, as TeraCashAPI's do.
Imports TCData
Imports TeraCashAPI

Namespace TCInvoiceBase

    Public Class Invoice
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("Invoices", "UID", Data)
        End Sub

        Public Function GetInvoice(ByVal UID As String) As Invoice
            Return Find(Function() New Invoice(DataConnection), UID)
        End Function

        Public ReadOnly Property LocationID() As String
            Get
                Return Field("LocationID")
            End Get
        End Property

        Public ReadOnly Property ItemDetails() As InvoiceDetail()
            Get
                Return FindAll(Function() New InvoiceDetail(DataConnection), "InvoiceID", UID)
            End Get
        End Property

        ''' <summary>
        ''' Deletes the invoice and its details.
        ''' </summary>
        Public Sub Delete(ByVal Details As Boolean)
            DeleteRow("InvoiceDetails", "InvoiceID")
        End Sub
    End Class

    Public Class InvoiceDetail
        Inherits TableRecord

        Public Sub New(ByVal Data As TCDataHelper)
            MyBase.New("InvoiceDetails", "UID", Data)
        End Sub

        Public Function GetItemDetail(ByVal UID As String) As InvoiceDetail
            Return Find(Function() New InvoiceDetail(DataConnection), UID)
        End Function
    End Class
End Namespace
