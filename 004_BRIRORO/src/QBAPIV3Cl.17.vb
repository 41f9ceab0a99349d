' Builds QuickBooks Online payment lines and creates or updates vendors through the Intuit IPP
' .NET SDK, as part of the shared QBAPIV3Cl class. Each routine checks the shared theContext and
' calls QBAPIHouseKeeper only when it is Nothing, then works against the shared theContext and
' TheDataService. The payment-line builder only appends a Line to a list the caller owns and sends
' nothing to the service. The vendor routines either send a Vendor the caller built, or fill a new
' Vendor through QBAPIVendorAddModCommonSub. They then call Update or Add and report Id, SyncToken
' and failure text through ByRef parameters.
Option Compare Text
Option Explicit On
Imports Intuit.Ipp.Data
Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Builds one PaymentLineDetail line for an item, appends it to lineAR and returns True only
    ''' when the line was added. The item reference comes from pItemId first, then from pItemObj,
    ''' and from a name query only when both are missing. The amount is either pAmt or unit price
    ''' times quantity. On any False return, lineAR is unchanged and pOutReason holds the step or
    ''' error text.
    ''' </summary>
    Public Shared Function QBAPIReceivePaymentAddSubLine(ByRef pItemObj As Intuit.Ipp.Data.Item, ByRef lineAR As List(Of Line), pItemName As String,
                       Optional ByVal pItemId As String = Nothing, Optional ByVal pDesc As String = Nothing,
                       Optional pUnitPrice As String = Nothing, Optional pQty As String = Nothing, Optional ByVal pAmt As String = Nothing,
                       Optional pRatePercentNotUsed As String = Nothing, Optional ByVal pTaxCode As String = Nothing,
                       Optional pServiceDate As String = Nothing, Optional ByVal pClass As String = Nothing, Optional pClassID As String = Nothing,
                       Optional pMarkUpPercentBase As String = Nothing, Optional pMarkUpValue As String = Nothing, Optional pMarkUpPC As String = Nothing, Optional pMarkUpPriceLevel As String = Nothing,
                       Optional ByRef pOutReason As String = "") As Boolean
        Dim retval As Boolean
        Dim mySQL As String = ""

        Dim OutCustomerMemo As String
        Dim OutFOBQuery As String
        Dim OutShipViaQuery As String
        Dim OutShipDate As String
        Dim OutTrackNo As String

        retval = False


        OutCustomerMemo = ""
        OutFOBQuery = ""
        OutShipViaQuery = ""
        OutShipDate = ""
        OutTrackNo = ""

        Dim myDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim myContext As Intuit.Ipp.Core.ServiceContext = Nothing

        ' The housekeeper runs only when no shared context exists yet. Whatever it hands back
        ' through myContext and myDataService is then replaced by the shared fields below, so
        ' later queries use theContext.
        If theContext Is Nothing Then
            If (Not QBAPIHouseKeeper(OutCustomerMemo, OutFOBQuery, OutShipViaQuery, OutShipDate, OutTrackNo, myContext, myDataService, False, Nothing, pOutReason)) Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                Return False
            End If
        End If

        myContext = theContext
        myDataService = TheDataService


        ' Local copy, so an item found by name can be held without assigning to the ByRef
        ' pItemObj, which this method never changes.
        Dim pItemObj2 As Intuit.Ipp.Data.Item = pItemObj
        Dim woPrice As Decimal
        Dim outAmount As Decimal
        Dim baseAmount As Decimal


        pOutReason = "Adding purchaseorder Line for item=" & pItemName
        Try
            Dim outPaymentLine As Line
            Dim outPaymentLineDet As PaymentLineDetail


            outPaymentLine = New Line
            outPaymentLineDet = New PaymentLineDetail

            ' The name lookup runs only when neither an Id nor an item object was supplied. If the
            ' query finds no item, FirstOrDefault yields Nothing and reading its Name throws, so
            ' the outer Catch returns False with the exception text. If pItemName is also empty,
            ' no ItemRef is set and the line is still built.
            If String.IsNullOrEmpty(pItemId) AndAlso pItemObj2 Is Nothing Then
                If Not String.IsNullOrEmpty(pItemName) Then
                    Dim TheQueryItemService As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Item)(myContext)
                    mySQL = "Select * From Item StartPosition 1 MaxResults 1"
                    mySQL = "Select * From Item WHERE Name = '" & EscapeQBOFld(pItemName) & "' MaxResults 1"
                    pOutReason = "Adding Invoice Line for item=" & pItemName & " SQL=" & mySQL
                    pItemObj2 = TheQueryItemService.ExecuteIdsQuery(mySQL).FirstOrDefault()
                    outPaymentLineDet.ItemRef = New ReferenceType With {
                        .name = pItemObj2.Name,
                        .Value = pItemObj2.Id
                    }
                    ' Jumps past the Id/object branch below, which would otherwise see pItemObj2
                    ' set and build the same reference again.
                    GoTo HaveItem
                End If
            End If
            ' An explicit pItemId takes precedence over pItemObj, and the name stored with it is
            ' pItemName as given, not looked up.
            If Not String.IsNullOrEmpty(pItemId) Then
                outPaymentLineDet.ItemRef = New ReferenceType With {
                    .name = pItemName,
                    .Value = pItemId
                }
            ElseIf pItemObj2 IsNot Nothing Then
                outPaymentLineDet.ItemRef = New ReferenceType With {
                    .name = pItemObj2.Name,
                    .Value = pItemObj2.Id
                }
            End If
HaveItem:
            WhereAt = "Doing Invoice line add item=" & pItemName & " Have item "

            If Not String.IsNullOrEmpty(pDesc) Then
                outPaymentLine.Description = pDesc
            End If

            outPaymentLine.DetailType = LineDetailTypeEnum.PaymentLineDetail
            outPaymentLine.DetailTypeSpecified = True


            ' A non-empty pAmt must parse as Decimal, or the call fails with Invalid Amt. Without
            ' pAmt, at least one of quantity or unit price is needed, a missing quantity becomes
            ' 1, and an unparsable value counts as 0. Example: pUnitPrice 12.50 with no pQty gives
            ' 12.50 × 1 = 12.50, while pQty 3 with no price gives 0 × 3 = 0.
            If String.IsNullOrEmpty(pAmt) Then
                If String.IsNullOrEmpty(pQty) AndAlso String.IsNullOrEmpty(pUnitPrice) Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                If String.IsNullOrEmpty(pQty) Then pQty = "1"
                Decimal.TryParse(pUnitPrice, woPrice)
                Decimal.TryParse(pQty, baseAmount)
                outAmount = woPrice * baseAmount
                outPaymentLine.Amount = outAmount
                outPaymentLine.AmountSpecified = True
            ElseIf Decimal.TryParse(pAmt, outAmount) Then
                outPaymentLine.Amount = outAmount
                outPaymentLine.AmountSpecified = True
            Else
                pOutReason = "Invalid Amt " & pAmt
                Return False
            End If

            pOutReason = "Invoice Do Taxes"
            WhereAt = "Do Markup"

            WhereAt = "Do Class"
            Dim classId As String = Nothing
            ' A class is attached only when a class Id or name was given, and pClassID wins over
            ' pClass. A name is resolved by query. If nothing matches, the exception is caught
            ' here, classId stays Nothing and no ClassRef is set. The line is still added, and the
            ' failure text stays in pOutReason even though the method returns True.
            If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pClassID) Then
                classId = pClassID
                If String.IsNullOrEmpty(classId) Then
                    mySQL = "SELECT * FROM Class WHERE Name = '" & EscapeQBOFld(pClass) & "' MaxResults 1"
                    Dim TheQueryClassService As New Intuit.Ipp.QueryFilter.QueryService(Of [Class])(myContext)
                    Try
                        classId = TheQueryClassService.ExecuteIdsQuery(mySQL).FirstOrDefault().Id
                    Catch ex As Exception
                        pOutReason = " class query failed " & pClass & " " & ex.Message
                    End Try

                End If
                If Not String.IsNullOrEmpty(classId) Then
                    outPaymentLineDet.ClassRef = New ReferenceType
                    outPaymentLineDet.ClassRef.Value = classId
                End If
            End If

            ' The detail object goes on the line through AnyIntuitObject, matching the DetailType
            ' of PaymentLineDetail set earlier.
            outPaymentLine.AnyIntuitObject = outPaymentLineDet

            ' Adding to the caller's list is the last step, so any earlier return or exception
            ' leaves lineAR as it was.
            lineAR.Add(outPaymentLine)

            retval = True
        Catch e As Exception
            mySQL = e.Message

            pOutReason = " Failed to create Tranaction " & mySQL
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Sends a Vendor that the caller built to the service with Update and returns True when a
    ''' vendor object comes back. pOutVendor is reset to Nothing first, so it is Nothing on failure.
    ''' On success it holds the returned copy, and pOutId and pOutSyncToken are read from it.
    ''' Nothing here sets Id or SyncToken on pVendor, so whatever the caller put there is sent.
    ''' </summary>
    Public Shared Function QBAPIVendorModSubFromVendorObj(ByRef pOutVendor As Intuit.Ipp.Data.Vendor, ByRef pVendor As Intuit.Ipp.Data.Vendor, Optional ByVal pSparse As Boolean = True,
                                  Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
                                  Optional ByRef pOutReason As String = "") As Boolean

        QBAPIVendorModSubFromVendorObj = False


        Dim realm As String = GetMyRestProfile.RealmId

        Dim myDataService As Intuit.Ipp.DataService.DataService
        Dim myContext As Intuit.Ipp.Core.ServiceContext

        myDataService = Nothing
        myContext = Nothing
        pOutReason = ""

        Dim OutCustomerMemo As String = ""
        Dim OutFOBQuery As String = ""
        Dim OutShipViaQuery As String = ""
        Dim OutShipDate As String = ""
        Dim OutTrackNo As String = ""


        pOutVendor = Nothing

        Dim myDebugString As String

        ' If the housekeeper fails, its message goes only into myDebugString, so the method
        ' returns False with pOutReason empty and writes no exit log.
        If theContext Is Nothing Then
            myDebugString = ""
            If Not QBAPIHouseKeeper(OutCustomerMemo, OutFOBQuery, OutShipViaQuery, OutShipDate, OutTrackNo, myContext, myDataService, False, Nothing, myDebugString) Then
                Return QBAPIVendorModSubFromVendorObj
            End If
        End If


        ' pSparse sets both the flag and its Specified companion, so with False the sparse value
        ' is left out of the request rather than sent as false.
        pVendor.sparse = pSparse
        pVendor.sparseSpecified = pSparse

        Try
            pOutVendor = TheDataService.Update(pVendor)

            QBAPIVendorModSubFromVendorObj = pOutVendor IsNot Nothing
        Catch exc As Exception
            Dim Msg2 As String = ""
            ' When the SDK wraps an IdsException that carries inner errors, its message is
            ' appended on a new line after the outer message. The early Return skips the exit log.
            Dim icex As Intuit.Ipp.Exception.IdsException = TryCast(exc.InnerException, Intuit.Ipp.Exception.IdsException)
            If icex IsNot Nothing AndAlso icex.InnerExceptions IsNot Nothing AndAlso icex.InnerExceptions.Count > 0 Then
                Msg2 = vbCrLf & icex.Message
            End If
            pOutReason = "AB API Vendor Mod Sub Exit From Vendor obj Err=" & exc.Message & Msg2
            Return QBAPIVendorModSubFromVendorObj
        End Try

        If QBAPIVendorModSubFromVendorObj Then
            pOutSyncToken = pOutVendor.SyncToken
            pOutId = pOutVendor.Id

        End If

        ' Exit log at debug level 5, written only on paths that reach the end of the function.
        myDebugString = "AB API Vendor Mod Sub Exit From Vendor obj " & QBAPIVendorModSubFromVendorObj & " " & pOutReason & " Id=" & pOutId & " SyncToken=" & pOutSyncToken
        fnDebug(myDebugString, 5, False, True, True, False, False)

    End Function

    ''' <summary>
    ''' Updates a vendor by Id. A fresh Vendor gets pId and pSyncToken, QBAPIVendorAddModCommonSub
    ''' copies the supplied fields onto it, and Update sends it. The returned vendor comes back in
    ''' pOutVendor, and pOutSyncToken is filled only on success.
    ''' </summary>
    Public Shared Function QBAPIVendorModSub(ByVal pId As String, ByVal pSyncToken As String, ByRef pOutVendor As Intuit.Ipp.Data.Vendor, ByVal pName As String,
    Optional pLName As String = Nothing, Optional pFName As String = Nothing, Optional pMName As String = Nothing, Optional pTitle As String = "", Optional pSuffix As String = "", Optional pPrintOnName As String = "",
    Optional pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing,
    Optional pBAddrAR() As String = Nothing, Optional pOAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional pWeb As String = Nothing,
    Optional pActive As String = Nothing, Optional pContact As String = Nothing, Optional pContactAlt As String = Nothing, Optional TaxCode As String = Nothing, Optional TaxCodeId As String = Nothing, Optional pNotes As String = Nothing,
    Optional pTaxNumber As String = Nothing, Optional pAccntNo As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsId As String = Nothing, Optional p1099Str As String = "",
    Optional ByVal pSparse As Boolean = True, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean

        QBAPIVendorModSub = False
        Dim myDataService As Intuit.Ipp.DataService.DataService
        Dim myContext As Intuit.Ipp.Core.ServiceContext

        myDataService = Nothing
        myContext = Nothing

        pOutReason = ""
        ' pOutId is set before any work, so it carries the requested Id even when the call fails.
        pOutId = pId
        pOutSyncToken = ""
        pOutVendor = Nothing

        Dim OutCustomerMemo As String = ""
        Dim OutFOBQuery As String = ""
        Dim OutShipViaQuery As String = ""
        Dim OutShipDate As String = ""
        Dim OutTrackNo As String = ""

        pOutVendor = Nothing


        Dim pVendor As New Intuit.Ipp.Data.Vendor

        Dim DebugString As String = "QB API Vendor mod Sub Entered "
        fnDebug(DebugString, 5, False, True, True, False, False)

        If theContext Is Nothing Then
            DebugString = ""
            If (Not QBAPIHouseKeeper(OutCustomerMemo, OutFOBQuery, OutShipViaQuery, OutShipDate, OutTrackNo, myContext, myDataService, False, Nothing,
              DebugString)) Then
                Return QBAPIVendorModSub
            End If
        End If


        pVendor = New Intuit.Ipp.Data.Vendor

        pVendor.sparse = pSparse
        pVendor.sparseSpecified = pSparse

        ' The caller's Id and SyncToken identify the vendor record that Update targets; with
        ' sparse on, the remaining fields come only from the common routine below.
        pVendor.Id = pId
        pVendor.SyncToken = pSyncToken


        ' The common routine receives the name, phone, address, contact, tax, terms and 1099
        ' arguments. If it fails, pOutReason is only replaced with Add/Mod failed, and the update
        ' below is still attempted with whatever was set.
        If (Not QBAPIVendorAddModCommonSub(pVendor, pName, pLName, pFName, pMName, pTitle, pSuffix, "", False, pPrintOnName, pCompany, pParent, pParentId, pPhone, pPhoneAlt, Nothing,
                                           pPhoneMobile, pFax, pBAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt, TaxCode, Nothing, "", pNotes, False, Nothing, Nothing, pTerms, pTermsId, Nothing, pTaxNumber,
                                           pAccntNo, p1099Str, "", "", False, pOutReason)) Then
            pOutReason = " Add/Mod failed"
        End If

        Try
            pOutVendor = TheDataService.Update(pVendor)

            QBAPIVendorModSub = pOutVendor IsNot Nothing
        Catch ex As Exception
            pOutReason = ex.Message & " "
            ' An IdsException inside the outer exception adds its message on a new line. The
            ' request vendor is then serialized to XML and logged, so the payload that was sent
            ' can be inspected.
            Dim exc As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
            If Not exc Is Nothing AndAlso Not exc.InnerExceptions Is Nothing AndAlso exc.InnerExceptions.Count > 0 Then pOutReason = pOutReason & vbCrLf & exc.Message

            If (Not pVendor Is Nothing) Then
                DebugString = pOutReason & vbCrLf & "AB API Vendor Mode Sub Request XML=" & vbCrLf & XmlSerializeObj2String(pVendor, "", "")
                fnDebug(DebugString, 5, False, True, True, False, False)
            Else
                DebugString = pOutReason & vbCrLf & "AB API Vendor Mode Sub Add Obj is nothing "
                fnDebug(DebugString, 5, False, True, True, False, False)
            End If
            Return QBAPIVendorModSub
        End Try

        ' Only the SyncToken is read back, and pOutId keeps the Id passed in.
        If QBAPIVendorModSub Then
            pOutSyncToken = pOutVendor.SyncToken
        End If

        DebugString = "AB API Vendor Mod Sub Exit " & QBAPIVendorModSub & " " & pOutReason & " Id=" & pOutId & " SyncToken=" & pOutSyncToken
        fnDebug(DebugString, 5, False, True, True, False, False)

    End Function

    ''' <summary>
    ''' Creates a vendor. A new Vendor is filled by QBAPIVendorAddModCommonSub, including
    ''' pDisplayName, given an optional opening balance, and sent with Add. On success the returned
    ''' Id and SyncToken are passed out and, when requested, the vendor is handed to
    ''' AddVendorToArray. Paths past the housekeeper check all end at Where0 with an exit log.
    ''' </summary>
    Public Shared Function QBAPIVendorAddSub(ByVal pName As String, Optional ByVal pDisplayName As String = "",
       Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing,
       Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pPrintOnName As String = "",
       Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing,
       Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing,
       Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pSAddrAR() As String = Nothing,
       Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing,
       Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing,
       Optional ByVal pIsJob As Boolean = False, Optional ByVal pBillWithParent As Boolean = False,
       Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing,
       Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As Date = #12:00:00 AM#,
       Optional ByVal p1099Str As String = "",
       Optional pBillRateStr As String = "", Optional ByVal pLimit As String = "",
       Optional ByRef pOutVendor As Intuit.Ipp.Data.Vendor = Nothing, Optional ByRef pOutId As String = Nothing, Optional ByRef pOutSyncToken As String = Nothing,
       Optional ByVal pAddToArray As Boolean = False, Optional ByVal pAddToCollection As Boolean = False,
       Optional ByRef pOutReason As String = "") As Boolean

        QBAPIVendorAddSub = False
        Dim myDataService As Intuit.Ipp.DataService.DataService
        Dim myContext As Intuit.Ipp.Core.ServiceContext

        myDataService = Nothing
        myContext = Nothing
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""

        Dim OutCustomerMemo As String = ""
        Dim OutFOBQuery As String = ""
        Dim OutShipViaQuery As String = ""
        Dim OutShipDate As String = ""
        Dim OutTrackNo As String = ""


        Dim DebugString As String = "QB API VEndor Add Sub Entered " & pName
        fnDebug(DebugString, 5, False, True, True, False, False)

        Try

            If ThisIsAWebApp Then
                Dim realm As String = GetMyRestProfile.RealmId
            End If
            pOutVendor = Nothing

            If theContext Is Nothing Then
                DebugString = ""
                ' A housekeeper failure returns False at once, before Where0, so no exit log is
                ' written and pOutReason stays empty.
                If (Not QBAPIHouseKeeper(OutCustomerMemo, OutFOBQuery, OutShipViaQuery, OutShipDate, OutTrackNo, myContext, myDataService, False, Nothing,
                    DebugString)) Then
                    Return QBAPIVendorAddSub
                End If
            End If


            Dim pVendor As New Intuit.Ipp.Data.Vendor
            Dim OpenBalDec As Decimal


            If QBAPIVendorAddModCommonSub(pVendor, pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName, False, pPrintOnName, pCompany, pParent, pParentId, pPhone, pPhoneAlt, Nothing, pPhoneMobile, pFax, pBAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt, pTaxCode, Nothing, "", pNotes, pIsJob, pPaymentMethod, pPaymentMethodId, pTerms, pTermsId, pDeliveryMethod,
                                                                            pTaxNumber, pAccntNo, p1099Str, "", pBillRateStr, False, pOutReason) = False Then
                pOutReason = " add/mod vendor failed"
                ' Skips the Add entirely, while Where0 still logs the exit with the failure text.
                GoTo Where0
            End If

            ' When aIsNotNil accepts pOpenBalStr it is parsed. Text that does not parse leaves
            ' OpenBalDec at 0, and that 0 is still sent as a specified balance.
            If aIsNotNil(pOpenBalStr) Then
                Decimal.TryParse(pOpenBalStr, OpenBalDec)
                pVendor.Balance = OpenBalDec
                pVendor.BalanceSpecified = True
            End If


            WhereAt = "CAS, TRY ADD "
            pOutVendor = TheDataService.Add(pVendor)

            QBAPIVendorAddSub = pOutVendor IsNot Nothing
            If QBAPIVendorAddSub Then
                pOutId = pOutVendor.Id
                pOutSyncToken = pOutVendor.SyncToken
                ' Either flag triggers AddVendorToArray with the returned vendor. A failure text
                ' it writes into pOutReason appears in the exit log.
                If (pAddToArray OrElse pAddToCollection) Then
                    AddVendorToArray(pOutVendor, True, pAddToCollection, -3, pOutReason)
                End If

            End If
        Catch exc As Exception
            ' Ern and Erd keep the error number and message in shared fields. pOutReason combines
            ' the Err number, the exception message and, when present, the inner exception's
            ' message.
            Ern = Err.Number
            Erd = exc.Message

            pOutReason = "AB API Vendor Add Su Err=" & Err.Number & " " & exc.Message
            If exc.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & exc.InnerException.Message
            End If
            Dim icex As Intuit.Ipp.Exception.IdsException = TryCast(exc, Intuit.Ipp.Exception.IdsException)
            Dim eob As Object = exc
            ' InnerExceptions is read through a typed cast of the inner exception. Only the
            ' first inner error is appended.
            Dim innerIds As Intuit.Ipp.Exception.IdsException = TryCast(exc.InnerException, Intuit.Ipp.Exception.IdsException)
            If innerIds IsNot Nothing AndAlso innerIds.InnerExceptions IsNot Nothing AndAlso innerIds.InnerExceptions.Count > 0 Then
                pOutReason = pOutReason & " " & innerIds.InnerExceptions(0).ToString
            End If

            Dim tData As String = Right(exc.StackTrace, 10)

            ' Under MyTesting the debugger breaks here before the error is reported. DebugString
            ' is a tab-separated ERROR record with InCntWorkingOn and TheName.
            If MyTesting Then System.Diagnostics.Debugger.Break()
            DebugString = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            Dim Question As String = "Hit YES to continue, NO to terminate"
            ' The error is handed to DoErrorsNoReturn with a Yes/No prompt. The function then
            ' falls through to Where0 and returns False, unless Add had already succeeded before
            ' the exception was raised.
            DoErrorsNoReturn(pOutReason, DebugString, Question, vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try
' Reached by normal completion, by the GoTo after a failed fill, and after the Catch block.
Where0:
        DebugString = "AB API Vendor Add Sub Exit " & QBAPIVendorAddSub & " " & pOutReason & " Id=" & pOutId & " SyncToken=" & pOutSyncToken
        fnDebug(DebugString, 5, False, True, True, False, False)

    End Function


End Class
