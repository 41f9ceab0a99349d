' Adds customers and builds credit memo add requests through the QBFC request message sets, and
' turns a rep string into initials. CustomerAddSub splits a colon-separated name into levels. For
' each level in order, it fills a fresh customer add request through CustomerCommonAddModSub,
' passes the path built so far as the parent, and logs the ListID from the reply. CreditMemoAddSub
' fills one credit memo add request field by field and hands the addresses to DoSalesAddr. Both
' call QBOpen before touching a request set and share module state such as WhereAT, Msg and Ern,
' and their On Error handlers skip some error codes with Resume Next.
Option Strict Off
Option Explicit On

Partial Module qbCommon



    ''' <summary>
    ''' Returns True only when every level of the name was added; a failed add jumps to the exit
    ''' with the default False. For pName "Acme:Jobs:Site1" it adds Acme with no parent, then Jobs
    ''' under "Acme", then Site1 under "Acme:Jobs". pOutListID is cleared first and passed down to
    ''' each add call.
    ''' </summary>
    Public Function CustomerAddSub(ByRef pName As String, Optional ByRef pBAddrAR As Object = Nothing _
            , Optional ByRef pSAddrAR As Object = Nothing, Optional ByRef pShipMethod As String = "", Optional ByRef pTerms As String = "" _
            , Optional ByRef pRep As String = "", Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "" _
            , Optional ByRef pContact As String = "", Optional ByRef pContact2 As String = "", Optional ByRef pEmail As String = "" _
            , Optional ByRef pFax As String = "", Optional ByRef pLimit As String = "", Optional ByRef pCompany As String = "" _
            , Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "" _
            , Optional ByRef pAccntNo As String = "", Optional ByRef pResaleNo As String = "", Optional ByRef pType As String = "" _
            , Optional ByRef pMobile As String = "", Optional ByRef pPager As String = "", Optional ByRef pPaymentMethod As String = "" _
            , Optional ByRef pCreditCard As String = "", Optional ByRef pCreditCardName As String = "", Optional ByRef pCreditCardAddr As String = "" _
            , Optional ByRef pCreditCardPostal As String = "", Optional ByRef pCreditCardDate As String = "", Optional ByRef pCreditCardMM As String = "", Optional ByRef pCreditCardYYYY As String = "" _
            , Optional ByRef pOutListID As Object = Nothing, Optional ByRef pAddObj As Object = Nothing _
            , Optional ByRef pTaxCode As String = "" _
            , Optional ByRef pTaxItem As String = "" _
            , Optional ByRef pParent As String = "", Optional ByRef pNew As Boolean = True) As Boolean
        Dim sFullName As String
        Dim sPrevName As String
        Dim bAdded As Boolean
        Dim I As Integer
        Dim sListID As String
        Dim sLogName As String
        Dim sPart As String
        Dim sParent As String
        Dim NameParts() As String
        Dim iPart As Short
        Dim CustRet As Interop.QBFC16.ICustomerRet
        Dim frm As frmMain = aLanviToM.FormMain
        On Error GoTo L3
        fnDebug("Customer Add Sub Entered " & CommonHeaderIIFM.fNAME, 5, False, True, True, False)
        pOutListID = ""
        If pName <> "" Then
            ' Each colon-separated segment is one level of the customer path; trimming makes "Acme
            ' : Jobs" split the same way as "Acme:Jobs".
            NameParts = Split(pName, ":")
            CommonM.iFlds = UBound(NameParts)
            For I = 0 To CommonM.iFlds
                NameParts(I) = Trim(NameParts(I))
            Next
            ' Unless option 18 is checked or thisPV is 3 or more, colons are not treated as
            ' separators: the array shrinks to one element holding the whole untrimmed name, so a
            ' single customer is added.
            If Not frm.lstOptSettings.GetItemChecked(18) And thisPV < 3 Then
                ReDim Preserve NameParts(0)
                NameParts(0) = pName
            End If
            sParent = ""
            sPart = sFullName
            If Len(sPrevName) = 0 Then
                sPrevName = sPart
            End If
            If Len(pName) > 0 Then
                sPart = pName
            End If
            sFullName = sPart
            WhereAT = "CASCH - Init"
            fnDebug("Customer Add Sub " & pName & ",", 5, False, True, True, False)
            ' QBOpen is called before RequestMsgSetC is used below.
            QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")
            ' Warns about a record with no name segments, using InCnt as the record number; Cancel
            ' only changes the status label, and the function then returns False.
            If CommonM.iFlds < 0 Then
                Msg = "Cust record has Blank name " & InCnt
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                If retB = MsgBoxResult.Cancel Then
                    aLanviToM.FormMain.lblMsg.Text = "Importation Aborted (CASI2812)"
                End If
            Else
                sParent = ""
                sPrevName = ""
                ' Levels are handled from the top down, so each level's add request is built after
                ' its parent's.
                For iPart = 0 To UBound(NameParts)
                    WhereAT = "CAS, Parent Ptr loop=0" & iPart & " " & UBound(NameParts)
                    sPart = Trim(NameParts(iPart))
                    B = False
                    sPrevName = sFullName
                    If Not B Then
                        WhereAT = "CAS, Do CCAMS, Parent Ptr=0"
                        ' The set is cleared on every pass so it carries only this level's add
                        ' request, and roeStop makes it stop at the first error.
                        RequestMsgSetC.ClearRequests()
                        RequestMsgSetC.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop
                        CustomerAdd = RequestMsgSetC.AppendCustomerAddRq
                        ' sParent is empty for the top level and otherwise the colon path of the
                        ' levels already handled.
                        bAdded = CustomerCommonAddModSub(CustomerAdd, sPart, Nothing, pBAddrAR, pSAddrAR, pShipMethod, pTerms _
                            , pRep, pPhone, pPhone2, pContact, pContact2, pEmail, pFax, pLimit, pCompany _
                            , pFName, pLName, pMName, pAccntNo, pResaleNo, pType, pMobile, pPager, pPaymentMethod _
                            , "", "", pCreditCard, pCreditCardName, pCreditCardAddr, pCreditCardPostal, pCreditCardDate _
                            , pCreditCardMM, pCreditCardYYYY, pOutListID, pAddObj, pTaxCode, pTaxItem, sParent)
                        WhereAT = "CAS, after CAMS, Ptr=" & iPart & " " & bAdded
                        If bAdded Then
                            WhereAT = "CAS, after CAMS, Add worked Ptr=" & iPart
                            TheCountsAR(CustomersAddedEn) = TheCountsAR(CustomersAddedEn) + 1
                            ' Response.Detail is read as the customer just added, so the shared
                            ' Response must hold the reply to this level's request whenever bAdded
                            ' is True.
                            CustRet = Response.Detail
                            sListID = CustRet.ListID.GetValue
                            sLogName = sPart
                            If sParent <> "" Then
                                ' The log name shows the parent path in parentheses, e.g.
                                ' "Site1(Acme:Jobs)".
                                sLogName = sLogName & "(" & sParent & ")"
                            End If
                            aLanviToM.FormMain.DoWriteLog(sLogName, "", "", "", "Customer", sListID, CustRet, "Added")
                        Else
                            ' Stops at the first level that was not added; deeper levels are
                            ' skipped and the function returns False.
                            GoTo CustAddExit
                        End If
                        sAR = NameParts
                    End If
                    ' Appends this level to the parent path; the leading colon left by the first
                    ' append is stripped, giving "Acme" and then "Acme:Jobs".
                    sParent = sParent & ":" & sPart
                    If Left(sParent, 1) = ":" Then
                        sParent = Mid(sParent, 2)
                    End If
                Next
                CustomerAddSub = True
            End If
        End If
