' Builds Intuit IPP Transfer entities from caller input, resolving account, class, department and
' currency names or ids through shared lookup helpers that return an index into parallel id and
' name arrays. The first QBAPITransferAddSub overload parses a text amount and date, requires both
' accounts, and can post the transfer through TheDataService right away. The second overload
' builds the entity from a Decimal and Date, makes every reference's name and id agree, and never
' posts it. QBAPITransferLineAddSub adds one amount line to a list the caller keeps and sets the
' transfer's from account. All three report failure through pOutReason, and under MyTesting their
' error handlers stop in the debugger.
Option Compare Text
Option Strict Off
Option Explicit On


Imports System.Linq '*** WebAPI-Update
Imports BRIRORO.CommonModule 'common code
Imports BRIRORO.CommonStubNew
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Collections.Generic
Imports DevDefined.OAuth
Imports System.Web
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic

Partial Public Class QBAPIV3Cl

    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*                                                                                               *
    '*                                                                                               *
    '*                                                                                               *
    '*                     START TRANSFER CODE                                                       *
    '*                                                                                               *
    '*                                                                                               *
    '*                                                                                               *
    '*                                                                                               *
    '*                                                                                               *
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    '*************************************************************************************************
    Public Shared Function QBAPITransferAddSub(ByVal pAmtStr As String, ByRef pOutTransferAdd As Transfer, ByVal pDateStr As String,
                                          ByVal pTransferToAccount As String, ByVal pTransferFromAccount As String, Optional ByRef pOutInTransferToAccountId As String = "",
                                          Optional ByRef pOutInTransferFromAccountId As String = "", Optional pPrivateNote As String = "", Optional pDoNow As Boolean = True,
                                          Optional ByRef pOutTransferRet As Transfer = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' TFound receives the index returned by GetAccountNdx, where a value of -1 or less means
        ' the account was not found.
        Dim TFound As Integer
        Dim ThisLine As Line
        Dim ThisLineAR As List(Of Line)

        Dim LocalAccount As Account = Nothing

        Dim TBoolean As Boolean
        Dim TBoolean1 As Boolean
        Dim TBoolean2 As Boolean

        ' Any runtime error jumps to Err_Renamed. The return value is only set near the end, so an
        ' error raised earlier makes the function return False.
        On Error GoTo Err_Renamed
        ' The ByRef outputs are cleared first so a caller that reuses its variables never sees
        ' values left over from an earlier call.
        pOutReason = ""
        pOutTransferAdd = Nothing
        pOutTransferRet = Nothing

        fnDebug("AB API Transfer Add sub Entry ", 5, False, True, True, False, False)

        ' The shared context is set up lazily. theContext and TheDataService go to
        ' QBAPIHouseKeeper, and its success is required before TheDataService.Add is called below.
        If theContext Is Nothing Then
            If Not (QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False, Nothing, pOutReason)) Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                Return False
            End If
        End If

        ' The Transfer is created before validation, so on most failure paths the caller still
        ' gets back a partly filled object together with the reason.
        pOutTransferAdd = New Transfer

        ' Either a name or an id the caller already resolved is enough. A supplied id skips the
        ' lookup and is used as given, without being checked.
        If pTransferToAccount <> "" Or pOutInTransferToAccountId <> "" Then
            If pOutInTransferToAccountId = "" Then
                TFound = GetAccountNdx(pTransferToAccount, False, "", True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", _
LocalAccount, "true", False, False, TBoolean, TBoolean1, TBoolean2, pOutReason)
                ' When the lookup fails and GetAccountNdx filled in a reason, the function returns
                ' at once and skips the End1 exit trace. With no reason it falls through to the
                ' blank-id check below, which writes its own message.
                If TFound > -1 Then
                    pOutInTransferToAccountId = AccountIDAR(TFound)
                ElseIf pOutReason <> "" Then
                    Return False
                End If
            End If
            If pOutInTransferToAccountId = "" Then
                pOutReason = "Required Account to not found " & pTransferToAccount & "/" & pOutInTransferToAccountId
                GoTo End1
            End If
        Else
            pOutReason = "Required Account to is blank "
            GoTo End1
        End If

        pOutTransferAdd.ToAccountRef = New ReferenceType

        ' The ref name is the caller's text, which stays empty when only an id was passed in.
        pOutTransferAdd.ToAccountRef.name = pTransferToAccount
        pOutTransferAdd.ToAccountRef.Value = pOutInTransferToAccountId


        ' The from account follows the same name-or-id rules as the to account, and this overload
        ' requires both accounts.
        If pTransferFromAccount <> "" Or pOutInTransferFromAccountId <> "" Then
            If pOutInTransferFromAccountId = "" Then
                TFound = GetAccountNdx(pTransferFromAccount, False, "", True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", _
LocalAccount, "true", False, False, TBoolean, TBoolean1, TBoolean2, pOutReason)
                If TFound > -1 Then
                    pOutInTransferFromAccountId = AccountIDAR(TFound)
                ElseIf pOutReason <> "" Then
                    Return False
                End If
            End If
            If pOutInTransferFromAccountId = "" Then
                pOutReason = "Required Account From not found " & pTransferFromAccount & "/" & pOutInTransferFromAccountId
                GoTo End1
            End If
        Else
            pOutReason = "Required Account from is blank "
            GoTo End1
        End If

        pOutTransferAdd.FromAccountRef = New ReferenceType

        pOutTransferAdd.FromAccountRef.name = pTransferFromAccount
        pOutTransferAdd.FromAccountRef.Value = pOutInTransferFromAccountId

        QBSetVal(pOutTransferAdd.PrivateNote, pPrivateNote, False, False, False, True, False, ATVS.ATString, "")

        ' Decimal.TryParse writes straight into Amount. For example "12.50" gives 12.50, while
        ' "abc" fails and returns False with "Invalid Transfer amount abc". AmountSpecified must
        ' be set, or the serializer leaves the amount out.
        If pAmtStr <> "" Then
            If Not (Decimal.TryParse(pAmtStr, pOutTransferAdd.Amount)) Then
                pOutReason = "Invalid Transfer amount " & pAmtStr
                GoTo End1
            End If
            pOutTransferAdd.AmountSpecified = True
        Else
            pOutReason = "Invalid Transfer amount is blank "
            GoTo End1
        End If


        ' The date is optional. A blank or unreadable date leaves TxnDateSpecified False, so no
        ' transaction date is sent. With Option Strict Off, the string converts implicitly to Date
        ' in the current culture, the same culture IsDate uses.
        If IsDate(pDateStr) Then
            pOutTransferAdd.TxnDate = pDateStr
            pOutTransferAdd.TxnDateSpecified = True
        End If

        ' A single new Line with no amount or account is built here.
        ThisLine = New Line
        ThisLineAR = New List(Of Line)

        ThisLineAR.Add(ThisLine)

        ' When pDoNow is True, the line array is attached and the transfer is posted. The result
        ' is True only if the service returned an entity, and Exit Function skips the End1 trace.
        ' When pDoNow is False, the line array is never attached, and True is returned with the
        ' unposted entity in pOutTransferAdd.
        If pDoNow Then
            pOutTransferAdd.Line = ThisLineAR.ToArray
            pOutTransferRet = TheDataService.Add(pOutTransferAdd)
            QBAPITransferAddSub = Not (pOutTransferRet Is Nothing)
            Exit Function
        Else
            QBAPITransferAddSub = True
        End If
