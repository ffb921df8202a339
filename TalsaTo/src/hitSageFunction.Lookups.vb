' Looks up stock records through the m_ws workspace to fill in nominal codes and department
' numbers on a document's line items, and reads the next sequence number from a ledger object.
' Both functions create their record object from m_ws, so the inherited connection must be set up
' before either is called. The lookup visits each line item once and flags unresolved lines with
' LineError. It returns True only when no line was flagged, and the number fetch returns -1 on
' failure. Exceptions in both go to ErrorHandler rather than being rethrown.
Imports hit.Shared
Imports System.Management

Partial Public Class hitSageFunction
    Inherits hitSageConnection

    Public Function GetProductNominalAccountInfo(ByRef doc As Document, ByRef bBlankAllowed As Boolean, ByRef sBlankNomCode As String, ByRef bNotExistingAllowed As Boolean, ByRef sDefCodeTax As String, ByRef sDefCodeNonT As String, ByRef sDefNomCodeTax As String, ByRef sDefNomCodeNonT As String, ByRef bDontCheckExclude As Boolean, ByRef bDontCheckDontPrint As Boolean, ByRef bHeaderLineTypesOnly As Boolean, ByRef pro As ProgressBar) As Boolean

        Dim salesProduct As Object
        Dim i As Integer
        Dim bIncludeThisLine As Boolean
        Dim bFound As Boolean
        ' Saved so the Finally block can put the progress bar back as the caller had it, even
        ' after an exception.
        Dim bOldPbarVisible As Boolean = pro.Visible
        ' Stays False if an exception reaches the Catch, so a failed run never reports success.
        GetProductNominalAccountInfo = False
        Dim iNumRecordsSkipped As Integer = 0

        Try
            salesProduct = m_ws.CreateObject("StockRecord")

            pro.Minimum = 0
            ' Maximum is the full line count because the bar is advanced once for every line,
            ' filtered or not.
            pro.Maximum = doc.NumLineItems
            pro.Value = 0
            pro.Visible = True

            For i = 0 To doc.NumLineItems - 1

                bIncludeThisLine = True

                ' A set flag argument removes lines that carry the matching property; a cleared
                ' flag leaves them in.
                If (doc.LineItems(i).Exclude And bDontCheckExclude) Then
                    bIncludeThisLine = False
                End If
                If (doc.LineItems(i).DontPrint And bDontCheckDontPrint) Then
                    bIncludeThisLine = False
                End If
                If (doc.LineItems(i).SubItem And bHeaderLineTypesOnly) Then
                    bIncludeThisLine = False
                End If
                ' Only ProductService and GroupHeader lines can be looked up. GroupHeader lines
                ' count only in header-only mode, and that mode drops SubItem lines instead.
                If Not (doc.LineItems(i).LineType = hitLineType.ProductService) And Not (doc.LineItems(i).LineType = hitLineType.GroupHeader) Then
                    bIncludeThisLine = False
                End If
                If (doc.LineItems(i).LineType = hitLineType.GroupHeader) And (bHeaderLineTypesOnly = False) Then
                    bIncludeThisLine = False
                End If


                If bIncludeThisLine Then
                    bFound = False

                    ' A blank code is resolved only by the blank default; if blanks are not
                    ' allowed, the line ends up flagged with LineError.
                    If String.IsNullOrEmpty(doc.LineItems(i).Code) Then
                        If bBlankAllowed Then
                            'no code: take default as specified in preferences
                            bFound = True
                            doc.LineItems(i).SalesNominalCode = sBlankNomCode
                        End If
                    Else
                        ' Codes are cut to their first 30 characters before the search.
                        salesProduct.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                        bFound = CBool(salesProduct.Find(False))
                        If Not bFound Then
                            ' Retries in upper case. The upper-cased code stays on the line even
                            ' if this second search also fails.
                            doc.LineItems(i).Code = doc.LineItems(i).Code.ToUpper
                            salesProduct.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                            bFound = CBool(salesProduct.Find(False))
                        End If
                        If bFound Then
                            doc.LineItems(i).SalesNominalCode = CStr(salesProduct.Fields.Item("NOMINAL_CODE").Value)
                            ' PURCHASE_NOMINAL_CODE is read only when m_version converts to 13 or
                            ' more.
                            If CInt(m_version) >= 13 Then
                                doc.LineItems(i).PurchaseNominalCode = CStr(salesProduct.Fields.Item("PURCHASE_NOMINAL_CODE").Value)
                            End If
                            doc.LineItems(i).DepartmentNumber = CInt(salesProduct.Fields.Item("DEPT_NUMBER").Value)

                        End If

                        ' Fallback for unknown codes: TaxID 1 takes the tax defaults and any other
                        ' TaxID takes the non-tax ones. The default nominal code is copied only
                        ' when the default code is empty or S1, S2 or S3, compared
                        ' case-insensitively.
                        If (Not (bFound)) And bNotExistingAllowed Then
                            If doc.LineItems(i).TaxID = 1 Then
                                doc.LineItems(i).Code = sDefCodeTax
                                If (sDefCodeTax = "") Or (StrComp(sDefCodeTax, "S1", CompareMethod.Text) = 0) Or (StrComp(sDefCodeTax, "S2", CompareMethod.Text) = 0) Or (StrComp(sDefCodeTax, "S3", CompareMethod.Text) = 0) Then
                                    doc.LineItems(i).SalesNominalCode = sDefNomCodeTax
                                End If
                            Else
                                doc.LineItems(i).Code = sDefCodeNonT
                                If (sDefCodeNonT = "") Or (StrComp(sDefCodeNonT, "S1", CompareMethod.Text) = 0) Or (StrComp(sDefCodeNonT, "S2", CompareMethod.Text) = 0) Or (StrComp(sDefCodeNonT, "S3", CompareMethod.Text) = 0) Then
                                    doc.LineItems(i).SalesNominalCode = sDefNomCodeNonT
                                End If
                            End If
                            'Check whether new one exists.
                            If (doc.LineItems(i).Code = "") Or (StrComp(doc.LineItems(i).Code, "S1", CompareMethod.Text) = 0) Or (StrComp(doc.LineItems(i).Code, "S2", CompareMethod.Text) = 0) Or (StrComp(doc.LineItems(i).Code, "S3", CompareMethod.Text) = 0) Then
                                ' These codes are accepted without a search, so the line keeps the
                                ' default nominal code set above.
                                bFound = True
                            Else
                                ' Any other default code must exist as a stock record, and its
                                ' nominal code then replaces the default.
                                salesProduct.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                                bFound = CBool(salesProduct.Find(False))
                                If bFound Then
                                    doc.LineItems(i).SalesNominalCode = CStr(salesProduct.Fields.Item("NOMINAL_CODE").Value)
                                    If CInt(m_version) >= 13 Then
                                        doc.LineItems(i).PurchaseNominalCode = CStr(salesProduct.Fields.Item("PURCHASE_NOMINAL_CODE").Value)
                                    End If
                                    doc.LineItems(i).DepartmentNumber = CInt(salesProduct.Fields.Item("DEPT_NUMBER").Value)
                                End If
                            End If
                        End If
                    End If

                    ' Lines that stay unresolved are flagged on the document and counted. Any
                    ' count above zero makes the function return False.
                    If Not (bFound) Then
                        doc.LineItems(i).LineError = True
                        iNumRecordsSkipped = iNumRecordsSkipped + 1
                    End If
                End If
                pro.Increment(1)
            Next
            GetProductNominalAccountInfo = (iNumRecordsSkipped = 0)
        Catch ex As Exception
            ErrorHandler("Fatal Error getting product information.", ex)
        Finally
            pro.Visible = bOldPbarVisible
        End Try
    End Function

    ''' <summary>
    ''' Creates the object named by sObj and reads its next number. m_ledgerType is applied first
    ''' only for invoices. Returns -1 if anything fails.
    ''' </summary>
    Public Function GetNextNumber(ByRef sObj As String, ByRef bInvoice As Boolean) As Integer
        GetNextNumber = -1
        Dim oLedgers As Object
        Try
            oLedgers = m_ws.CreateObject(sObj)
            If bInvoice Then
                oLedgers.Type = m_ledgerType
            End If
            GetNextNumber = CInt(oLedgers.GetNextNumber)
        Catch ex As Exception
            ErrorHandler("Fatal Error getting the next Sage sequence number.", ex)
        End Try
    End Function

End Class