CustAddExit:
        fnDebug("Customer Add Sub Exit " & CustomerAddSub & " " & bAdded, 5, False, True, True, False)
        Exit Function
L3:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Add Sub Com Hdr Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
        ' Error 521 sets bClipBoardDisabled and carries on with the next statement.
        If Ern = 521 Then
            fnDebug(Msg & "Clipboard disabled - resume next", 5, False, True, True, False)
            bClipBoardDisabled = True
            Resume Next
        End If
        ' These codes are only logged and skipped with Resume Next, so processing goes on after
        ' the failing statement.
        If Ern = qbErrNotInVer Or Ern = 1030 Then
            fnDebug(Msg & " resume next", 5, False, True, True, False)
            Resume Next
        End If
        ' When MyTesting is set, execution breaks into the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Other errors go to the user prompt; the function then returns whatever CustomerAddSub
        ' holds, which is False unless it was already set.
        DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
        frm = Nothing
    End Function
    ''' <summary>
    ''' Builds one credit memo add request in RequestMsgSet; nothing here sends it. Returns True
    ''' once the addresses are filled, and False if the error handler ends the function.
    ''' </summary>
    Public Function CreditMemoAddSub(ByRef pName As Object, Optional ByRef pDate As Object = "", Optional ByRef pRefNo As Object = "" _
            , Optional ByRef pClass As Object = "", Optional ByRef pAccnt As Object = "", Optional ByRef pShipDate As Object = "" _
            , Optional ByRef pToPrint As Object = "", Optional ByRef pToEmail As Object = "" _
            , Optional ByRef pShipMethod As Object = "", Optional ByRef pTerms As Object = "" _
            , Optional ByRef pPending As Object = "", Optional ByRef pTemplate As Object = "" _
            , Optional ByRef pBAddrAR As Object = Nothing, Optional ByRef pSAddrAR As Object = Nothing _
            , Optional ByRef pPO As Object = "", Optional ByRef pDueDate As Object = "" _
            , Optional ByRef pMemo As Object = "", Optional ByRef pMsg As Object = "" _
            , Optional ByRef pFOB As Object = "", Optional ByRef pRep As Object = "") As Boolean
        'UPGRADE_WARNING: Couldn't resolve default property of object pBAddrAR. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object pSAddrAR. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: On Error GoTo has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        On Error GoTo L0

        Dim S As String

        QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")

        ' AddrAR is resized to indexes 0 through AddrMaxEn and is then replaced by the billing
        ' address array when one is given, so the shared array holds this memo's billing address.
        ReDim CommonM.AddrAR(AddrMaxEn)
        If Not IsNothing(pBAddrAR) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object pBAddrAR. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            CommonM.AddrAR = pBAddrAR
        End If

        ' Clears earlier requests so the set carries only this memo; roeStop stops at the first
        ' error.
        RequestMsgSet.ClearRequests()

        RequestMsgSet.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeStop
        CreditMemoAdd = RequestMsgSet.AppendCreditMemoAddRq

        ' pName is passed through a String local and written back, so the caller's pName receives
        ' the value S holds after QBSetVal.
        S = pName
        QBSetVal(CreditMemoAdd.CustomerRef.FullName, S, False, False, False, "")
        pName = S

        ' Each QBSetVal call copies one caller value into one field of the request.
        QBSetVal(CreditMemoAdd.TxnDate, pDate, False, False, False, "")


        QBSetVal(CreditMemoAdd.RefNumber, pRefNo, False, False, False, "")

        QBSetVal(CreditMemoAdd.ClassRef.FullName, pClass, False, False, False, "")
        QBSetVal(CreditMemoAdd.ARAccountRef.FullName, pAccnt, False, False, False, "")

        QBSetVal(CreditMemoAdd.TemplateRef.FullName, pTemplate, False, False, False, "")
        S = pFOB
        QBSetVal(CreditMemoAdd.FOB, S, False, False, False, "")
        pFOB = S

        QBSetVal(CreditMemoAdd.CustomerMsgRef.FullName, pMsg, False, False, False, "")

        QBSetVal(CreditMemoAdd.ShipDate, pShipDate, False, False, False, "")
        ' Pending, PO number and the e-mail flag are set only when DoingQBOE is False.
        If Not QBCommonBoth.DoingQBOE Then
            QBSetVal(CreditMemoAdd.IsPending, pPending, False, False, False, "")

            QBSetVal(CreditMemoAdd.PONumber, pPO, False, False, False, "")


            QBSetVal(CreditMemoAdd.IsToBeEmailed, pToEmail, False, False, False, "")
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object pTerms. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        QBSetVal(CreditMemoAdd.TermsRef.FullName, pTerms, False, False, False, "")
        QBSetVal(CreditMemoAdd.DueDate, pDueDate, False, False, False, "")


        QBSetVal(CreditMemoAdd.ShipMethodRef.FullName, pShipMethod, False, False, False, "")

        If QBCountry = "US" Then
        End If

        QBSetVal(CreditMemoAdd.Memo, pMemo, False, False, False, "")
        QBSetVal(CreditMemoAdd.CustomerMsgRef.FullName, pMsg, False, False, False, "")
        Dim ToPrint As Boolean = aLanviToM.FormMain.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSetToPrintEn)
        QBSetVal(CreditMemoAdd.IsToBePrinted, pToPrint, False, False, False, "")
        If QBCountry = "US" Then
            Dim DefaultTaxableSalesTaxCodeX As Object = DefaultTaxableSalesTaxCode
            Dim DefaultNonTaxableSalesTaxCodeX As Object = DefaultNonTaxableSalesTaxCode
            QBSetVal(CreditMemoAdd.TemplateRef.FullName, pTemplate, False, False, False, "")
        End If

        ' Billing and shipping addresses are filled by DoSalesAddr from the two address arrays.
        DoSalesAddr(CreditMemoAdd, pBAddrAR, pSAddrAR)
        Return True
