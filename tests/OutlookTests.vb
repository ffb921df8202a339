Imports System.IO
Imports Xunit

''' <summary>006 hit.MSOutlook against the Outlook stand-in.</summary>
Public Class OutlookTests
    Inherits StandInTest

    ''' <summary>
    ''' The test reads this folder tree after Connect. Its Customers folder holds two contacts and a
    ''' distribution list between them, and only the first contact carries the AccountRef user
    ''' property.
    ''' </summary>
    Public Sub New()
        WriteData("Outlook\folders.xml",
            "<Outlook><Folder Name=""Personal Folders""><Folder Name=""Contacts""><Folder Name=""Customers"">" &
            "<Contact EntryID=""C1"" FullName=""Ann Lee""><UserProperty Name=""AccountRef"" Value=""LEE01""/></Contact>" &
            "<DistList FullName=""All customers""/><Contact EntryID=""C2"" FullName=""Bob Hart""/>" &
            "</Folder></Folder></Folder></Outlook>")
    End Sub

    <Fact>
    Public Sub ContactGetListListsTheContactsOfAFolderPath()
        Dim outlook As New hit.MSOutlook.Functions
        outlook.Connect()
        ' The folder path is pipe-separated and starts below the top folder. The second argument
        ' names the user property read into the ID column, and the third names the field read into
        ' Name.
        Dim list As DataTable = outlook.ContactGetList("Contacts|Customers", "AccountRef", "FullName").Tables("List")
        ' Only two rows come back because the distribution list is not a contact and is left out
        ' of the list.
        Assert.Equal(2, list.Rows.Count)
        Assert.Equal("LEE01", list.Rows(0)("ID"))
        Assert.Equal("Ann Lee", list.Rows(0)("Name"))
        ' The second contact has no AccountRef property, so its ID is DBNull rather than an empty
        ' string.
        Assert.Equal(DBNull.Value, list.Rows(1)("ID"))
        Assert.Equal("Bob Hart", list.Rows(1)("Name"))
    End Sub

    <Fact>
    Public Sub ContactGetListOfAMissingFolderThrows()
        Dim outlook As New hit.MSOutlook.Functions
        outlook.Connect()
        Dim ex = Assert.Throws(Of ApplicationException)(Sub() outlook.ContactGetList("Contacts|Suppliers", "EntryID", "FullName"))
        Assert.Contains("Contact List", ex.Message)
    End Sub

    <Fact>
    Public Sub EmailSendWritesTheMailWithItsAttachment()
        Dim attachment As String = WriteData("quote.txt", "Quote 42")
        Dim outlook As New hit.MSOutlook.Functions
        Assert.True(outlook.EmailSend("Your quote", "<b>Attached</b>", "ann@lee.example", "cc@lee.example", "", attachment, "Quote.txt"))
        ' Single() fails unless exactly one file was written to the Sent folder, so the mail went
        ' out once.
        Dim mail As String = File.ReadAllText(Directory.GetFiles(DataPath("Outlook\Sent")).Single())
        Assert.Contains("To: ann@lee.example", mail)
        Assert.Contains("Subject: Your quote", mail)
        Assert.Contains("Attachment: Quote.txt", mail)
        ' The body is given as a fragment and is expected back wrapped in HTML and BODY tags.
        Assert.Contains("<HTML><BODY><b>Attached</b></BODY></HTML>", mail)
    End Sub

    <Fact>
    Public Sub EmailSendDisplaysAPlainMail()
        Dim outlook As New hit.MSOutlook.Functions
        ' With the two trailing arguments True and False, the mail is written to the Displayed
        ' folder instead of Sent, and in plain format.
        Assert.True(outlook.EmailSend("Note", "Plain text", "ann@lee.example", "", "", "", "", True, False))
        Dim mail As String = File.ReadAllText(Directory.GetFiles(DataPath("Outlook\Displayed")).Single())
        Assert.Contains("Format: olFormatPlain", mail)
        ' A plain body gets no HTML wrapping and ends the written mail.
        Assert.EndsWith("Plain text" & Environment.NewLine, mail)
    End Sub

End Class
