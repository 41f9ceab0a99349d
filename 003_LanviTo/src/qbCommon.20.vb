' Builds QuickBooks requests for adding sales receipts and querying classes, and resolves customer
' names against cached arrays before falling back to a live customer query. The functions share
' module-level request and response objects (RequestMsgSet, SalesReceiptAdd, ClassQuery,
' CustomerRet and the customer arrays), so each request-building function clears RequestMsgSet
' before appending its own request. SalesReceiptAddSub only fills the header of a pending add
' request, while ClassQuerySub sends its query and reads the results itself. Under QuickBooks
' Online (DoingQBOE), the class query is handed to a separate online implementation, and
' desktop-only sales receipt fields are skipped.
Partial Module qbCommon

    '***************************************************************************************************************Sales Receipt Add Sub
    Public Function SalesReceiptAddSub(Optional ByRef pName As String = "", Optional ByRef pDate As String = "", Optional ByRef pMemo As String = "", Optional ByRef pPending As String = "", Optional ByRef pListID As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pTemplateListid As String = "", Optional ByRef pClass As String = "", Optional ByRef pToPrint As String = "", Optional ByRef pToEmail As String = "", Optional ByRef pMsg As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pBAddrAR As Object = Nothing, Optional ByRef pSAddrAR As Object = Nothing, Optional ByRef pPO As String = "", Optional ByRef pPaymentMethod As Object = "", Optional ByRef pShipMethod As Object = "", Optional ByRef pFOB As Object = "", Optional ByRef pShipDate As Object = "", Optional ByRef pRep As String = "", Optional ByRef pTaxCode As String = "", Optional ByRef pTaxItem As String = "", Optional ByRef pAccntDepositTo As String = "") As Boolean

        Dim SalesRepName As String
        Dim Pending As Object
        Dim ToBeSent As Boolean

        With FormMain
            On Error GoTo lbErrHandler

            QBCommonBoth.Doing = "L"

            ' An empty pPending falls back to the invoice option checkbox, so the caller's
            ' argument, when supplied, always overrides the saved setting.
            Pending = pPending
            If Len(Pending) = 0 Then
                Pending = .lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceMarkPendingEn)
            End If

            ' The session must be open before RequestMsgSet is used, because every later step
            ' writes into that shared message set.
            Call QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")

            ' Clearing first ensures the sales receipt add is the only request in the set, with no
            ' leftover requests from an earlier call.
            RequestMsgSet.ClearRequests()

            ' Set the attribute for request
            RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop
            ' Append a sales receipt request to the message set.
            SalesReceiptAdd = RequestMsgSet.AppendSalesReceiptAddRq()

            QBSetVal(SalesReceiptAdd.TxnDate, pDate, False, False, False, "")
            QBSetVal(SalesReceiptAdd.RefNumber, pRefNo, False, False, False, "")

            QBSetVal(SalesReceiptAdd.Memo, pMemo, False, False, False, "")

            QBSetVal(SalesReceiptAdd.CustomerRef.FullName, pName, False, False, False, "")
            ' The customer is set by both full name and ListID, so a caller may identify the
            ' customer by either one.
            QBSetVal(SalesReceiptAdd.CustomerRef.ListID, pListID, False, False, False, "")

            ' Pending status, template and email flag are set only for desktop QuickBooks. An
            ' online session leaves them out entirely.
            If DoingQBOE = False Then

                QBSetVal(SalesReceiptAdd.IsPending, Pending, False, False, False, "")
                QBSetVal(SalesReceiptAdd.TemplateRef.FullName, pTemplate, False, False, False, "")

                QBSetVal(SalesReceiptAdd.TemplateRef.ListID, pTemplateListid, False, False, False, "")

                ' A non-empty pToEmail overrides the checkbox through CBool. For example, "False"
                ' turns emailing off even when the option is checked.
                ToBeSent = .lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToEmailEn)
                If Len(pToEmail) > 0 Then
                    ToBeSent = CBool(pToEmail)
                End If

                SalesReceiptAdd.IsToBeEmailed.SetValue(ToBeSent)

            End If

            QBSetVal(SalesReceiptAdd.PaymentMethodRef.FullName, pPaymentMethod, False, False, False, "")

            QBSetVal(SalesReceiptAdd.ShipMethodRef.FullName, pShipMethod, False, False, False, "")
            QBSetVal(SalesReceiptAdd.FOB, pFOB, False, False, False, "")

            QBSetVal(SalesReceiptAdd.CustomerMsgRef.FullName, pMsg, False, False, False, "")

            QBSetValFN(SalesReceiptAdd.ClassRef, pClass)

            QBSetValFN(SalesReceiptAdd.DepositToAccountRef, pAccntDepositTo)

            ' The bill-to and ship-to arrays are passed through unchanged, so their layout is
            ' whatever DoSalesAddr expects.
            DoSalesAddr(SalesReceiptAdd, pBAddrAR, pSAddrAR)

            ' The print flag follows the same rule as the email flag: the checkbox value, unless
            ' pToPrint is non-empty.
            ToBeSent = .lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn)
            If Len(pToPrint) > 0 Then
                ToBeSent = CBool(pToPrint)
            End If
            SalesReceiptAdd.IsToBePrinted.SetValue(ToBeSent)

            QBSetVal(SalesReceiptAdd.ShipDate, pShipDate, False, False, False, "")

            ' The sales rep is skipped for QuickBooks Online, just like the other desktop-only
            ' fields above.
            If DoingQBOE = False Then
                SalesRepName = pRep
                QBSetVal(SalesReceiptAdd.SalesRepRef.FullName, SalesRepName, False, False, False, "")
            End If
            QBSetVal(SalesReceiptAdd.ItemSalesTaxRef.FullName, pTaxItem, False, False, False, "")
            QBSetVal(SalesReceiptAdd.CustomerSalesTaxCodeRef.FullName, pTaxCode, False, False, False, "")

            ' The request is only built here, not sent. It stays in RequestMsgSet and
            ' SalesReceiptAdd for later calls to add lines and submit it.
            Return True

