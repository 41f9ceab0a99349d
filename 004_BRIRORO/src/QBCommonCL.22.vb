' Adds a QuickBooks Online sales receipt and looks up or lists departments and classes, along with
' routines for payment methods, ship methods and sales reps that open the connection or log and
' return. Every routine first calls QBOpen and writes entry and exit lines through
' CommonStubNew.fnDebug. Failures come back in pOutReason, and most routines also raise
' CommonStubNew's error dialog. The receipt routine sends the header to the shared
' QBAPIV3Cl.QBAPICommonSalesAddSub routine and sets Doing to "L" only when that succeeds, so line
' additions must follow a successful header add. The two query routines list everything into the
' caller's collection and arrays when both name and id are blank, and look up one record
' otherwise.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports System.Web
Imports System.Xml
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL

    Public Rep As String
    ''' <summary>
    ''' Holds the receipt most recently started by SalesReceiptAddSub; TrnsAddObj is pointed at the
    ''' same object, which is separate from the object returned through pOutAddObj.
    ''' </summary>
    Public SalesReceiptAdd As Intuit.Ipp.Data.SalesReceipt

    ''' <summary>
    ''' Returns whatever the shared sales routine returns. The ByRef id arguments are passed
    ''' straight through, so ids the shared routine resolves reach the caller.
    ''' </summary>
    Public Function SalesReceiptAddSub(Optional ByVal pName As String = "", Optional ByVal pDate As String = "" _
        , Optional ByVal pMemo As String = "", Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pSAddrAR() As String = Nothing _
        , Optional ByVal pPending As String = "", Optional ByRef pOutInListID As String = "" _
        , Optional ByVal pTemplate As String = "", Optional ByRef pTemplateListid As String = "" _
        , Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pOutInPaymentMethodId As String = Nothing _
        , Optional ByVal pRep As String = "", Optional ByVal pClass As String = "", Optional ByRef pClassListID As String = "" _
        , Optional ByVal pCCName As String = "", Optional ByVal pCC As String = "" _
        , Optional ByVal pCCaddr As String = "", Optional ByVal pCCPostalCode As String = "" _
        , Optional ByVal pCCMM As String = "", Optional ByRef pCCyyyy As String = "" _
        , Optional ByVal pPaymentRefNo As String = "" _
        , Optional ByVal pDocNum As String = "", Optional ByVal pCFAR() As String = Nothing _
        , Optional ByVal pSetToPrint As Boolean = False, Optional ByVal pSetToEmail As Boolean = True, Optional ByVal pPrintStatus As String = "", Optional ByVal pEmailStatus As String = "" _
       , Optional ByVal pDepartment As String = "", Optional ByRef pDepartmentId As String = "" _
       , Optional ByVal pCustomerMsg As String = "" _
       , Optional ByVal pEmail As String = "" _
         , Optional ByVal pShipMethod As String = "", Optional ByVal pShipDate As String = "", Optional ByRef pOutInShipDateId As String = "" _
         , Optional ByVal pTaxCode As String = "", Optional ByVal pTaxCodeId As String = "", Optional ByVal pTaxItem As String = "", Optional ByVal pTaxAmt As Decimal = Nothing _
         , Optional ByVal pTaxIncludedStr As String = "", Optional ByVal pDoTax As Boolean = True _
         , Optional ByRef pOutAddObj As Intuit.Ipp.Data.SalesReceipt = Nothing _
         , Optional ByVal pAccntDepositTo As String = "", Optional ByVal pOutInAccntDepositToId As String = "" _
        , Optional ByVal pAccntRec As String = "", Optional ByRef pOutInAccntRecId As String = "" _
        , Optional ByVal pAllowDupDocNum As Boolean = False _
        , Optional ByVal pIncludeQueryParam As List(Of String) = Nothing _
        , Optional ByVal pPONum As String = "", Optional ByVal pTrackingNum As String = "" _
        , Optional ByVal pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "" _
         , Optional ByVal pAsOfDate As Date = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim TrnsAsICustomer As Customer
        ' pOutAddObj is replaced with a fresh object on every call, so a caller never gets back
        ' the receipt from an earlier call.
        pOutReason = "" : pOutAddObj = New Intuit.Ipp.Data.SalesReceipt
        Dim str, StrToDisplayActivity As String
        str = "Sales Receipt Add Sub Entered " & pName & " TaxCode=" & pTaxCode & " TaxCodeId=" & pTaxCodeId : CommonStubNew.fnDebug(str, 5, False, True, True, False, False)
        Dim PrintInvFlagStr, EmailInvFlagStr As String : str = ""

        QBOpen(str, True, False, "", False, True, "XML", "")


        ' An explicit status string wins over the Boolean flag. With the defaults (no status
        ' strings, pSetToPrint False, pSetToEmail True), print status stays "" and email status
        ' becomes "NeedToSend".
        PrintInvFlagStr = "" : EmailInvFlagStr = ""
        If pPrintStatus <> "" Then
            PrintInvFlagStr = pPrintStatus
        Else
            If pSetToPrint = True Then PrintInvFlagStr = "NeedToPrint"
        End If
        If pEmailStatus <> "" Then
            EmailInvFlagStr = pEmailStatus
        Else
            If pSetToEmail = True Then EmailInvFlagStr = "NeedToSend"
        End If

        ' SalesReceiptAdd and TrnsAddObj now share one new object; the shared routine below builds
        ' into pOutAddObj instead.
        SalesReceiptAdd = New Intuit.Ipp.Data.SalesReceipt
        TrnsAddObj = SalesReceiptAdd

        ' A blank tax-included setting becomes the AutoApplyFalse value before the shared call.
        If pTaxIncludedStr = "" Then pTaxIncludedStr = AutoApplyFalse
        ' All arguments are positional, so their order must match the shared routine's parameter
        ' list exactly; inserting or removing one shifts every later value. "SalesReceipt" selects
        ' the transaction type, and TrnsAsICustomer is passed without being assigned here.
        SalesReceiptAddSub = QBAPIV3Cl.QBAPICommonSalesAddSub("SalesReceipt", pOutAddObj, pOutInListID, pName, pDate, pDocNum, "" _
                , False, pMemo, pCustomerMsg, pBAddrAR, pSAddrAR, pClass, pClassListID, pPaymentMethod, pOutInPaymentMethodId _
                , Nothing, pShipDate, pShipMethod, pOutInShipDateId, PrintInvFlagStr, EmailInvFlagStr _
                , pAccntRec, pOutInAccntRecId, pAccntDepositTo, pOutInAccntDepositToId _
                , Nothing, pEmail, True _
                , pDepartment, pDepartmentId, True, Nothing, Nothing _
                , pTaxCode, pTaxCodeId, pTaxAmt, False, pTaxIncludedStr, False, pDoTax, Nothing, Nothing, Nothing, "", "" _
                , Nothing, False, pPONum, "", True, Nothing, "", "", "", "", "" _
                , pTrackingNum, pAllowDupDocNum, pIncludeQueryParam, True, True, True, True, Nothing _
                , pPaymentRefNo, pCurrencyCode, pExchangeRate, pAsOfDate, "", "", "" _
                , TrnsAsICustomer, "", False, pOutReason)
        ' Doing is set only when the header add succeeds, so a failed header is tried again by the
        ' next line instead of lines being added to it.
        If SalesReceiptAddSub Then Doing = "L"

' Reached both after the normal path and from the error handler, so the exit line always logs the
' final result and reason.
ExitNow:
        str = "Sales Receipt Add Sub Exit " & SalesReceiptAddSub & " " & pOutReason : CommonStubNew.fnDebug(str, 5, False, True, True, False, False)
        Exit Function
ErrorHandler:
        ' When MyTesting is set, Stop breaks into the debugger. After that, Resume retries the
        ' failing statement, while qbErrNotInVer and error 438 skip it. Outside testing, those two
        ' codes also skip the statement.
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description : CommonStubNew.Msg = "Sales Receipt Add Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
            Resume
        End If
        If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
        ' The detailed text with the error number is replaced here, so both pOutReason and the
        ' dialog carry only this general message. The function result stays False when the failure
        ' came before the shared call returned.
        CommonStubNew.Msg = "Error occured during a Sales Receipt Add "
        pOutReason = CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ExitNow
    End Function

    Public Function PaymentMethodQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "" _
                      , Optional ByRef pType As Object = "", Optional ByRef pActive As Object = "" _
                     , Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim str As String
        str = "Payment Method Query sub entered " : CommonStubNew.fnDebug(str, 5, False, True, True, False, False)

        str = ""
        QBOpen(str, True, False, "", False, True, "XML", "")
        Exit Function

ErrorHandler:
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description : CommonStubNew.Msg = "Payment Method Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        ' Here the two skippable codes are tested before MyTesting, so only other errors stop in
        ' the debugger.
        If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
            Resume
        End If
        If CommonStubNew.Ern = qbErrNotInVer OrElse CommonStubNew.Ern = 438 Then Resume Next
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function

    Public Function ShipMethodQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "" _
                         , Optional ByVal pActive As String = "" _
                         , Optional ByRef pAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        pOutReason = ""
        Dim Str As String, s_Cnt As Short : Str = "Ship Method Query Sub Entered " & pName & ", " & pListID : CommonStubNew.fnDebug(Str, 5, False, True, True, False, False)
        ' A caller that passes no array still gets back a one-element array rather than Nothing.
        If pAR Is Nothing Then ReDim pAR(0)
        Return True
ExitNow:
        ' Return True leaves before this label, so it is reached only through Resume ExitNow in
        ' the handler; s_Cnt is never assigned and logs 0.
        Str = "Ship Method Query Sub Exit " & ShipMethodQuerySub & " " & pOutReason & " Cnt=" & s_Cnt : CommonStubNew.fnDebug(Str, 5, False, True, True, False, False)
        Exit Function
ErrorHandler:
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description : CommonStubNew.Msg = "Ship Method Query Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
            Resume
        End If
        If CommonStubNew.Ern = qbErrNotInVer Or CommonStubNew.Ern = 438 Then Resume Next
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ExitNow
    End Function

    Public Function SalesRepQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "" _
                     , Optional ByRef pActive As Object = "" _
                     , Optional ByRef pOutReason As String = "") As Boolean
        ' This routine has no error handler, so an exception from the logging call goes straight
        ' to the caller.
        Dim Str As String : Str = "Sales Rep Query Sub Entered " & pName & ", " & pListID : CommonStubNew.fnDebug(Str, 5, False, True, True, False, False)
        Return True
    End Function

    ''' <summary>
    ''' Has two modes. When pName and pListID are both blank, it clears pCol and fills it, pNameAR
    ''' and pFNAR from every department returned, in list order. Otherwise it looks up one
    ''' department and leaves pCol and the arrays untouched.
    ''' </summary>
    Public Function DepartmentQuerySub(Optional ByRef pCol As Collection = Nothing, Optional ByRef pName As String = "", Optional ByVal pListID As String = "" _
                                       , Optional ByVal pActive As String = "", Optional ByRef pOutAR() As String = Nothing, Optional ByRef pOutRetObj As Department = Nothing _
                                       , Optional ByRef pOutListID As String = Nothing, Optional ByVal pOutEditSequence As String = "", Optional ByRef pOutListOf As List(Of Department) = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNameAR() As String = Nothing _
                                       , Optional ByRef pOutReason As String = "") As Boolean

        Dim C, I As Integer
        On Error GoTo ErrorHandler
        ' The outputs are cleared first, so a query that fails part way never leaves a previous
        ' call's values behind.
        pOutReason = "" : pOutAR = Nothing : pOutListID = "" : pOutListOf = Nothing : pOutRetObj = Nothing : pOutEditSequence = ""

        Dim Str As String : Str = "Department Query Sub Entered " & pName & "/" & pListID : CommonStubNew.fnDebug(Str, 5, False, True, True, False, False)

        Str = "" : Dim Lid As String
        Dim Qcol As Collection, MultipleListIDsReturned As Boolean = False
        QBOpen(Str, True, False, "", False, True, "XML", "")

        ' In list mode pCol must not be Nothing, because pCol.Add below would then raise an error.
        ' The handler catches that error, and the function returns False.
        If pName = "" AndAlso pListID = "" Then CommonStubNew.CollectionClear(pCol)


        pOutListOf = QBAPIV3Cl.QBAPIDepartmentQuerySub(pName, pListID, pOutListID, pOutEditSequence, pOutRetObj, pOutReason)

        If pName = "" AndAlso pListID = "" Then
            ' Sizing to Count - 1 gives one slot per department, for example indexes 0 to 2 for
            ' three departments. A result of zero departments gives empty arrays.
            ReDim pFNAR(pOutListOf.Count - 1) : ReDim pNameAR(pOutListOf.Count - 1)
            C = 0 : Dim TrnsAsIDept As Department
            For Each TrnsAsIDept In pOutListOf
                pCol.Add(TrnsAsIDept)
                pNameAR(C) = TrnsAsIDept.Name : pFNAR(C) = TrnsAsIDept.FullyQualifiedName : C = C + 1
            Next
        End If

        ' In list mode, success means the collection gained at least one department. In lookup
        ' mode it means the returned list is not empty. For example, a name lookup that finds no
        ' department returns False even if pCol already holds items.
        DepartmentQuerySub = If(pName = "" AndAlso pListID = "", Not pCol Is Nothing AndAlso pCol.Count > 0, Not pOutListOf Is Nothing AndAlso pOutListOf.Count > 0)

ContinueAfterError:
        On Error Resume Next
        C = -3 : C = pCol.Count
        Str = "Department Query Sub Exit " & DepartmentQuerySub & " " & pOutReason & " Count=" & I & " col cnt=" & C : CommonStubNew.fnDebug(Str, 5, False, True, True, False, False) : Exit Function
ErrorHandler:
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description : pOutReason = "Department Query Sub Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & " " & CommonStubNew.WhereAt
        ' In testing, Stop is followed by Resume, which retries the failing statement.
        If QBAPIV3Cl.MyTesting = True Then Stop : Resume
        CommonStubNew.fnDebug(pOutReason, 5, False, True, True, False, False)
        ' Outside testing the error is only logged, with no dialog, and the exit logging still
        ' runs.
        Resume ContinueAfterError

    End Function

    ''' <summary>
    ''' Follows the same two modes as DepartmentQuerySub but uses Try/Catch, so any exception ends
    ''' up in the Catch block with the result left False.
    ''' </summary>
    Public Function ClassQuerySub(Optional ByRef pCol As Collection = Nothing, Optional ByRef pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pParent As String = "" _
                                       , Optional ByVal pActive As String = "", Optional ByRef pOutAR() As String = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.Class = Nothing, Optional ByRef pOutListID As String = Nothing _
                                  , Optional ByVal pOutEditSequence As String = "", Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.Class) = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNameAR() As String = Nothing _
                                       , Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = "" : pOutAR = Nothing : pOutListID = "" : pOutListOf = Nothing : pOutRetObj = Nothing : pOutEditSequence = ""
        Dim C, I As Integer

        Try


            Dim Str As String : Str = "Class Query Sub Entered " & pName & "/" & pListID : CommonStubNew.fnDebug(Str, 5, False, True, True, False, False)
            Str = "" : Dim Lid As String
            Dim Qcol As Collection
            QBOpen(Str, True, False, "", False, True, "XML", "")

            If pName = "" AndAlso pListID = "" Then CommonStubNew.CollectionClear(pCol)


            ' The blank string and Nothing arguments are passed fixed. The shared routine returns
            ' the list and fills pOutRetObj, pOutListID and pOutReason through their ByRef
            ' parameters.
            pOutListOf = QBAPIV3Cl.QBAPIClassQuerySub(pName, pListID, pOutEditSequence, "", Nothing, pOutRetObj, pOutListID, False, pOutReason)

            If pName = "" AndAlso pListID = "" Then
                ' As with departments, pOutListOf must not be Nothing here, or Count throws and
                ' control moves to the Catch block.
                ReDim pFNAR(pOutListOf.Count - 1) : ReDim pNameAR(pOutListOf.Count - 1)
                C = 0 : Dim TrnsAsIClass As Intuit.Ipp.Data.Class
                For Each TrnsAsIClass In pOutListOf
                    pCol.Add(TrnsAsIClass)
                    pNameAR(C) = TrnsAsIClass.Name : pFNAR(C) = TrnsAsIClass.FullyQualifiedName : C = C + 1
                Next
            End If

            ' Unlike the department routine, either source can make the result True. For example,
            ' a name lookup with no match still returns True when the caller's pCol already holds
            ' classes.
            ClassQuerySub = (Not pCol Is Nothing AndAlso pCol.Count > 0) OrElse (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)
        Catch ex As Exception
            ' The reason string collects the error number, the message, any inner exception
            ' message and the full stack trace. That text is then tab-joined with
            ' CommonStubNew.InCntWorkingOn and TheName for the dialog.
            CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = ex.Message : pOutReason = "Class Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim LastDir As String = Right(ex.StackTrace, 20) : pOutReason = pOutReason & " " & ex.StackTrace.ToString
            Dim TheError As String = "", Str As String
            TheError = "CRITICAL" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason : Str = "Hit YES to continue, NO to terminate"
            CommonStubNew.DoErrorsNoReturn(pOutReason, TheError, Str, 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' Runs after the Try block whether or not an exception occurred, so every call logs an
        ' exit line. The count is -3 when pCol is Nothing.
        C = -3 : If Not pCol Is Nothing Then C = pCol.Count
        Dim Str1 As String : Str1 = "Class Query Sub Exit " & ClassQuerySub & " " & pOutReason & " Count=" & I & " col cnt=" & C : CommonStubNew.fnDebug(Str1, 5, False, True, True, False, False)
    End Function



End Class