' End1 is reached after a validation failure (returning False) or after the pDoNow False path
' (returning True), and it logs the outcome.
End1:
        fnDebug("AB API Transfer Add Sub Exit " & CStr(QBAPITransferAddSub) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
' Ern and Erd are shared fields. Under MyTesting, L can be changed in the debugger: 1 returns
' False, 2 skips the failing statement, and any other value retries it. Otherwise control resumes
' at End1 with the current return value.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "AB API Transfer Add Sub Err=" & CStr(Ern) & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            System.Diagnostics.Debugger.Break()
            Select Case L
                Case 1
                    Return False
                Case 2
                    Resume Next
                Case Else
                    Resume
            End Select
        End If
        Resume End1

    End Function
    '*******************************************************
    Public Shared Function QBAPITransferAddSub(ByRef pOutTransfer As Transfer, ByVal pAmtDec As Decimal, ByVal pAccountFrom As String, ByVal pAccountTo As String, _
                                               Optional ByRef pOutInAccountFromId As String = "", Optional ByRef pOutInAccountToId As String = "", _
                                               Optional pDocNo As String = "", Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pClass As String = "", Optional ByRef pOutInClassID As String = "", _
                           Optional pDepartment As String = "", Optional ByRef pOutInDepartmentID As String = "", Optional pCurrency As String = "", Optional ByRef pOutInCurrencyID As String = "", Optional pPrivateNote As String = "", _
                                               Optional pDate As Date = Nothing, Optional pTxnSource As String = "", Optional pDoNow As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        ' Tfound receives the index returned by each lookup helper, where a negative value means
        ' not found. On a hit it picks the matching entry in the id and name arrays.
        Dim Tfound As Integer

        ' An error sends control to FTHErr, which records the reason and resumes at End1, so the
        ' function returns False.
        On Error GoTo FTHErr
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""

        ' A new Transfer always replaces whatever object the caller passed in pOutTransfer.
        pOutTransfer = New Transfer
        Dim LocalAccount1 As Account = Nothing

        fnDebug("QuickBooks API Common Sales Add Sub Entered From=" & pAccountFrom & "/" & pOutInAccountFromId & " to=" & pAccountTo & "/" & pOutInAccountToId, 5, False, True, True, False, False)

        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        '*********

        If pAccountTo = "" And pOutInAccountToId = "" Then
            ' Only the to account is required here. The from account is optional, unlike in the
            ' string-based overload.
            pOutReason = "Account to missing "
            GoTo End1
        End If


        pOutTransfer.Amount = pAmtDec
        pOutTransfer.AmountSpecified = True
        pOutTransfer.PrivateNote = pPrivateNote
        ' An omitted pDate defaults to Nothing, which is 1 January of year 1. That is before the
        ' 1950 cutoff, so TxnDate stays unset. Any later date is sent with TxnDateSpecified True.
        If pDate > #1/1/1950# Then
            pOutTransfer.TxnDate = pDate
            pOutTransfer.TxnDateSpecified = True
        End If

        ' QBTrunc limits the document number to the QBOFldMaxLen.DocNo length before it is stored.
        pOutTransfer.DocNumber = QBTrunc(pDocNo, QBOFldMaxLen.DocNo, False, "")
        pOutTransfer.TxnSource = pTxnSource


        'Account From Processing
        If pAccountFrom <> "" Or pOutInAccountFromId <> "" Then
            ' With only a name, the lookup fills in the id. With an id, the id is checked, and the
            ' name is replaced by the stored name from AccountFNAR. For example, id "35" with a
            ' blank name ends with both the id and that account's stored name in the reference.
            If pOutInAccountFromId = "" Then
                Tfound = GetAccountNdx(pAccountFrom, False, "", True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", LocalAccount1, "true", False, False, False, False, False, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Account From not found " & pAccountFrom
                    GoTo End1
                Else
                    pOutInAccountFromId = AccountIDAR(Tfound)
                End If
            Else
                Tfound = GetAccountNdx("", False, pOutInAccountFromId, True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", LocalAccount1, "true", False, False, False, False, False, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Account From Id not found " & pAccountFrom & "/" & pOutInAccountFromId
                    GoTo End1
                Else
                    pAccountFrom = AccountFNAR(Tfound)
                End If
            End If
            pOutTransfer.FromAccountRef = New ReferenceType
            pOutTransfer.FromAccountRef.name = pAccountFrom
            pOutTransfer.FromAccountRef.Value = pOutInAccountFromId
        End If

        ' The to account uses the same two-way resolution, so the ByRef id and name always agree
        ' when the function returns True.
        If pAccountTo <> "" Or pOutInAccountToId <> "" Then
            If pOutInAccountToId = "" Then
                Tfound = GetAccountNdx(pAccountTo, False, "", True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", LocalAccount1, "true", False, False, False, False, False, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Account To not found " & pAccountTo
                    GoTo End1
                Else
                    pOutInAccountToId = AccountIDAR(Tfound)
                End If
            Else
                Tfound = GetAccountNdx("", False, pOutInAccountToId, True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", LocalAccount1, "true", False, False, False, False, False, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Account To Id not found " & pAccountTo & "/" & pOutInAccountToId
                    GoTo End1
                Else
                    pAccountTo = AccountFNAR(Tfound)
                End If
            End If
            pOutTransfer.ToAccountRef = New ReferenceType
            pOutTransfer.ToAccountRef.name = pAccountTo
            pOutTransfer.ToAccountRef.Value = pOutInAccountToId
        End If

        ' A class is optional. GetClassNdx takes the name first and the id second, and ClassIDAR
        ' and ClassFNAR give back the matching id and name.
        If pClass <> "" Or pOutInClassID <> "" Then
            If pOutInClassID = "" Then
                Tfound = GetClassNdx(pClass, "", True, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Class not found " & pClass
                    GoTo End1
                Else
                    pOutInClassID = ClassIDAR(Tfound)
                End If
            Else
                Tfound = GetClassNdx("", pOutInClassID, True, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Class Id not found " & pClass & "/" & pOutInClassID
                    GoTo End1
                Else
                    pClass = ClassFNAR(Tfound)
                End If
            End If
            pOutTransfer.ClassRef = New ReferenceType
            pOutTransfer.ClassRef.name = pClass
            pOutTransfer.ClassRef.Value = pOutInClassID
        End If

        ' A department is optional and is resolved both ways through GetDepartmentNdx,
        ' DepartmentIDAR and DepartmentFNAR.
        If pDepartment <> "" Or pOutInDepartmentID <> "" Then
            If pOutInDepartmentID = "" Then
                Tfound = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Department not found " & pDepartment
                    GoTo End1
                Else
                    pOutInDepartmentID = DepartmentIDAR(Tfound)
                End If
            Else
                Tfound = GetDepartmentNdx("", pOutInDepartmentID, False, True, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Department Id not found " & pDepartment & "/" & pOutInDepartmentID
                    GoTo End1
                Else
                    pDepartment = DepartmentFNAR(Tfound)
                End If
            End If
            pOutTransfer.DepartmentRef = New ReferenceType
            pOutTransfer.DepartmentRef.name = pDepartment
            pOutTransfer.DepartmentRef.Value = pOutInDepartmentID
        End If


        ' A currency is optional. GetCurrencyNdx takes the name in its first argument and the id
        ' in its third, and the matching values are read from CompanyCurrencyIDAR and
        ' CompanyCurrencyFNAR.
        If pCurrency <> "" Or pOutInCurrencyID <> "" Then
            If pOutInCurrencyID = "" Then
                Tfound = GetCurrencyNdx(pCurrency, "", "", False, True, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Currency not found " & pCurrency
                    GoTo End1
                Else
                    pOutInCurrencyID = CompanyCurrencyIDAR(Tfound)
                End If
            Else
                Tfound = GetCurrencyNdx("", "", pOutInCurrencyID, False, True, pOutReason)
                If Tfound < 0 Then
                    pOutReason = "Currency Id not found " & pCurrency & "/" & pOutInCurrencyID
                    GoTo End1
                Else
                    pCurrency = CompanyCurrencyFNAR(Tfound)
                End If
            End If
            pOutTransfer.CurrencyRef = New ReferenceType
            pOutTransfer.CurrencyRef.name = pCurrency
            pOutTransfer.CurrencyRef.Value = pOutInCurrencyID
        End If

        pOutTransfer.PrivateNote = pPrivateNote


        ' True means the entity was built, not sent. No service call happens here, so pOutId and
        ' pOutSyncToken stay empty, as they were reset at entry.
        QBAPITransferAddSub = True

End1:
        fnDebug("QuickBooks API Common Sales Add Sub Exit " & CStr(QBAPITransferAddSub) & " " & pOutReason & " Id=" & pOutId, 5, False, True, True, False, False)
        Exit Function

' Under MyTesting, setting L to 1 skips the failing statement and any other value retries it.
' Outside testing, control resumes at End1 with the return value still False.
FTHErr:

        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QuickBooks API Transfer Add Sub Err=" & CStr(Ern) & " " & Erd & " Where=" & WhereAt

        If MyTesting Then
            L = 0
            System.Diagnostics.Debugger.Break()
            Select Case L
                Case 1
                    Resume Next
                Case Else
                    Resume
            End Select
        End If

        Resume End1

    End Function
    ''' <summary>
    ''' Adds one amount line to a line list the caller owns and sets pTransfer's FromAccountRef to
    ''' the resolved account. The list is not attached to the transfer here.
    ''' </summary>
    Public Shared Function QBAPITransferLineAddSub(ByRef pTransfer As Transfer, ByRef plineAR As List(Of Line), ByVal pAmtDec As Decimal, _
     Optional ByVal pAccountName As String = "", Optional ByRef pOutInAccountNameId As String = "", Optional ByVal pDesc As String = Nothing, Optional ByVal pClear As Boolean = False, _
     Optional pPayingNo As String = "", Optional pPayingId As String = "", Optional ByRef pOutReason As String = "") As Boolean


        Dim ThisLine As Line
        Dim TFound As Integer = 0
        Dim LocalAccount As Account = Nothing

        Dim RealmID As String = TheRealmID
        Dim AccessToken1 As String = ""
        Dim AccessTokenSecret1 As String = ""
        Dim consumerKey1 As String = ""
        Dim consumerSecret1 As String = ""
        'Create a ServiceContext with OAuth tokens
        Dim MyDataService1 As DataService = Nothing
        Dim TBoolean As Boolean
        Dim TBoolean2 As Boolean
        Dim TBoolean1 As Boolean

        ' An error sends control to FTRHErr, which may skip the failing statement, show an error
        ' prompt, or resume at End1.
        On Error GoTo FTRHErr
        pOutReason = ""


        ' The housekeeper below receives the shared credentials and shared data service. The
        ' realm id starts from the shared value and is replaced by the profile's in a web app.
        If ThisIsAWebApp Then
            RealmID = GetMyRestProfile().RealmId
        End If

        If theContext Is Nothing Then
            If Not (QBAPIHouseKeeper(RealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False, Nothing, pOutReason)) Then
                ' If the housekeeper fails, the function returns False with the housekeeper's own
                ' reason, without a prefix and without the exit trace.
                Exit Function
            End If
        End If


        ' At least one of the name and the id is required, so the check on the next branch always
        ' succeeds once this point is passed.
        If (pAccountName = "" And pOutInAccountNameId = "") Then
            pOutReason = "Account missing "
            GoTo End1
        End If

        ThisLine = New Line

        If pAccountName <> "" Or pOutInAccountNameId <> "" Then
            ' The name path replaces the name with the stored AccountFNAR entry. The id path
            ' passes both the name and the id to GetAccountNdx.
            If pOutInAccountNameId = "" Then
                TFound = GetAccountNdx(pAccountName, False, "", True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", _
LocalAccount, "true", False, False, TBoolean, TBoolean1, TBoolean2, pOutReason)
                If TFound < 0 Then
                    pOutReason = "Account not found " & pAccountName
                    GoTo End1
                Else
                    pAccountName = AccountFNAR(TFound)
                End If
            Else
                TFound = GetAccountNdx(pAccountName, False, pOutInAccountNameId, True, "", ATVS.AstBank, False, ATVS.undefined, True, "", "", _
LocalAccount, "true", False, False, TBoolean, TBoolean1, TBoolean2, pOutReason)
                If TFound < 0 Then
                    pOutReason = "Account id not found " & pAccountName
                    GoTo End1
                End If
            End If
            ' The id is rewritten from AccountIDAR in both paths, so the reference always holds
            ' the id stored at the found index.
            pOutInAccountNameId = AccountIDAR(TFound)
            ' The account goes on the transfer's FromAccountRef, not on the line, so each call
            ' replaces any from account set before.
            pTransfer.FromAccountRef = New ReferenceType
            pTransfer.FromAccountRef.name = pAccountName
            pTransfer.FromAccountRef.Value = pOutInAccountNameId
        End If

        ' Lines build up across calls until pClear is passed. For example, three calls with pClear
        ' False leave three lines, and a fourth call with pClear True leaves only the new one.
        If pClear Or plineAR Is Nothing Then
            fnDebug("pLinear was nothing - creating now ", 5, False, True, True, False, False)
            plineAR = New List(Of Line)
        End If

        ' IsNullOrEmpty covers the default Nothing, so a description is only set when text is
        ' given.
        If Not String.IsNullOrEmpty(pDesc) Then
            ThisLine.Description = pDesc
        End If

        ' The amount is stored as passed, with no check on its sign or value.
        ThisLine.Amount = pAmtDec

        ThisLine.AmountSpecified = True

        plineAR.Add(ThisLine)

        QBAPITransferLineAddSub = True
End1:
        fnDebug("AB API Add Transfer Line Exit " & CStr(QBAPITransferLineAddSub) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

FTRHErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API Add Transfer Line Err=" & CStr(Ern) & " " & Erd
        ' Error 438 means an object does not support the property or method. For it and for
        ' qbErrNotInVer, the failing statement is skipped and work goes on, and pOutReason is not
        ' set.
        If Ern = qbErrNotInVer Or Ern = 438 Then
            If MyTesting Then
                System.Diagnostics.Debugger.Break()
            End If
            Resume Next
        End If
        ' Under MyTesting, L picks the outcome in the debugger: 1 returns False, 2 skips the
        ' statement, and any other value retries it.
        If MyTesting Then
            L = 0
            System.Diagnostics.Debugger.Break()
            Select Case L
                Case 1
                    Return False
                Case 2
                    Resume Next
                Case Else
                    Resume
            End Select
        End If
        Msg = "Unable to complete Transfer Line Add " & vbCrLf & Msg
        pOutReason = Msg
        ' Outside testing, the error is shown with DoErrorsNoReturnStd. If RetB, read after that
        ' call, equals vbCancel, the shared main-form message text is set to report the abort.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (ILA38)"
        End If
        Resume End1

    End Function

End Class
