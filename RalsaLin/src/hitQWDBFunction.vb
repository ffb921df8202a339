''' <summary>
''' Looks up suppliers in a Vendors table through the inherited connection, either by exact name or
''' by a name prefix that the user confirms row by row. Each method calls Connect, runs one query
''' with the name bound as a parameter, reads the result and always calls Disconnect in Finally.
''' When m_isOnSQL is set, the table is qualified with m_dbOwner. The prefix overloads prompt once
''' per matching row, and the first row the user accepts supplies the result. Declining every row,
''' finding no row, or a failed Connect leaves the empty or False default.
''' </summary>
Public Class hitQWDBFunction
    Inherits hitQWDBConnection

    ''' <summary>
    ''' All arguments go to the base connection class unchanged.
    ''' </summary>
    Public Sub New(ByRef sEdition As String, Optional ByVal bIsOnSQL As Boolean = False, Optional ByRef sServer As String = "", Optional ByRef sLogin As String = "", Optional ByRef sPassword As String = "", Optional ByRef sDBName As String = "", Optional ByRef sDBOwner As String = "")
        MyBase.New(sEdition, bIsOnSQL, sServer, sLogin, sPassword, sDBName, sDBOwner)
    End Sub

#Region "QWDB Supplier Functions"
    Public Function GetSupplierAccount(ByRef sName As String, ByRef sField As String) As String
        ' Stays empty when Connect returns False or no vendor has exactly this name.
        GetSupplierAccount = ""

        Dim sDB As String = "Vendors.mdb"
        If Connect(sDB) Then
            Try
                ' sField is placed into the column list as given, so it must be a valid column
                ' expression; only the name is bound. With m_isOnSQL and an owner of dbo, the
                ' table becomes dbo.Vendors.
                Dim sSQL As String = "SELECT " & sField & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors" & _
                    " WHERE [Name] = ?"
                Dim cmd As New OleDb.OleDbCommand(sSQL, m_con)
                ' OleDb binds ? markers by position, so the parameter name passed here has no
                ' effect and the order of Add calls matters.
                cmd.Parameters.AddWithValue("?", sName)
                Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader

                ' Only the first matching row is read, and GetString(0) needs that column to hold
                ' a non-null string.
                If rdr.HasRows Then
                    rdr.Read()
                    GetSupplierAccount = rdr.GetString(0)
                End If

                rdr.Close()
                cmd.Connection.Close()
            Finally
                ' Runs even when the query throws; the exception still reaches the caller.
                Disconnect()
            End Try
        End If
    End Function

    Public Function GetSupplierAccount(ByRef sName As String, ByRef sField As String, ByRef iChars As Integer) As String
        GetSupplierAccount = ""

        Dim sDB As String = "Vendors.mdb"
        If Connect(sDB) Then
            Try
                Dim bResult As Boolean = False
                Dim sSQL As String = "SELECT [Name], " & sField & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors" & _
                    " WHERE [Name] LIKE ?"

                Dim cmd As New OleDb.OleDbCommand(sSQL, m_con)
                ' Left never pads: for sName "Acme Supplies" and iChars 4 the pattern is "Acme%",
                ' a larger iChars uses the whole name, and iChars 0 gives "%", which matches every
                ' vendor.
                cmd.Parameters.AddWithValue("?", Left(sName, iChars) & "%")
                Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader

                If rdr.HasRows Then
                    ' Exit While leaves the reader on the accepted row, which is why GetString(1)
                    ' below reads that row; if the user declines all rows the reader is past the
                    ' end and bResult stays False.
                    While rdr.Read
                        ' sDB is reused for the prompt text; the connection is already open, so
                        ' this does not change which database is used.
                        sDB = "An exact match for the supplier '" & sName & "' could not be found, but the first 'n' character supplier account search found the following:" & vbCrLf & vbCrLf & _
                            "    Account Reference: " & rdr.GetString(1) & vbCrLf & _
                            "    Company Name: " & rdr.GetString(0) & vbCrLf & vbCrLf & _
                            "Do you want to create the QuoteWerks document against this Account?"

                        If UserMessaging.YesNoMessage(sDB) = vbYes Then
                            bResult = True
                            Exit While
                        End If
                    End While

                    If bResult Then
                        GetSupplierAccount = rdr.GetString(1)
                    End If
                End If

                rdr.Close()
                cmd.Connection.Close()
            Finally
                Disconnect()
            End Try
        End If

    End Function

    ''' <summary>
    ''' sAccRef names the vendor column returned as AccountRef; it is wrapped in brackets, so pass a
    ''' bare column name.
    ''' </summary>
    Public Function GetSupplierInfo(ByRef c As Contact, ByRef sName As String, Optional ByRef sAccRef As String = "AccountNumber") As Boolean
        GetSupplierInfo = False

        Dim sDB As String = "Vendors.mdb"
        If Connect(sDB) Then
            Try
                ' The blank literals keep every column at a fixed position: AccountRef is index 5
                ' and Name is index 6, which the prefix overload uses for its prompt.
                Dim sSQL As String = "SELECT '' AS FirstName, '' AS LastName, '' As FullName, " & _
                    "'' AS Salutation, '' AS CompanyCode, [" & sAccRef & "] AS AccountRef, [Name], " & _
                    "'' AS [Position], '' AS Department, Address1, Address2, Address3, City, State, " & _
                    "PostalCode, Country, '' AS Email, '' AS Email2, Phone, '' AS PhoneExt, " & _
                    "'' AS Phone2, '' AS Phone2Ext, '' AS Mobile, Fax, '' AS FaxExt " & _
                    "FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors WHERE [Name] = ?"

                Dim cmd As New OleDb.OleDbCommand(sSQL, m_con)
                cmd.Parameters.AddWithValue("?", sName)
                Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader

                If rdr.HasRows Then
                    rdr.Read()
                    ' c is replaced only when a row matches; otherwise the caller's object is left
                    ' as it was.
                    c = New Contact(rdr)
                    GetSupplierInfo = True
                End If

                rdr.Close()
                cmd.Connection.Close()
            Finally
                Disconnect()
            End Try
        End If
    End Function

    Public Function GetSupplierInfo(ByRef c As Contact, ByRef sName As String, ByRef iChars As Integer, Optional ByRef sAccRef As String = "AccountNumber") As Boolean
        GetSupplierInfo = False

        Dim sDB As String = "Vendors.mdb"
        If Connect(sDB) Then
            Try
                Dim bResult As Boolean = False
                Dim sSQL As String = "SELECT '' AS FirstName, '' AS LastName, '' As FullName, " & _
                    "'' AS Salutation, '' AS CompanyCode, [" & sAccRef & "] AS AccountRef, [Name], " & _
                    "'' AS [Position], '' AS Department, Address1, Address2, Address3, City, State, " & _
                    "PostalCode, Country, '' AS Email, '' AS Email2, Phone, '' AS PhoneExt, " & _
                    "'' AS Phone2, '' AS Phone2Ext, '' AS Mobile, Fax, '' AS FaxExt " & _
                    "FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors WHERE [Name] LIKE ?"

                Dim cmd As New OleDb.OleDbCommand(sSQL, m_con)
                cmd.Parameters.AddWithValue("?", Left(sName, iChars) & "%")
                Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader

                If rdr.HasRows Then
                    ' The prompt reads columns 5 and 6, the AccountRef and Name positions set by
                    ' the select list.
                    While rdr.Read
                        sDB = "An exact match for the supplier '" & sName & "' could not be found, but the first 'n' character supplier account search found the following:" & vbCrLf & vbCrLf & _
                            "    Account Reference: " & rdr.GetString(5) & vbCrLf & _
                            "    Company Name: " & rdr.GetString(6) & vbCrLf & vbCrLf & _
                            "Do you want to create the QuoteWerks document against this Account?"

                        If UserMessaging.YesNoMessage(sDB) = vbYes Then
                            bResult = True
                            Exit While
                        End If
                    End While

                    If bResult Then
                        ' The reader is still positioned on the row the user accepted, so Contact
                        ' is built from that row.
                        c = New Contact(rdr)
                        GetSupplierInfo = True
                    End If
                End If

                rdr.Close()
                cmd.Connection.Close()
            Finally
                Disconnect()
            End Try
        End If
    End Function
#End Region

End Class
