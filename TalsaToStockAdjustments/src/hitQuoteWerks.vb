''' <summary>
''' Wraps late-bound COM automation of a running QuoteWerks instance: attaching to it, checking and
''' reading or writing the active document's header, saving, expanding macro text, and deriving a
''' per-user ini file name. QWConnect fills the caller's QWApp object, which the other QuoteWerks
''' routines take by reference and call into through DocFunctions, ItemFunctions, Users or
''' UserSettingRead, so it must succeed before they are used. QWDisconnect only drops that
''' reference. Several document routines first compare GetActiveDocumentIndex with -1 and fall back
''' to a default when no document is open. Macro expansion runs header, line-item and then
''' user-setting substitutions in turn, the last through the second ParseMacroString overload and
''' My.Settings.
''' </summary>
Module hitQuoteWerks

    ''' <summary>
    ''' Attaches to an instance that is already running, using GetObject with an omitted path rather
    ''' than starting one. Returns True only when the attach succeeds, and leaves QWApp unchanged
    ''' when GetObject throws.
    ''' </summary>
    Public Function QWConnect(ByRef QWApp As Object) As Boolean
        Dim bResult As Boolean = False
        Dim sMessage As String
        Try
            QWApp = GetObject(, "QuoteWerks.Application")

            bResult = True
        Catch ex As Exception When Err().Number = 429
            sMessage = "An error occurred connecting to QuoteWerks." & vbCrLf & vbCrLf & "Please make sure QuoteWerks is running and try again."
            UserMessaging.ErrorMessage(sMessage)
        Catch ex As Exception
            sMessage = "An error occurred connecting to QuoteWerks." & vbCrLf & vbCrLf & ex.Message
            UserMessaging.FatalErrorMessage(sMessage)
        End Try
        QWConnect = bResult
    End Function

    ''' <summary>
    ''' Only releases this caller's reference through the ByRef parameter. Nothing is sent to
    ''' QuoteWerks, and the result is always True.
    ''' </summary>
    Public Function QWDisconnect(ByRef QWApp As Object) As Boolean
        Dim bResult As Boolean = False
        QWApp = Nothing
        bResult = True
        QWDisconnect = bResult
    End Function

    Public Function QWIsDocActive(ByRef QWApp As Object) As Boolean
        ' An index of -1 means no document is open, so any other index counts as active.
        QWIsDocActive = Not (CInt(QWApp.DocFunctions.GetActiveDocumentIndex) = -1)
    End Function
    Public Function QWIsInvoiceActive(ByRef QWApp As Object) As Boolean
        Dim bResult As Boolean = False
        Dim objDoc As Object = QWApp.DocFunctions
        If CInt(objDoc.GetActiveDocumentIndex) <> -1 Then
            ' The header is read only once an active document exists. With no document the result
            ' stays False.
            If objDoc.GetDocumentHeaderValue("DocType") = "INVOICE" Then
                bResult = True
            End If
        End If
        objDoc = Nothing
        QWIsInvoiceActive = bResult
    End Function

    ''' <summary>
    ''' Returns an empty string, not Nothing, when no document is active, so a blank field and a
    ''' missing document look the same to callers.
    ''' </summary>
    Public Function QWGetActiveDocValue(ByRef QWApp As Object, ByRef sField As String) As String
        Dim sValue As String = ""
        Dim objDoc As Object = QWApp.DocFunctions
        If CInt(objDoc.GetActiveDocumentIndex) <> -1 Then
            sValue = objDoc.GetDocumentHeaderValue(sField)
        End If
        objDoc = Nothing
        QWGetActiveDocValue = sValue
    End Function

    Public Function QWSetActiveDocValue(ByRef QWApp As Object, ByRef sField As String, ByRef sValue As String) As Boolean
        Dim bResult As Boolean = False
        Dim objDoc As Object = QWApp.DocFunctions
        If CInt(objDoc.GetActiveDocumentIndex) <> -1 Then
            ' A return of 0 from SetDocumentHeaderValue is taken as success. Any other code, or
            ' having no active document, yields False.
            If objDoc.SetDocumentHeaderValue(sField, sValue, True) = 0 Then
                bResult = True
            End If
        End If
        objDoc = Nothing
        QWSetActiveDocValue = bResult
    End Function

    ''' <summary>
    ''' Same as the string overload but passes a Boolean value through to SetDocumentHeaderValue.
    ''' </summary>
    Public Function QWSetActiveDocValue(ByRef QWApp As Object, ByRef sField As String, ByRef bValue As Boolean) As Boolean
        Dim bResult As Boolean = False
        Dim objDoc As Object = QWApp.DocFunctions
        If CInt(objDoc.GetActiveDocumentIndex) <> -1 Then
            If objDoc.SetDocumentHeaderValue(sField, bValue, True) = 0 Then
                bResult = True
            End If
        End If
        objDoc = Nothing
        QWSetActiveDocValue = bResult
    End Function

    Public Function QWIsDocDirty(ByRef QWApp As Object) As String
        ' DocumentChanged is late-bound and converted to String on return, so callers get its text
        ' form rather than a Boolean.
        QWIsDocDirty = QWApp.DocFunctions.DocumentChanged
    End Function

    Public Function QWSaveDocument(ByRef QWApp As Object) As Boolean
        ' True only when DocumentSave returns 0. No active-document check is made first.
        QWSaveDocument = (QWApp.DocFunctions.DocumentSave = 0)
    End Function
    Public Function QWSaveDocumentFull(ByRef QWApp As Object) As String
        ' Triggers the File Save menu action through DoAction and passes back whatever that
        ' returns, as text.
        QWSaveDocumentFull = QWApp.DoAction("CallMenuFileSave")
    End Function

    ''' <summary>
    ''' iLine selects the line item used for &amp;QWDI_ macros and defaults to 0. If no document is
    ''' active, the text comes back unchanged, user macros included.
    ''' </summary>
    Public Function ParseMacroString(ByRef QWApp As Object, ByRef s As String, Optional ByRef iLine As Integer = 0) As String
        Dim sResult As String, sKeywords As String, aWords() As String
        Dim sMacro As String, sValue As String
        Dim iTop As Integer, iLoop As Integer

        sResult = s
        iTop = QWApp.DocFunctions.GetActiveDocumentIndex
        If iTop <> -1 Then
            sKeywords = "DocNo,DocName,DocDate,DocDueDate,DocType,DocStatus,SalesRep," _
                & "ProjectNo,ShipVia,FOB,Terms,SoldToPONumber,ExchangeRate,IntroductionNotes," _
                & "ClosingNotes,InternalNotes,PurchasingNotes,AlternateShippingAmount," _
                & "AlternateSubTotal,AlternateLocalTax,AlternateGSTTax,AlternateTotalTax," _
                & "AlternateGrandTotal,ProfitAmount,ShippingAmount,SubTotal,LocalTaxRate," _
                & "LocalTax,GSTTax,TotalTax,GrandTotal,CreatedBy,Created,LastModified," _
                & "ConvertedOn,ConvertedRef,ConvertedBy,CustomText01,CustomText02,CustomText03," _
                & "CustomText04,CustomText05,CustomText06,CustomText07,CustomText08,CustomText09," _
                & "CustomText10,CustomText11,CustomText12,CustomText13,CustomText14,CustomText15," _
                & "CustomText16,CustomText17,CustomText18,CustomText19,CustomText20,CustomText21," _
                & "CustomText22,CustomText23,CustomText24,CustomText25,CustomText26,CustomText27," _
                & "CustomText28,CustomMemo01,CustomMemo02,CustomMemo03,CustomMemo04,CustomMemo05," _
                & "CustomNumber01,CustomNumber02,CustomNumber03,CustomNumber04,CustomNumber05," _
                & "CustomDate01,CustomDate02,CustomDate03,CustomDate04,CustomDate05,SoldToCompany," _
                & "SoldToContact,SoldToTitle,SoldToAddress1,SoldToAddress2,SoldToAddress3," _
                & "SoldToCity,SoldToState,SoldToPostalCode,SoldToCountry,SoldToEmail," _
                & "SoldToPhoneExt,SoldToPhone,SoldToFaxExt,SoldToFax,ShipToCompany,ShipToContact," _
                & "ShipToTitle,ShipToAddress1,ShipToAddress2,ShipToAddress3,ShipToCity," _
                & "ShipToState,ShipToPostalCode,ShipToCountry,ShipToEmail,ShipToPhoneExt," _
                & "ShipToPhone,ShipToFaxExt,ShipToFax,BillToCompany,BillToContact,BillToTitle," _
                & "BillToAddress1,BillToAddress2,BillToAddress3,BillToCity,BillToState," _
                & "BillToPostalCode,BillToCountry,BillToEmail,BillToPhoneExt,BillToPhone," _
                & "BillToFaxExt,BillToFax,ContractStartDate,ContractEndDate,ApprovedBy1," _
                & "ApprovedOn1,ApprovedBy2,ApprovedOn2,ShippingCost,AcceptanceNotes," _
                & "DepositMethodData,DepositAmountRef,TaxData"
            ' Each keyword becomes a &QWDH_ macro, and matching and replacing ignore case, so
            ' &qwdh_docno expands too. Order matters where one name starts another. CreatedBy,
            ' LocalTaxRate and SoldToPhoneExt come before Created, LocalTax and SoldToPhone, so
            ' "&QWDH_CreatedBy" is replaced whole before "&QWDH_Created" could match its first
            ' part and leave "By" behind.
            aWords = Split(sKeywords, ",")
            For iLoop = aWords.GetLowerBound(0) To aWords.GetUpperBound(0)
                sMacro = "&QWDH_" & aWords(iLoop)
                ' The header is queried only for macros actually present, which limits the
                ' late-bound calls to the fields the text uses.
                If InStr(sResult, sMacro, CompareMethod.Text) > 0 Then
                    sValue = QWApp.DocFunctions.GetDocumentHeaderValue(aWords(iLoop))
                    sResult = Replace(sResult, sMacro, sValue, , , CompareMethod.Text)
                End If
            Next
            sKeywords = "LineAttributes,LineNumber,LineType,QtyBase,QtyMultiplier1," _
                & "QtyMultiplier2,QtyMultiplier3,QtyMultiplier4,QtyTotal,QtyGroupMultiplier," _
                & "Description,Notes,Comment,ItemType,VendorPartNumber,VendorSourcing,Vendor,ManufacturerPartNumber," _
                & "Manufacturer,PONumber,SONumber,OrderDate,SerialNumber,CloseProbability," _
                & "PriceProfile,TaxCode,UnitCost,CostModifier,UnitPrice,PriceModifier,UnitList," _
                & "ExtendedCost,ExtendedPrice,ExtendedList,SalesTax,ShippingAmount,TaxRate," _
                & "AlternateUnitCost,AlternateUnitPrice,AlternateUnitList,AlternateExtendedCost," _
                & "AlternateExtendedPrice,AlternateExtendedList,AlternateSalesTax," _
                & "AlternateShippingAmount,ExtendedWeight,UnitOfMeasureFactor,UnitOfMeasure," _
                & "UnitOfPricingFactor,UnitOfPricing,UnitWeight,CustomText01,CustomText02," _
                & "CustomText03,CustomText04,CustomText05,CustomText06,CustomText07,CustomText08," _
                & "CustomText09,CustomText10,CustomText11,CustomText12,CustomText13,CustomText14," _
                & "CustomText15,CustomText16,CustomText17,CustomText18,CustomText19,CustomText20," _
                & "CustomMemo01,CustomMemo02,CustomMemo03,CustomMemo04,CustomMemo05," _
                & "CustomNumber01,CustomNumber02,CustomNumber03,CustomNumber04,CustomNumber05," _
                & "CustomDate01,CustomDate02,CustomDate03,CustomDate04,CustomDate05,ItemURL," _
                & "PictureFile,RecurringStartDate,RecurringEndDate," _
                & "SpecSheetFile"
            ' Line-item names keep the same longer-first ordering, for example VendorPartNumber
            ' before Vendor and UnitOfMeasureFactor before UnitOfMeasure. Their values are read
            ' from line iLine.
            aWords = Split(sKeywords, ",")
            For iLoop = aWords.GetLowerBound(0) To aWords.GetUpperBound(0)
                sMacro = "&QWDI_" & aWords(iLoop)
                If InStr(sResult, sMacro, CompareMethod.Text) > 0 Then
                    sValue = QWApp.ItemFunctions.LineItemGetValue(iLine, aWords(iLoop))
                    sResult = Replace(sResult, sMacro, sValue, , , CompareMethod.Text)
                End If
            Next

            ' The three user passes use separate prefixes: one for the logged-in user, one for the
            ' document's SalesRep and one for its PreparedBy user. An empty name in any of them
            ' leaves that prefix's macros untouched.
            sResult = ParseMacroString(QWApp,
                                        QWApp.Users.LoggedInUser, sResult,
                                        "&QWUS_")

            sResult = ParseMacroString(QWApp,
                                        QWApp.DocFunctions.GetDocumentHeaderValue("SalesRep"), sResult,
                                        "&QWSR_")

            sResult = ParseMacroString(QWApp,
                                        QWApp.DocFunctions.GetDocumentHeaderValue("PreparedBy"), sResult,
                                        "&QWPB_")
        End If
        ParseMacroString = sResult
    End Function

    ''' <summary>
    ''' Builds an ini name of at most eight characters plus ".ini" from the first letter and one
    ''' later word. For example, "John Smith" gives "JSmith.ini" and "Mary Ann Johnson" gives
    ''' "MJohnson.ini". With three or more spaces, "A B C D" takes the word between the second and
    ''' third space, giving "AC.ini".
    ''' </summary>
    Public Function GetUserIniFileName(ByRef sUsername As String) As String
        Dim sResult As String = ""
        Dim iSpace1 As Integer = sUsername.IndexOf(" ", StringComparison.OrdinalIgnoreCase)
        Dim iSpace2 As Integer = 0
        Dim iSpace3 As Integer = 0
        ' IndexOf returns -1 when no space is found, so the > 0 tests also reject a space at index
        ' 0. A trailing space makes the next search start at Length, which returns -1 rather than
        ' throwing.
        If iSpace1 > 0 And (sUsername.Length > iSpace1) Then
            iSpace2 = sUsername.IndexOf(" ", iSpace1 + 1, StringComparison.OrdinalIgnoreCase)
        End If
        If iSpace2 > 0 And (sUsername.Length > iSpace2) Then
            iSpace3 = sUsername.IndexOf(" ", iSpace2 + 1, StringComparison.OrdinalIgnoreCase)
        End If

        If iSpace1 > 0 Then
            If iSpace2 > 0 Then
                If iSpace3 > 0 Then
                    iSpace2 = iSpace2 + 1
                    sResult = Left(Left(sUsername, 1) & sUsername.Substring(iSpace2, iSpace3 - iSpace2), 8)
                Else
                    iSpace2 = iSpace2 + 1
                    sResult = Left(Left(sUsername, 1) & sUsername.Substring(iSpace2, sUsername.Length - iSpace2), 8)
                End If
            Else
                ' With exactly one space, everything after it is kept, so "John " gives "J.ini".
                iSpace1 = iSpace1 + 1
                sResult = Left(Left(sUsername, 1) & sUsername.Substring(iSpace1, sUsername.Length - iSpace1), 8)
            End If
        Else
            ' With no usable space, the name itself is cut to eight characters, and an empty name
            ' yields just ".ini".
            sResult = Left(sUsername, 8)
        End If
        sResult = sResult & ".ini"

        GetUserIniFileName = sResult
    End Function

    ''' <summary>
    ''' Sections and keys come from My.Settings. QWUserSettingSection is a comma list of sections,
    ''' and QWUserSettingKey holds one |-separated group of comma-listed keys per section, matched
    ''' by position. With sections "A,B" and keys "X,Y|Z" under prefix &amp;QWUS_, the macros
    ''' &amp;QWUS_X and &amp;QWUS_Y read section A and &amp;QWUS_Z reads section B. The key setting
    ''' needs at least as many groups as there are sections, or the group index throws.
    ''' </summary>
    Public Function ParseMacroString(ByRef QWApp As Object, ByRef sUsername As String, ByRef s As String, ByRef sUserTypeMacroPrefix As String) As String
        Dim sResult As String, sMacro As String, sValue As String
        Dim iSettingSectionIndex As Integer = 0, sSettingKey As String

        sResult = s
        If Not String.IsNullOrEmpty(sUsername) Then
            For Each sSection As String In My.Settings.QWUserSettingSection.Split(","c)
                For Each sSettingKey In My.Settings.QWUserSettingKey.Split("|"c)(iSettingSectionIndex).Split(","c)
                    ' Section and key names are trimmed, so spaces after the commas in the
                    ' settings still match.
                    sMacro = sUserTypeMacroPrefix & sSettingKey.Trim
                    If InStr(sResult, sMacro, CompareMethod.Text) > 0 Then
                        sValue = GetUserSettingValue(QWApp, sUsername, sSection.Trim, sSettingKey.Trim)
                        sResult = Replace(sResult, sMacro, sValue, , , CompareMethod.Text)
                    End If
                Next
                ' Advances in step with the section loop so the next section uses the next
                ' |-group.
                iSettingSectionIndex += 1
            Next
        End If
        ParseMacroString = sResult
    End Function

    Public Function GetUserEmail(ByRef QWApp As Object, ByRef sUsername As String) As String
        ' Fixed lookup of the EmailAddress key in the UserEmail section for the given user.
        GetUserEmail = GetUserSettingValue(QWApp, sUsername, "UserEmail", "EmailAddress")
    End Function

    Private Function GetUserSettingValue(ByRef QWApp As Object, ByRef sUsername As String, ByRef sSection As String, ByRef sKey As String) As String
        ' Single point where user settings are read, shared by the macro overload and
        ' GetUserEmail. The late-bound result is returned as a String.
        GetUserSettingValue = QWApp.UserSettingRead(sUsername, sSection, sKey)
    End Function
End Module
