' Wraps the lower-level QBAPI vendor and employee calls with a uniform pattern: call QBOpen with
' fixed arguments, forward a subset of the many optional parameters, decide success from the
' returned object, and log the exit through fnDebug. Failures are turned into a text reason in the
' ByRef pOutReason and reported through DoErrorsNoReturn instead of being thrown to the caller.
' The methods share class state (Ern, Erd, Msg, City, State, PostalCode, VendorMod) with the rest
' of the partial class. Option Compare Text makes every string comparison here case-insensitive,
' and it treats Nothing as equal to "".
Option Compare Text
Imports BRIRORO.QBAPIV3Cl
#If TARGET_DB2 <> 1 Then
Imports System.Web.Mail
#End If
Imports System.Data.OleDb
Imports System.Xml
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.DateTime
Imports EDI.Constants
Partial Public Class QBCommonCL
    ''' <summary>
    ''' Rebuilt by each VendorModSub that passes its guard, holding only Id and SyncToken; it is not
    ''' handed to QBAPIVendorModSub, so only other members of the class can read it.
    ''' </summary>
    Public VendorMod As Vendor

#Region "QuickBooks Vendor"

    ''' <summary>
    ''' Adds a vendor and returns True only when a Vendor object comes back in pOutVendor; on that
    ''' path pOutListId and pOutEditSequence are filled by QBAPIVendorAddSub.
    ''' </summary>
    Public Function VendorAddSub(ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pPrintOnName As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = 0, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As DateTime = Nothing, Optional ByVal p1099Str As String = "", Optional ByVal pBillRateStr As String = "", Optional ByVal pLimit As String = "", Optional ByRef pOutVendor As Vendor = Nothing, Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pAddObj As Object = Nothing, Optional ByVal pTaxCode As String = "", Optional ByVal pTaxItem As String = "", Optional ByVal pPager As String = "", Optional ByVal pType As Object = Nothing, Optional ByVal pReportErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        VendorAddSub = False
        ' Uses unstructured error handling, so any runtime error jumps to VendorAddSubErr and from
        ' there back to the shared exit log.
        On Error GoTo VendorAddSubErr

        pOutReason = ""
        ' Cleared first so that a failed add cannot leave a caller's earlier vendor in place and
        ' be mistaken for success.
        pOutVendor = Nothing

        ' QBOpen is called with the same fixed arguments before every API call in this file.
        QBOpen("", True, False, "", False, True, "XML", "")
        VendorAddSub = QBAPIVendorAddSub(pName, "", pLName, pFName, pMName, pSalutation, pSuffix, pPrintOnName, pCompany, pParent, pParentId, pPhone, pPhoneAlt, pPhoneMobile, pPhonePager, pFax, pBAddrAR, Nothing, pEmail, pWeb, pActive, pContact, pContactAlt, Nothing, Nothing, pNotes, False, False, pPaymentMethod, Nothing, pTerms, pTermsId, pDeliveryMethod, pTaxNumber, pAccntNo, pOpenBalStr, pOpenBalDate, p1099Str, pBillRateStr, pLimit, pOutVendor, pOutListId, pOutEditSequence, False, False, pOutReason)
        ' Success is judged by the returned object, not the Boolean from QBAPIVendorAddSub; for
        ' example, a True return with pOutVendor still Nothing still reports False.
        VendorAddSub = pOutVendor IsNot Nothing

VendorAddSubExit:
        fnDebug("Vendor Add Sub Exit " & VendorAddSub & " " & pOutReason, 5, False, True, True, False, False)

        Exit Function

VendorAddSubErr:
        ' Keeps the error number and text in class fields so later code can read the last failure.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Add Sub Err=" & Ern & " " & Erd
        ' In testing, execution stops in the debugger and Resume retries the same failing line, so
        ' the error handler is left without reporting.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Reported as CRITICAL with the error number and description; pOutReason is left empty on
        ' this path.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        VendorAddSub = False
        ' Resume clears the error state and returns to the exit label, so the exit log still runs
        ' with the False result.
        Resume VendorAddSubExit
    End Function


    ''' <summary>
    ''' Updates an existing vendor identified by pListID and pEditSequence; it returns False without
    ''' calling QuickBooks when either of them is empty.
    ''' </summary>
    Public Function VendorModSub(ByRef pListID As String, ByRef pEditSequence As String, Optional ByVal pName As String = "", Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pPrintOnName As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As DateTime = Nothing, Optional ByVal p1099Str As String = "", Optional ByVal pBillRateStr As String = "", Optional ByVal pLimit As String = "", Optional ByRef pOutVendor As Vendor = Nothing, Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pAddObj As Object = Nothing, Optional ByVal pTaxCode As String = "", Optional ByVal pTaxItem As String = "", Optional ByVal pPager As String = "", Optional ByVal pType As Object = Nothing, Optional ByVal pReportErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""

        ' The list id is echoed out at once, so a caller sees the same id even when the update is
        ' skipped or fails; the edit sequence out stays empty unless the API call sets it.
        pOutListId = pListID
        pOutEditSequence = ""

        Try
            fnDebug("Vendor Mod Sub " & pListID, 5, False, True, True, False, False)
            ' With Option Compare Text, a Nothing id or sequence also counts as "" and skips the
            ' update.
            If pListID <> "" AndAlso pEditSequence <> "" Then
                QBOpen("", True, False, "", False, True, "XML", "")

                ' These shared address fields are reset before each update so values from an
                ' earlier record are not carried into this one.
                City = ""
                State = ""
                PostalCode = ""
                ' In the Intuit model, Id names the vendor and SyncToken is its version, so a
                ' stale sequence is expected to be rejected by the service.
                VendorMod = New Vendor
                VendorMod.Id = pListID
                VendorMod.SyncToken = pEditSequence

                ' The pager number forwarded here comes from pPager, and the parent fields are
                ' sent as Nothing.
                VendorModSub = QBAPIVendorModSub(pListID, pEditSequence, pOutVendor, pName, pLName, pFName, pMName, pSalutation, pSuffix, pPrintOnName, pCompany, Nothing, Nothing, pPhone, pPhoneAlt, pPhoneMobile, pPager, pFax, pBAddrAR, Nothing, pEmail, pWeb, pActive, pContact, pContactAlt, Nothing, Nothing, pNotes, pTaxNumber, pAccntNo, pTerms, pTermsId, p1099Str, True, pOutListId, pOutEditSequence, pOutReason)
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The reason joins the error number, the message and, when present, the inner
            ' exception's message, because service errors often carry their detail in the inner
            ' exception.
            pOutReason = "Vendor Mod Sub  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            Msg = "Unable to complete Vendor Mod " & vbNewLine & pOutReason
            ' Reported with severity ERROR, tagged with the record being worked on; the function
            ' result stays False because the assignment above is the last step in the Try.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        ' Runs on every path, whether skipped, successful or failed, so each call leaves exactly
        ' one exit log line.
        fnDebug("Vendor Mod Sub Exit " & VendorModSub & " " & pOutReason, 5, False, True, True, False, False)


    End Function


#End Region
#Region "QuickBooks Employee"

    ''' <summary>
    ''' Adds an employee and returns True only when QBAPIEmployeeAddSub hands back an Employee in
    ''' pOutEmployee; errors are caught and returned as text in pOutReason.
    ''' </summary>
    Public Function EmployeeAddSub(ByRef pOutEmployee As Employee, ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pSalutation As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayNameOnCheck As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = 0, Optional ByVal pBillWithParent As Boolean = 0, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pOpenBalStr As String = "", Optional ByVal pOpenBalDate As DateTime = Nothing, Optional ByVal pSSN As String = "", Optional ByRef pOutListId As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim fldTmp1 As String = ""
        Dim vRet As Boolean = False
        pOutReason = ""
        Try
            QBOpen("", True, False, "", False, True, "XML", "")
            ' An empty or Nothing last name is filled from pName, since the API call always
            ' receives a last name.
            If pLName = "" Then 'fill last name with last word in pName
                ' Collapses runs of spaces before splitting; for example "Ann   Lee" becomes "Ann
                ' Lee", and Split gives "Lee".
                fldTmp1 = Replace(Replace(pName, "   ", " "), "  ", " ")
                ' A name ending in a space splits with an empty last element, so pLName stays "",
                ' while a name with no space gives the whole name.
                If fldTmp1 <> "" Then pLName = Split(fldTmp1, " ").Last
            End If
            vRet = QBAPIEmployeeAddSub(pOutEmployee, pName, "", pLName, pFName, pMName, pSalutation, pSuffix, pDisplayNameOnCheck, pCompany, pSSN, pPhone, pPhoneAlt, pPhoneMobile, pAddrAR, pEmail, pActive, pContact, pContactAlt, Nothing, Nothing, pNotes, pOutListId, pOutEditSequence, Nothing, pOutReason)
            ' As with vendors, the returned object decides success and the Boolean from the API is
            ' overwritten.
            vRet = pOutEmployee IsNot Nothing

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The reason starts with the error number and message, and the inner exception's text
            ' is added when there is one.
            pOutReason = "Employee Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Right(ex.StackTrace, 20)
            ' In testing, the full stack trace is appended to the reason before the debugger
            ' stops.
            If MyTesting Then
                Right(ex.StackTrace, 20)
                pOutReason &= " " & ex.StackTrace.ToString
                Stop
            End If
            ' Employee failures are reported as CRITICAL, unlike vendor updates, which are
            ' reported as ERROR.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        fnDebug("Employee Add Sub Exit " & vRet & " " & pOutReason, 5, False, True, True, False, False)

        ' False after any caught exception, because vRet is only set after the API call returns.
        Return vRet

    End Function


#End Region
End Class