' Error codes for fields missing from the QuickBooks version resume at the next statement. The
' field is skipped and the rest of the header is still filled in.
lbErrHandler:
            Ern = Err.Number
            Erd = Err.Description

            Msg = "Sales Receipt Add Sub Err=" & Ern & " " & Erd
            If MyTesting Then

                If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then
                    Resume Next
                End If
                Stop
                Resume
            End If
            ' Outside testing, a skipped field is logged together with the whole request XML, so
            ' the log shows what had been built up to that point.
            If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then
                fnDebug(Msg, 5, False, True, True, False)
                fnDebug(RequestMsgSet.ToXMLString(), 5, False, True, True, False)
                Resume Next

            End If

            ' Any other error is reported through CloseWmsg. Execution then falls through to
            ' return the function's unassigned value, which is False.
            Call CloseWmsg(Msg)

        End With
        Return SalesReceiptAddSub

    End Function

    '****************************************************************************************************Class Query Sub

    Public Function ClassQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pActive As String = "", Optional ByRef pNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim XOut As String
        Dim idx As Integer
        Dim i As Integer

        On Error GoTo lbErrHandler

        fnDebug("Class Query Sub Entered " & pName, 5, False, True, True, False)

        ' An empty name means a full list is wanted, so the collection and arrays are reset here
        ' before they are refilled.
        If pName = "" Then
            CollectionClear(pCol)
            ReDim pNameAR(0)
            ReDim pFNAR(0)
        End If

        Call QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")

        If DoingQBOE = True Then

            ' For QuickBooks Online, the shared ClassCollection is used whenever the caller gives
            ' no collection, and the result comes entirely from the online implementation.
            Return qbCommonQBOV3.aQBCom.ClassQuerySub(If(pCol Is Nothing, ClassCollection, pCol), pName, pListID, "", "", Nothing, Nothing, Nothing, "", Nothing, pFNAR, pNameAR, pOutReason)
        End If


        RequestMsgSet.ClearRequests()

        ClassQuery = RequestMsgSet.AppendClassQueryRq()

        ' Set the attribute for request
        RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop

        QBSetVal(ClassQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "")

        ' A ListID takes precedence, and the name filter is used only when no ListID is given.
        If Len(pListID) > 0 Then
            ClassQuery.ORListQuery.ListIDList.Add(pListID)
        Else
            QBAddVal(ClassQuery.ORListQuery.FullNameList, pName, False)
        End If

        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)


        ResponseList = ResponseMsgSet.ResponseList

        For idx = 0 To ResponseList.Count - 1


            Response = ResponseList.GetAt(idx)

            If Response.StatusCode = 0 Then

                If Not Response.Detail Is Nothing Then

                    ResponseType = (Response.Type.GetValue)

                    If ResponseType = Interop.QBFC16.ENResponseType.rtClassQueryRs Then

                        ' Each array is resized to an upper bound of Count, leaving one extra
                        ' slot. For example, 3 classes fill indexes 0 to 2 and leave index 3
                        ' empty.
                        ClassRetList = (Response.Detail)
                        If Not IsNothing(pNameAR) Then
                            ReDim pNameAR(ClassRetList.Count)
                        End If
                        If Not IsNothing(pFNAR) Then
                            ReDim pFNAR(ClassRetList.Count)
                        End If

                        For i = 0 To ClassRetList.Count - 1

                            ClassRet = ClassRetList.GetAt(i)
                            ' The result becomes True as soon as any class is returned. If an
                            ' error happens partway through, the earlier successes still count.
                            ClassQuerySub = True

                            ClassName = ClassRet.Name.GetValue

                            XOut = ClassRet.FullName.GetValue

                            If Not ClassRet.IsActive Is Nothing Then
                                XOut = ClassRet.IsActive.GetValue
                            End If


                            ' When a class has a parent, the module-level ClassName becomes the
                            ' parent's full name and the class name joined by a colon. For
                            ' example, parent "East" and class "Retail" give "East:Retail".
                            If Not ClassRet.ParentRef Is Nothing Then
                                XOut = ClassRet.ParentRef.FullName.GetValue

                                If Len(XOut) > 0 Then
                                    ClassName = XOut & ":" & ClassName
                                End If

                            End If

                            XOut = ClassRet.Sublevel.GetValue

                            ' Results are stored only in full-list mode. A lookup by name or
                            ' ListID only sets the return value and ClassName.
                            If Len(pName) = 0 Then
                                If Not IsNothing(pCol) Then
                                    pCol.Add(ClassRet)
                                End If
                                If Not IsNothing(pNameAR) Then
                                    pNameAR(i) = ClassRet.Name.GetValue
                                End If
                                If Not IsNothing(pFNAR) Then
                                    pFNAR(i) = ClassRet.FullName.GetValue
                                End If
                            End If

                        Next
                    End If

                End If

            End If

        Next

