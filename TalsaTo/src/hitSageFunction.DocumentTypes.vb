' Turns a Sage version string and a document-type name into the fields that select how a document
' is posted: the version, whether a product check is needed, the ledger type, and the sales and
' purchase document type codes. The work is done by two independent Select Case blocks. The first
' decides the product-check flag from the document type alone. The second picks a block by
' version, and each block maps the document type onto the version's own LedgerType enum and fixed
' numeric codes. m_isInstant is read while mapping, so it must be set before this runs.
Imports System.Runtime.InteropServices
Imports talsaTo.CITOrderData

Partial Public Class hitSageFunction
    Inherits hitSageConnection

#Region "General Sage Functions"

    ''' <summary>
    ''' Both parameters are declared ByRef, but neither is assigned here, so callers see no change
    ''' to their variables. Nothing is validated and nothing is thrown: an unknown version or
    ''' document type just leaves the matching fields as they were. A caller that reuses the object
    ''' for another document should not assume the fields have been reset.
    ''' </summary>
    Private Function CreateObjects(ByRef sVersion As String, ByRef sDocType As String) As Boolean
        ' ****************************************************************
        ' Purpose : First set the version - this is important as this
        '           will not be used again once set
        ' ****************************************************************

        ' Get the required Sage Version and set Global Object Details
        m_version = sVersion
        ' This choice depends only on the document type, not the version, so it applies even to an
        ' unsupported version. A name in neither list leaves m_ProductCheckRequired holding its
        ' previous value.
        Select Case sDocType
            ' Every combined purchase-order type that has a product side is listed here. The
            ' purchase order paired with a service invoice also counts as product.
            Case "Product Sales Order", "Product Sales Order (Ord)", _
                "Product Invoice", "Product Credit", "Product Purchase Order", _
                "Product Purchase Order & Product Sales Order", "Product Purchase Order & Product Sales Order (Ord)", _
                "Product Purchase Order & Product Invoice", "Product Purchase Order & Service Invoice"
                ' A product check is needed for any type that carries a "Product" part.
                m_ProductCheckRequired = True
            Case "Service Invoice", "Service Credit"
                ' Only the two pure service types turn the check off.
                m_ProductCheckRequired = False
        End Select

        ' The blocks for "29.0" through "34.0" differ only in which SageDataObject namespace
        ' supplies the LedgerType value. Any other version string, including a differently
        ' formatted one such as "29", skips every assignment of m_ledgerType, m_salesDocumentType
        ' and m_purchaseDocumentType.
        Select Case m_version
            Case "29.0"
                Select Case sDocType
                    ' For sales orders, the instant flag switches between posting straight to the
                    ' invoice ledger and raising an order.
                    Case "Product Sales Order"
                        If m_isInstant Then
                            ' Only the instant path sets m_ledgerType. On the order path the
                            ' ledger type keeps whatever value it already had.
                            m_ledgerType = SageDataObject290.LedgerType.sdoLedgerInvoice
                            ' The instant path gives sales document code 6 for both sales-order
                            ' variants. The two variants differ only when m_isInstant is False.
                            m_salesDocumentType = 6
                        Else
                            ' For example, "Product Sales Order" with m_isInstant False gives
                            ' m_salesDocumentType = 9 and leaves m_ledgerType untouched.
                            m_salesDocumentType = 9
                        End If
                    ' The "(Ord)" variant falls back to code 0, the same code used for "Product
                    ' Invoice", but without setting the invoice ledger type.
                    Case "Product Sales Order (Ord)"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject290.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 0
                        End If
                    ' Each invoice or credit type sets both a ledger type and a sales code: 0 for
                    ' product invoice, 3 for product credit, 2 for service invoice and 4 for
                    ' service credit.
                    Case "Product Invoice"
                        m_ledgerType = SageDataObject290.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                    ' The credit types use their own ledger types, so a credit never shares the
                    ' invoice ledger value.
                    Case "Product Credit"
                        m_ledgerType = SageDataObject290.LedgerType.sdoLedgerCredit
                        m_salesDocumentType = 3
                    Case "Service Invoice"
                        m_ledgerType = SageDataObject290.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                    Case "Service Credit"
                        m_ledgerType = SageDataObject290.LedgerType.sdoLedgerServiceCredit
                        m_salesDocumentType = 4
                    ' A purchase order on its own sets only the purchase code 10. The sales code
                    ' and ledger type are left at their earlier values.
                    Case "Product Purchase Order"
                        m_purchaseDocumentType = 10
                    ' Each combined type sets purchase code 10 plus the sales code of its sales
                    ' half, mirroring the non-instant sales-order values: 9 here and 0 for the
                    ' "(Ord)" form. m_isInstant is not consulted in the combined cases.
                    Case "Product Purchase Order & Product Sales Order"
                        m_salesDocumentType = 9
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order (Ord)"
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    ' These two combined types add a ledger type as well, the same ledger and
                    ' sales code as "Product Invoice" and "Service Invoice" respectively.
                    Case "Product Purchase Order & Product Invoice"
                        m_ledgerType = SageDataObject290.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Service Invoice"
                        m_ledgerType = SageDataObject290.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                        m_purchaseDocumentType = 10
                End Select

            ' Same mapping as "29.0", using the LedgerType enum from SageDataObject300.
            Case "30.0"
                Select Case sDocType
                    Case "Product Sales Order"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject300.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 9
                        End If
                    ' Worked example for this block: "Product Sales Order (Ord)" with m_isInstant
                    ' True gives the SageDataObject300 invoice ledger type and code 6. With
                    ' m_isInstant False it gives code 0, and the ledger type is unchanged.
                    Case "Product Sales Order (Ord)"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject300.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 0
                        End If
                    Case "Product Invoice"
                        m_ledgerType = SageDataObject300.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                    Case "Product Credit"
                        m_ledgerType = SageDataObject300.LedgerType.sdoLedgerCredit
                        m_salesDocumentType = 3
                    Case "Service Invoice"
                        m_ledgerType = SageDataObject300.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                    Case "Service Credit"
                        m_ledgerType = SageDataObject300.LedgerType.sdoLedgerServiceCredit
                        m_salesDocumentType = 4
                    ' As in every version block, purchase code 10 is the only purchase value ever
                    ' assigned.
                    Case "Product Purchase Order"
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order"
                        m_salesDocumentType = 9
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order (Ord)"
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Invoice"
                        m_ledgerType = SageDataObject300.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Service Invoice"
                        m_ledgerType = SageDataObject300.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                        m_purchaseDocumentType = 10
                End Select
            ' Same mapping again, taking LedgerType from SageDataObject310. A change to any code
            ' above must be repeated in every version block to keep them consistent.
            Case "31.0"
                Select Case sDocType
                    Case "Product Sales Order"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject310.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 9
                        End If
                    Case "Product Sales Order (Ord)"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject310.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 0
                        End If
                    Case "Product Invoice"
                        m_ledgerType = SageDataObject310.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                    Case "Product Credit"
                        m_ledgerType = SageDataObject310.LedgerType.sdoLedgerCredit
                        m_salesDocumentType = 3
                    Case "Service Invoice"
                        m_ledgerType = SageDataObject310.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                    Case "Service Credit"
                        m_ledgerType = SageDataObject310.LedgerType.sdoLedgerServiceCredit
                        m_salesDocumentType = 4
                    Case "Product Purchase Order"
                        m_purchaseDocumentType = 10
                    ' Combined sales-order types ignore m_isInstant in every version, so code 9 or
                    ' 0 is set even when instant posting is on.
                    Case "Product Purchase Order & Product Sales Order"
                        m_salesDocumentType = 9
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order (Ord)"
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Invoice"
                        m_ledgerType = SageDataObject310.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Service Invoice"
                        m_ledgerType = SageDataObject310.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                        m_purchaseDocumentType = 10
                End Select
            ' Mapping for "32.0", with ledger values from SageDataObject320.
            Case "32.0"
                Select Case sDocType
                    Case "Product Sales Order"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject320.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 9
                        End If
                    Case "Product Sales Order (Ord)"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject320.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 0
                        End If
                    Case "Product Invoice"
                        m_ledgerType = SageDataObject320.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                    Case "Product Credit"
                        m_ledgerType = SageDataObject320.LedgerType.sdoLedgerCredit
                        m_salesDocumentType = 3
                    Case "Service Invoice"
                        m_ledgerType = SageDataObject320.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                    ' Service credit keeps code 4 and the service-credit ledger in every version.
                    Case "Service Credit"
                        m_ledgerType = SageDataObject320.LedgerType.sdoLedgerServiceCredit
                        m_salesDocumentType = 4
                    Case "Product Purchase Order"
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order"
                        m_salesDocumentType = 9
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order (Ord)"
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Invoice"
                        m_ledgerType = SageDataObject320.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Service Invoice"
                        m_ledgerType = SageDataObject320.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                        m_purchaseDocumentType = 10
                End Select
            ' Mapping for "33.0", with ledger values from SageDataObject330.
            Case "33.0"
                Select Case sDocType
                    Case "Product Sales Order"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject330.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 9
                        End If
                    Case "Product Sales Order (Ord)"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject330.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 0
                        End If
                    Case "Product Invoice"
                        m_ledgerType = SageDataObject330.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                    Case "Product Credit"
                        m_ledgerType = SageDataObject330.LedgerType.sdoLedgerCredit
                        m_salesDocumentType = 3
                    Case "Service Invoice"
                        m_ledgerType = SageDataObject330.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                    Case "Service Credit"
                        m_ledgerType = SageDataObject330.LedgerType.sdoLedgerServiceCredit
                        m_salesDocumentType = 4
                    ' Purchase-only documents never touch the sales fields in any version.
                    Case "Product Purchase Order"
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order"
                        m_salesDocumentType = 9
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order (Ord)"
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Invoice"
                        m_ledgerType = SageDataObject330.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Service Invoice"
                        m_ledgerType = SageDataObject330.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                        m_purchaseDocumentType = 10
                End Select
            ' "34.0" is the last version handled. Newer version strings reach no block and only
            ' have m_version and the product-check flag set.
            Case "34.0"
                Select Case sDocType
                    Case "Product Sales Order"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject340.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            m_salesDocumentType = 9
                        End If
                    Case "Product Sales Order (Ord)"
                        If m_isInstant Then
                            m_ledgerType = SageDataObject340.LedgerType.sdoLedgerInvoice
                            m_salesDocumentType = 6
                        Else
                            ' For example, version "34.0" with "Product Sales Order (Ord)" and
                            ' m_isInstant False gives m_ProductCheckRequired True and
                            ' m_salesDocumentType 0. m_ledgerType and m_purchaseDocumentType keep
                            ' their previous values.
                            m_salesDocumentType = 0
                        End If
                    Case "Product Invoice"
                        m_ledgerType = SageDataObject340.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                    Case "Product Credit"
                        m_ledgerType = SageDataObject340.LedgerType.sdoLedgerCredit
                        m_salesDocumentType = 3
                    Case "Service Invoice"
                        m_ledgerType = SageDataObject340.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                    Case "Service Credit"
                        m_ledgerType = SageDataObject340.LedgerType.sdoLedgerServiceCredit
                        m_salesDocumentType = 4
                    Case "Product Purchase Order"
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order"
                        m_salesDocumentType = 9
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Sales Order (Ord)"
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    Case "Product Purchase Order & Product Invoice"
                        m_ledgerType = SageDataObject340.LedgerType.sdoLedgerInvoice
                        m_salesDocumentType = 0
                        m_purchaseDocumentType = 10
                    ' The final combined type sets all three mapped fields at once: service
                    ' ledger, sales code 2 and purchase code 10.
                    Case "Product Purchase Order & Service Invoice"
                        m_ledgerType = SageDataObject340.LedgerType.sdoLedgerService
                        m_salesDocumentType = 2
                        m_purchaseDocumentType = 10
                End Select
        End Select
    End Function

#End Region

End Class