L0:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Credit memo add sub iif err=" & Ern & " " & Erd
        ' qbErrNotInVer errors are logged and skipped, so the remaining fields are still set.
        If Ern = qbErrNotInVer Then
            fnDebug(Msg, 5, False, True, True, False)
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If

        ' Other errors prompt the user, and the function then returns False.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Puts rep initials into pTo and always returns True. With a colon, pTo is the text after a
    ''' second colon; without one, pTo is the first letter of each space-separated word.
    ''' </summary>
    Public Function GetRepInits(ByRef pTo As Object, ByRef pRep As Object) As Boolean
        Dim L1 As Integer
        Dim L2 As Integer
        Dim L3 As Integer
        Dim L4 As Integer
        Dim S() As String
        Dim SX As String
        ' L1 is the 1-based position of the first colon, or 0 if there is none.
        L1 = InStr(pRep, ":")
        GetRepInits = False
        pTo = ""
        'UPGRADE_WARNING: Couldn't resolve default property of object pTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If L1 > 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object pRep. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            L2 = InStr(L1 + 1, pRep, ":")
            'UPGRADE_WARNING: Couldn't resolve default property of object pRep. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If L2 = 0 Then L2 = Len(pRep) + 1
            ' L4 is the length of the segment between the first and second colons, or up to the
            ' end when there is no second colon. For "Rep:12:JD": L1=4, L2=7, L4=2, so pTo becomes
            ' "JD". For "Rep:JD", L2=7 lies past the end, so Mid returns "" and pTo is empty.
            L4 = L2 - L1 - 1
            'UPGRADE_WARNING: Couldn't resolve default property of object pRep. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            L3 = Val(Mid(pRep, L1 + 1, L4))
            ' An empty middle segment, as in "Rep::JD", leaves pTo empty.
            If L4 > 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object pTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object pRep. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                pTo = Mid(pRep, L2 + 1)
            End If
            GetRepInits = True
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object pRep. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            S = Split(pRep, " ")
            L3 = UBound(S)
            If L3 >= 0 Then
                For L2 = 0 To L3
                    S(L2) = Trim(Microsoft.VisualBasic.Left(S(L2), 1))
                Next
            End If
            SX = Trim(Join(S, ""))
            pTo = SX
            GetRepInits = True
        End If
    End Function

End Module