lbExit:

        fnDebug("Class Query Sub Exit " & ClassQuerySub & " " & pOutReason, 5, False, True, True, False)
        Return ClassQuerySub

lbErrHandler:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Class query sub " & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then

            Stop
            Resume
        End If

        ' Outside testing, the error is shown to the user, and control then resumes at lbExit,
        ' which returns whatever result had been reached.
        retB = 0

        Msg = "The program had an error get the lists from QB " & vbNewLine & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        Resume lbExit

    End Function

    '***************************************************************************Customer Query Sub(s)

    Public Function CustomerQueryFromTabOrQB(ByRef pName As String, Optional ByRef pJob As String = "", Optional ByRef pDoJob As Boolean = True, Optional ByRef pDoQuery As Boolean = True, Optional ByRef pOutCustomerRet As Interop.QBFC16.ICustomerRet = Nothing) As Boolean

        On Error GoTo lbErrHandler
        Dim Foundit As Boolean
        Dim FieldIdx As Integer
        Dim ThisName As String
        Dim ThisJob As String
        Dim FoundCustomerRet As Interop.QBFC16.ICustomerRet

        CheckCustomerBounds(False, 500, 100, -4, "")

        ' The index is reset before the search, so a match from an earlier call can never be left
        ' in place. It stays at this value unless a customer is found.
        ThisCustomerNdx = -494

        ' Both search keys are uppercased, so the table comparison ignores case.
        ThisName = UCase(pName)
        ThisJob = UCase(pJob)

        ' With no name, and with job matching either disabled or given no job, there is nothing to
        ' search for.
        If ThisName = "" And (pDoJob = False Or pJob = "") Then Return False

        For FieldIdx = 0 To CustNdx - 1

            ' A row matches on its full name, or, when job matching is on, on the job compared
            ' with CustomerNameAR. The first matching row wins.
            If (ThisName <> "" And ThisName = UCase(CustomerFNAR(FieldIdx))) Or (pDoJob = True And ThisJob = UCase(CustomerNameAR(FieldIdx))) Then
                ThisCustomerNdx = FieldIdx
                Foundit = True
                ' A table hit sets only the index. CustomerRet and pOutCustomerRet are left
                ' unchanged, because they are filled only by a live query.
                GoTo lbExit
            End If

        Next

        If pDoQuery Then

            ' The live query passes the shared CustomerCollection and CustomerFNAR, so a
            ' successful lookup goes through the same structures the table scan reads.
            Foundit = CustomerQuerySub(FoundCustomerRet, pName, "", CustomerCollection, False, CustomerFNAR, Nothing, Nothing, "", "", "", "", "", "", True, 500, -88, False, False, "")

            If Foundit Then

                CustomerRet = FoundCustomerRet
                pOutCustomerRet = FoundCustomerRet

                ' The index takes whatever CustNdx holds after the query call returns.
                ThisCustomerNdx = CustNdx

            End If

        End If

lbExit:


        Return Foundit


' Errors are handled as in ClassQuerySub: shown to the user, then resumed at lbExit, which returns
' the current value of Foundit.
lbErrHandler:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Customer Query From Tab Or QB " & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then

            Stop
            Resume
        End If

        retB = 0

        Msg = "The program had an error get the lists from QB " & vbNewLine & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        Resume lbExit

    End Function

End Module
