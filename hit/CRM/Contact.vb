Namespace CRM

    ''' <summary>
    ''' A company contact: a customer or supplier, with its address and, once looked up in the
    ''' accounts, its account and credit details.
    ''' </summary>
    Public Class Contact

        Public Property CompanyID As String = ""
        Public Property CompanyAccount As String = ""
        Public Property CompanyName As String = ""
        Public Property ContactName As String = ""
        Public Property Address1 As String = ""
        Public Property Address2 As String = ""
        Public Property Address3 As String = ""
        Public Property City As String = ""
        Public Property State As String = ""
        Public Property PostalCode As String = ""
        Public Property Country As String = ""
        Public Property Email As String = ""
        Public Property Phone As String = ""
        Public Property Fax As String = ""
        Public Property Balance As Double
        Public Property CreditLimit As Double
        Public Property OnHold As Boolean
        Public Property OrderPriority As String = ""

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The contact of the open QuoteWerks document's address sType ("SoldTo", "ShipTo" or
        ''' "BillTo"), read from its header fields (SoldToCompany, SoldToAddress1 ...).
        ''' </summary>
        Public Sub New(ByRef QWApp As Object, ByRef sType As String)
            Me.New()
            Dim docFunctions As Object = QWApp.DocFunctions
            CompanyName = docFunctions.GetDocumentHeaderValue(sType & "Company")
            ContactName = docFunctions.GetDocumentHeaderValue(sType & "Contact")
            Address1 = docFunctions.GetDocumentHeaderValue(sType & "Address1")
            Address2 = docFunctions.GetDocumentHeaderValue(sType & "Address2")
            Address3 = docFunctions.GetDocumentHeaderValue(sType & "Address3")
            City = docFunctions.GetDocumentHeaderValue(sType & "City")
            State = docFunctions.GetDocumentHeaderValue(sType & "State")
            PostalCode = docFunctions.GetDocumentHeaderValue(sType & "PostalCode")
            Country = docFunctions.GetDocumentHeaderValue(sType & "Country")
            Email = docFunctions.GetDocumentHeaderValue(sType & "Email")
            Phone = docFunctions.GetDocumentHeaderValue(sType & "Phone")
            Fax = docFunctions.GetDocumentHeaderValue(sType & "Fax")
        End Sub

        ''' <summary>
        ''' The contact of a row of the QuoteWerks vendors database, its columns named as
        ''' hitQWDBFunction selects them (AccountRef, Name, FullName, Address1 ...).
        ''' </summary>
        Public Sub New(ByRef record As Object)
            Me.New()
            CompanyID = Text(record("AccountRef"))
            CompanyAccount = CompanyID
            CompanyName = Text(record("Name"))
            ContactName = Text(record("FullName"))
            Address1 = Text(record("Address1"))
            Address2 = Text(record("Address2"))
            Address3 = Text(record("Address3"))
            City = Text(record("City"))
            State = Text(record("State"))
            PostalCode = Text(record("PostalCode"))
            Country = Text(record("Country"))
            Email = Text(record("Email"))
            Phone = Text(record("Phone"))
            Fax = Text(record("Fax"))
        End Sub

        Private Shared Function Text(ByVal value As Object) As String
            Return If(value Is Nothing OrElse IsDBNull(value), "", CStr(value))
        End Function

    End Class

End Namespace
