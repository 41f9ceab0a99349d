Option Compare Text

Imports System.Collections.Generic
Imports BRIRORO.CommonStubNew

Partial Public Class QBCommonCL


    ''' <summary>
    ''' Creates a standard terms record through QBAPIV3Cl.QBAPITermsAddSub after opening the
    ''' connection with QBOpen. It returns that call's Boolean and passes back the new record, list
    ''' ID, edit sequence and reason through the ByRef outputs. Every parameter is ByRef, so the
    ''' empty-to-"0" defaulting below also rewrites the caller's own pDueDays and pDiscDays
    ''' variables.
    ''' </summary>
    Public Function StandardTermsAddSub3(ByRef pName As String,
         Optional ByRef pDueDays As String = "0", Optional ByRef pDiscDays As String = "",
         Optional ByRef pDiscPct As String = "", Optional ByRef pOutRetObj As Object = Nothing,
         Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "",
         Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo G
        ' The reason, object and list ID are cleared first, so a call that fails before
        ' QBAPITermsAddSub fills them does not hand back values from an earlier call.
        pOutReason = ""
        pOutRetObj = Nothing
        pOutListID = ""
        QBOpen("", True, False, "", False, True, "XML", "")

        ' An empty day count is sent as "0". For example, pDueDays "" becomes "0", while "30"
        ' passes unchanged.
        If pDiscDays = "" Then pDiscDays = "0"
        If pDueDays = "" Then pDueDays = "0"

        ' The literal arguments fix the terms type as "STANDARD". pOutReason is handed on ByRef so
        ' QBAPITermsAddSub can fill it.
        StandardTermsAddSub3 = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", 1, pDueDays,
            pDiscDays, pDiscPct, pOutRetObj, pOutListID, pOutEditSequence, "", "", "", False, "", "", "", True, pOutReason)

F:
        ' This is the common exit, reached both on the normal path and after the handler's Resume
        ' F. It logs the result and the reason.
        fnDebug("Stand Terms Add Sub Exit " & StandardTermsAddSub3 & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

G:
        ' The handler captures the error number and description into the shared Ern, Erd and Msg,
        ' with WhereAt appended.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Stand Terms Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        ' In testing mode, Stop breaks into the debugger and Resume retries the statement that
        ' raised the error.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        ' For qbErrNotInVer, the failing statement is skipped and execution continues with the
        ' next one, without setting a reason.
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        ' Any other error is reported through DoErrorsNoReturnStd, and the message offers Yes, No
        ' and Cancel. RetB is then checked for vbCancel.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process",
                               3, 7, False, False, True, 1, True, Nothing)
        ' On cancel, only the main form's label text is set. The function still returns through F
        ' with its current value, which is False unless it was already assigned.
        If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (STAS1231)"
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        Resume F

    End Function

    ''' <summary>
    ''' This ByVal variant can derive the due days from the name, and it does not call QBOpen first.
    ''' An empty name gives False with reason "No name "; otherwise it returns QBAPITermsAddSub's
    ''' result. Its pOutRetObj is typed as Intuit.Ipp.Data.Term rather than Object.
    ''' </summary>
    Public Function StandardTermsAddSub(ByVal pName As String, Optional ByVal pDueDays As String = "",
     Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "",
     Optional ByRef pOutRetObj As Intuit.Ipp.Data.Term = Nothing,
     Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim tc As Integer = 0
        On Error GoTo G
        pOutRetObj = Nothing
        pOutListID = ""
        pOutReason = ""

        If pName = "" Then
            pOutReason = "No name "
        Else
            ' Days are taken from the name only when it starts with NET in any case, has at least
            ' five characters and no due days were given. For example, with "Net30", Mid from
            ' position 4 gives "30", Val gives 30, and pDueDays becomes "30". "Net 15" gives 15
            ' because Val skips the space. "Netherlands" gives 0, so the default "0" is used
            ' instead. "Net1" is too short to be parsed.
            If pName.ToUpper.StartsWith("NET") AndAlso Len(pName) > 4 AndAlso pDueDays = "" Then
                tc = Val(Mid(pName, 4))
                ' Assigning the Integer to the String parameter stores it as text, so 30 becomes
                ' "30".
                If tc > 0 Then pDueDays = tc
            End If

            If pDiscDays = "" Then pDiscDays = "0"
            If pDueDays = "" Then pDueDays = "0"

            StandardTermsAddSub = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", 1, pDueDays,
                pDiscDays, pDiscPct, pOutRetObj, pOutListID, "", "", "", "", False, "", "", "", True, pOutReason)
        End If

