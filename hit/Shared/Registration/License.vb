Namespace [Shared].Registration

    ''' <summary>
    ''' The registration file reginfo.lic in the QuoteWerks install folder: the users registered
    ''' for each product (tblUserInfo) and the licences the licence server gave each licence key
    ''' (tblLicenseInfo). Users are kept by their encrypted identifier.
    ''' </summary>
    Public Class License

        ''' <summary>
        ''' Only the file name is fixed; the folder comes from the constructor, so each install path
        ''' has its own registration file.
        ''' </summary>
        Private Const RegInfoFileName As String = "reginfo.lic"
        Private ReadOnly m_installPath As String

        Public Sub New(ByVal installPath As String)
            m_installPath = installPath
        End Sub

        Private ReadOnly Property RegInfoFile As String
            Get
                Return m_installPath & "\" & RegInfoFileName
            End Get
        End Property

        ''' <summary>
        ''' Each call opens a new connection, and the caller must dispose it. Execute does this with
        ''' Using, so no connection outlives one statement.
        ''' </summary>
        Private Function OpenRegInfo() As OleDb.OleDbConnection
            Dim con As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & RegInfoFile & "';" & "User ID=;Jet OLEDB:Database Password=<DATABASE_PASSWORD>;Persist Security Info=True")
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' OleDb binds "?" placeholders by position, not by name, so values must follow the order
        ''' of the placeholders in sSQL. ExecuteScalar returns the first column of the first row, or
        ''' Nothing when no row comes back.
        ''' </summary>
        Private Function Execute(ByVal sSQL As String, ByVal ParamArray values() As Object) As Object
            Using con As OleDb.OleDbConnection = OpenRegInfo()
                Dim cmd As New OleDb.OleDbCommand(sSQL, con)
                For Each value As Object In values
                    cmd.Parameters.AddWithValue("?", value)
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function getDBExists() As Boolean
            Return IO.File.Exists(RegInfoFile)
        End Function

        ''' <summary>
        ''' Stored and looked-up user IDs both pass through this, so a user matches only when the
        ''' same identifier is given each time.
        ''' </summary>
        Public Shared Function GetEncryptedIdentifier(ByRef identifier As String) As String
            Dim r As String = ""
            Dim i As Integer
            ' The key is repeated Len(identifier) \ Len(key) + 1 times, so r is never shorter than
            ' the identifier; Left then trims it to the same length.
            For i = 1 To Len(identifier) \ Len("$&1@~##^$1**£3)!(¬`,1.;£:") + 1
                r &= "$&1@~##^$1**£3)!(¬`,1.;£:"
            Next
            Dim c() As Char = Left(r, Len(identifier)).ToCharArray
            Dim v() As Char = identifier.ToCharArray

            ' OK, change up the identifier then pass it off
            For i = LBound(v) To UBound(v)
                If i Mod 2 <> 0 Then
                    ' Subtraction binds tighter than Xor, so the offset is taken from the key
                    ' character before the Xor. Odd positions use 26 and even positions use 20.
                    v(i) = ChrW(AscW(v(i).ToString) Xor AscW(c(i).ToString) - 26)
                Else
                    v(i) = ChrW(AscW(v(i).ToString) Xor AscW(c(i).ToString) - 20)
                End If

                ' In case we get a null
                If Asc(v(i).ToString) = 0 Then
                    ' A character that comes out as 0 is stored as "@", so the result never holds
                    ' a NUL character.
                    v(i) = "@"
                End If
            Next

            GetEncryptedIdentifier = New String(v)
        End Function

        ''' <summary>The licences the licence server last gave this key for the product; 0 when it gave none.</summary>
        Public Function getLicenseCount(ByVal licenceKey As String, ByVal product As String) As Integer
            Dim count As Object = Execute("SELECT LicenseCount FROM tblLicenseInfo WHERE LicenseKey = ? AND RegistrationKey = ?", licenceKey, product)
            ' Nothing means no row matched, and DBNull means an empty field; both give 0.
            Return If(count Is Nothing OrElse IsDBNull(count), 0, CInt(count))
        End Function

        Friend Sub WriteLicenseCount(ByVal licenceKey As String, ByVal product As String, ByVal count As Integer)
            ' Deleting before inserting keeps at most one row per key and product. The two
            ' statements run on separate connections, so if the insert fails, no row is left and
            ' getLicenseCount returns 0.
            Execute("DELETE FROM tblLicenseInfo WHERE LicenseKey = ? AND RegistrationKey = ?", licenceKey, product)
            Execute("INSERT INTO tblLicenseInfo (LicenseKey, RegistrationKey, LicenseCount) VALUES (?, ?, ?)", licenceKey, product, count)
        End Sub

        Public Function getUsedLicenseCount(ByVal product As String) As Integer
            ' COUNT(*) always returns one row, so an unknown product gives 0.
            Return CInt(Execute("SELECT COUNT(*) FROM tblUserInfo WHERE RegistrationKey = ?", product))
        End Function

        Friend Function IsLicensedUser(ByVal user As String, ByVal product As String) As Boolean
            Return CInt(Execute("SELECT COUNT(*) FROM tblUserInfo WHERE UserID = ? AND RegistrationKey = ?", GetEncryptedIdentifier(user), product)) > 0
        End Function

        Public Sub WriteLicensedUser(ByVal user As String, ByVal product As String)
            ' The check stops a second row for the same user and product, which would make
            ' getUsedLicenseCount count that user twice.
            If Not IsLicensedUser(user, product) Then
                Execute("INSERT INTO tblUserInfo (UserID, RegistrationKey) VALUES (?, ?)", GetEncryptedIdentifier(user), product)
            End If
        End Sub

        Public Sub RemoveLicensedUser(ByVal user As String, ByVal product As String)
            Execute("DELETE FROM tblUserInfo WHERE UserID = ? AND RegistrationKey = ?", GetEncryptedIdentifier(user), product)
        End Sub

        Public Function deleteRegInfoFile() As Boolean
            If getDBExists() Then IO.File.Delete(RegInfoFile)
            ' True whenever the file is absent afterwards, including when it never existed.
            Return Not getDBExists()
        End Function

        ''' <summary>Restores the base copy of the registration file that ships with the programs.</summary>
        Public Function copyRegInfoFile() As Boolean
            ' Passing True overwrites any registration file already in the install folder.
            IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, RegInfoFileName), RegInfoFile, True)
            Return getDBExists()
        End Function

    End Class

End Namespace
