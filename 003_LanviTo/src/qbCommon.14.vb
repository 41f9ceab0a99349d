' Builds a QuickBooks sales order add request through the QBFC16 request set that the module
' shares. SalesOrderAddSub clears that set and appends one SalesOrderAdd request into the
' module-level SalesOrderAdd. It fills the header fields from its optional arguments, then hands
' the request to DoSalesAddr for the billing and shipping addresses. QBOpen must succeed first,
' and neither function sends the request, so the filled set is left for later processing. Both
' functions handle errors the same way: an error equal to qbErrNotInVer skips one field, and any
' other error closes with a message.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math

Partial Module qbCommon
    ''' <summary>
    ''' Returns True once every field has been attempted, and False when QBOpen fails or when an
    ''' error other than qbErrNotInVer reaches the handler.
    ''' </summary>
    Function SalesOrderAddSub(Optional ByRef pName As Object = "",
                               Optional ByRef pDate As Object = "",
                               Optional ByRef pMemo As Object = "",
                               Optional ByRef pPending As Object = "",
                               Optional ByRef pListID As Object = "",
                               Optional ByRef pTemplate As Object = "",
                               Optional ByRef pTemplateListid As Object = "",
                               Optional ByRef pClass As Object = "",
                               Optional ByRef pToPrint As Object = "",
                               Optional ByRef pToEmail As Object = "",
                               Optional ByRef pMsg As Object = "",
                               Optional ByRef pShipMethod As Object = "",
                               Optional ByRef pRefNo As Object = "",
                               Optional ByRef pBAddrAR As Object = Nothing,
                               Optional ByRef pSAddrAR As Object = Nothing,
                               Optional ByRef pPO As Object = "",
                               Optional ByRef pFOB As Object = "",
                               Optional ByRef pTerms As Object = "",
                           Optional ByRef pDueDate As Object = "",
                           Optional ByRef pShipDate As Object = "",
                           Optional ByRef pRep As String = "",
                           Optional ByRef pTaxCode As String = "",
                           Optional ByRef pTaxItem As String = "") As Boolean
        On Error GoTo Xit
        Doing = "L"
        Dim X As Object
        X = pPending
        If QBOpen() = False Then
            Exit Function
        End If
        fnDebug("Sales Order Add Sub Entered ", 5)
        ' Clearing first leaves this sales order as the only request in the set, and roeStop makes
        ' QuickBooks stop at the first request in the set that fails.
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop
        SalesOrderAdd = RequestMsgSet.AppendSalesOrderAddRq()
        QBSetVal(SalesOrderAdd.RefNumber, pRefNo)
        QBSetVal(SalesOrderAdd.TxnDate, pDate)
        QBSetVal(SalesOrderAdd.Memo, pMemo)
        ' Customer and template can be given by name through QBSetValFn, by ListID through
        ' QBSetVal, or both, since both calls run on the same reference.
        QBSetValFn(SalesOrderAdd.CustomerRef, pName)
        QBSetVal(SalesOrderAdd.CustomerRef.ListID, pListID)

        QBSetValFn(SalesOrderAdd.TemplateRef, pTemplate)
        QBSetVal(SalesOrderAdd.TemplateRef.ListID, pTemplateListid)
        QBSetVal(SalesOrderAdd.IsToBePrinted, pToPrint)
        QBSetVal(SalesOrderAdd.IsToBeEmailed, pToEmail)
        QBSetValFn(SalesOrderAdd.ClassRef, pClass)
        QBSetValFn(SalesOrderAdd.CustomerMsgRef, pMsg)
        QBSetValFn(SalesOrderAdd.ShipMethodRef, pShipMethod)
        QBSetVal(SalesOrderAdd.PONumber, pPO)

        ' Terms, sales rep, sales tax item and tax code are set through the FullName of their
        ' references instead of through QBSetValFn.
        QBSetVal(SalesOrderAdd.TermsRef.FullName, pTerms)
        QBSetVal(SalesOrderAdd.DueDate, pDueDate)
        QBSetVal(SalesOrderAdd.ShipDate, pShipDate)
        QBSetVal(SalesOrderAdd.SalesRepRef.FullName, (pRep))
        QBSetVal(SalesOrderAdd.ItemSalesTaxRef.FullName, pTaxItem)
        QBSetVal(SalesOrderAdd.CustomerSalesTaxCodeRef.FullName, pTaxCode)
        ' Addresses are filled last, on the same request object, once the header fields are set.
        DoSalesAddr(SalesOrderAdd, pBAddrAR, pSAddrAR)

        Return True
Xit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Order Add Sub Err=" & Ern & " " & Erd
        ' An error equal to qbErrNotInVer resumes at the statement after the one that failed, so
        ' only that one field is skipped and filling continues.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        ' With MyTesting set, execution breaks into the debugger and Resume retries the statement
        ' that failed.
        If MyTesting = True Then Stop : Resume
        If Err.Number = qbErrNotInVer Then
            Resume Next
        Else
            ' Any other error shows Msg through CloseWmsg, and the function then returns False.
            CloseWmsg(Msg)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Works on any late-bound object that has BillAddress and ShipAddress, and either array may be
    ''' Nothing to leave that address unset. Elements 0 to 3 are the street lines, and city, state,
    ''' zip and country come from the AddrCityEn, AddrStateEn, AddrZipEn and AddrCountryEn indices.
    ''' An array shorter than the largest index raises an out-of-range error, which reaches the
    ''' handler.
    ''' </summary>
    Function DoSalesAddr(ByVal pObj As Object,
                               Optional ByRef pBAddrAR() As String = Nothing,
                           Optional ByRef pSAddrAR() As String = Nothing)
        On Error GoTo Xit
        If IsNothing(pBAddrAR) = False Then
            QBSetVal(pObj.BillAddress.Addr1, pBAddrAR(0))
            QBSetVal(pObj.BillAddress.Addr2, pBAddrAR(1))
            QBSetVal(pObj.BillAddress.Addr3, pBAddrAR(2))
            QBSetVal(pObj.BillAddress.Addr4, pBAddrAR(3))
            QBSetVal(pObj.BillAddress.City, pBAddrAR(AddrCityEn))
            QBSetVal(pObj.BillAddress.State, pBAddrAR(AddrStateEn))
            QBSetVal(pObj.BillAddress.PostalCode, pBAddrAR(AddrZipEn))
            QBSetVal(pObj.BillAddress.Country, pBAddrAR(AddrCountryEn))
        End If
        If IsNothing(pSAddrAR) = False Then
            QBSetVal(pObj.ShipAddress.Addr1, pSAddrAR(0))
            QBSetVal(pObj.ShipAddress.Addr2, pSAddrAR(1))
            QBSetVal(pObj.ShipAddress.Addr3, pSAddrAR(2))
            QBSetVal(pObj.ShipAddress.Addr4, pSAddrAR(3))
            QBSetVal(pObj.ShipAddress.City, pSAddrAR(AddrCityEn))
            QBSetVal(pObj.ShipAddress.State, pSAddrAR(AddrStateEn))
            QBSetVal(pObj.ShipAddress.PostalCode, pSAddrAR(AddrZipEn))
            QBSetVal(pObj.ShipAddress.Country, pSAddrAR(AddrCountryEn))
        End If
        Return True
Xit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Order Add Sub Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ' As in SalesOrderAddSub, qbErrNotInVer skips only the address field that failed, while
        ' any other error is reported through CloseWmsg.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        Else
            CloseWmsg(Msg)
        End If
    End Function

End Module