F:
        ' The exit logs the result, the reason and the name, including the empty-name case.
        fnDebug("Standard Terms add Sub Exit " & StandardTermsAddSub & " " & pOutReason & " Name=" & pName, 5, False, True, True, False, False)
        Exit Function

G:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Terms Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        ' This handler follows the same rules as the other variants: retry while testing, and skip
        ' the statement on qbErrNotInVer.
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process",
                                   3, 7, False, False, True, 1, True, Nothing)
        ' After reporting, the handler reaches End Function, so the function returns the value it
        ' held when the error occurred.
        If QBAPIV3Cl.MyTesting Then Stop : Resume

    End Function

    ''' <summary>
    ''' This variant runs the same steps as StandardTermsAddSub3, except that pDueDays and pDiscDays
    ''' are passed to QBAPITermsAddSub as given. Empty strings therefore reach it unchanged, and the
    ''' caller's variables are not rewritten.
    ''' </summary>
    Public Function StandardTermsAddSub2(ByRef pName As String,
       Optional ByRef pDueDays As String = "", Optional ByRef pDiscDays As String = "",
       Optional ByRef pDiscPct As String = "", Optional ByRef pOutRetObj As Object = Nothing,
       Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "",
       Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo G
        pOutReason = ""
        pOutRetObj = Nothing
        pOutListID = ""
        ' QBOpen is called with the same arguments as in StandardTermsAddSub3 and TermsAddSub.
        QBOpen("", True, False, "", False, True, "XML", "")

        StandardTermsAddSub2 = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", 1, pDueDays,
            pDiscDays, pDiscPct, pOutRetObj, pOutListID, pOutEditSequence, "", "", "", False, "", "", "", True, pOutReason)

F:
        fnDebug("Stand Terms Add Sub Exit " & StandardTermsAddSub2 & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

G:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Stand Terms Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process",
                               3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (STAS1231)"
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        Resume F

    End Function

    ''' <summary>
    ''' This ByVal variant returns early for an empty name, before QBOpen runs. Otherwise it opens
    ''' the connection, derives due days from a NET name, defaults only the discount days, and also
    ''' passes back the edit sequence.
    ''' </summary>
    Public Function TermsAddSub(ByVal pName As String, Optional ByVal pDueDays As String = "",
     Optional ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "",
     Optional ByRef pOutRetObj As Intuit.Ipp.Data.Term = Nothing,
     Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutEditSequence As String = Nothing,
     Optional ByRef pOutReason As String = "") As Boolean

        Dim tc As Integer = 0
        On Error GoTo G
        pOutRetObj = Nothing
        pOutListID = ""
        pOutReason = ""

        If pName = "" Then
            pOutReason = "No name "
            ' Exiting here skips QBOpen and returns False, the value of an unassigned Boolean
            ' result, with reason "No name ".
            Exit Function
        End If

        QBOpen("", True, False, "", False, True, "XML", "")

        ' This uses the same NET parsing as StandardTermsAddSub; for example, "NET45" gives
        ' pDueDays "45".
        If pName.ToUpper.StartsWith("NET") AndAlso Len(pName) > 4 AndAlso pDueDays = "" Then
            tc = Val(Mid(pName, 4))
            If tc > 0 Then pDueDays = tc
        End If

        ' Only the discount days get the "0" default. An empty pDueDays that was not derived from
        ' the name is passed on as an empty string.
        If pDiscDays = "" Then pDiscDays = "0"

        TermsAddSub = QBAPIV3Cl.QBAPITermsAddSub(pName, "STANDARD", 1, pDueDays,
         pDiscDays, pDiscPct, pOutRetObj, pOutListID, pOutEditSequence, "", "", "", False, "", "", "", True, pOutReason)

F:
        ' Unlike the other variants, no fnDebug entry is written on exit.
        Exit Function

G:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Terms Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process",
         3, 7, False, False, True, 1, True, Nothing)
        ' As in StandardTermsAddSub, the handler ends at End Function and returns the current
        ' value.
        If QBAPIV3Cl.MyTesting Then Stop : Resume

    End Function

    ''' <summary>
    ''' This is a flat customer record. Copying the Structure copies its strings and dates, but both
    ''' address lists are shared references, and they are Nothing until assigned.
    ''' </summary>
    Public Structure CustomerStruct
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As Date
        Public _DTUpdated As Date
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
    End Structure

    ''' <summary>
    ''' This record uses the same layout, adding a contact name, alternative and business phones,
    ''' and an account name and Id.
    ''' </summary>
    Public Structure VendorStruct
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _NameContact As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneAlternative As String
        Public _PhoneBusiness As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As Date
        Public _DTUpdated As Date
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
        Public _AccntName As String
        Public _AccntId As String
    End Structure

    ''' <summary>
    ''' The fields are identical to CustomerStruct.
    ''' </summary>
    Public Structure EmployeeStruct
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As Date
        Public _DTUpdated As Date
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
    End Structure

    ''' <summary>
    ''' The fields are those of CustomerStruct, with _Type added first.
    ''' </summary>
    Public Structure EntityStruct
        Public _Type As String
        Public _Id As String
        Public _Name As String
        Public _NameDisplay As String
        Public _NameOnCheck As String
        Public _NameGiven As String
        Public _NameFamily As String
        Public _NameCompany As String
        Public _Active As String
        Public _SyncToken As String
        Public _AccntNo As String
        Public _PhonePrimary As String
        Public _PhoneBilling As String
        Public _PhoneShipping As String
        Public _DTCreated As Date
        Public _DTUpdated As Date
        Public _AddrBilling As List(Of String)
        Public _AddrBillingId As String
        Public _AddrShipping As List(Of String)
        Public _AddrShippingId As String
        Public _Balance As Decimal
        Public _WebAddr As String
    End Structure

    ''' <summary>
    ''' ActiveOnly is an alias of asActiveOnly (0). asAll follows it as 1, and asInActiveOnly is 2.
    ''' </summary>
    Public Enum ENActiveStatus
        asActiveOnly
        ActiveOnly = asActiveOnly
        asAll
        asInActiveOnly
    End Enum

    ''' <summary>
    ''' mcStartsWith and its alias mcStarts are 0, mcContains is 1 and mcEndsWith is 2. mcExact and
    ''' qbDefault are set explicitly to -1 and -4.
    ''' </summary>
    Public Enum ENMatchCriterion
        mcStartsWith
        mcContains
        mcEndsWith
        mcStarts = mcStartsWith
        mcExact = -1
        qbDefault = -4
    End Enum

    ''' <summary>
    ''' These are Integer constants grouped in a Structure instead of an Enum, read as
    ''' ENQuickBooksEdition.qbeUS without an instance. The value 4 is not defined.
    ''' </summary>
    Public Structure ENQuickBooksEdition
        Public Const qbeUS As Integer = 0
        Public Const qbeUK As Integer = 1
        Public Const qbeCA As Integer = 2
        Public Const qbeAU As Integer = 3
        Public Const qbeOE As Integer = 5
    End Structure

    ''' <summary>
    ''' EmailStatusEn and PrintStatusEn share the value "NotSet", so that stored text alone does not
    ''' show which status it came from.
    ''' </summary>
    Public Structure EmailStatusEn
        Public Const NotSet As String = "NotSet"
        Public Const NeedTo As String = "NeedToSend"
        Public Const Completed As String = "SendComplete"
    End Structure

    Public Structure PrintStatusEn
        Public Const NotSet As String = "NotSet"
        Public Const NeedTo As String = "NeedToPrint"
        Public Const Completed As String = "PrintComplete"
    End Structure

    Public Enum enPaidStatus
        psAll
        psPaidOnly
        psNotPaidOnly
    End Enum

    ''' <summary>
    ''' The paying number and amount lists hold strings, unlike the Decimal _Amt.
    ''' </summary>
    Public Structure CheckStruct
        Public _Id As String
        Public _RefNo As String
        Public _Name As String
        Public _NameType As String
        Public _Accnt As String
        Public _Date As Date
        Public _Amt As Decimal
        Public _Memo As String
        Public _PayingNoLO As List(Of String)
        Public _PayingAmtLO As List(Of String)
    End Structure

    ''' <summary>
    ''' The record carries returned items as Object, an iterator Id with its remaining count, a
    ''' return count, and a status code, message and severity.
    ''' </summary>
    Public Structure ResponseX
        Public Detail As List(Of Object)
        Public iteratorID As String
        Public IteratorRemaindingCOut As Integer
        Public RequestID As String
        Public retCount As Integer
        Public StatusCode As Integer
        Public StatusMessage As String
        Public StatusSeverity As String
        Public Type As Object
    End Structure

End Class
