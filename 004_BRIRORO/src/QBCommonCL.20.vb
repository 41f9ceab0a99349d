' Adds service and discount items and accounts, and queries accounts, by handing each request to a
' QBAPI routine and reporting back through a Boolean result and ByRef outputs such as the reason,
' id and sync token. Each routine logs entry or exit through fnDebug. Failures are caught either
' by Try/Catch or by On Error handlers, which set Ern and Erd, fill the reason text and raise a
' dialog through a DoErrors routine. Option Compare Text makes the file's = and <> string tests
' ignore case, so QBCountry <> "US" is false for "us" as well.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Adds a service item in one of two ways, chosen by pUseNewSubItems, and passes the item, id,
    ''' sync token and reason back through the ByRef parameters.
    ''' </summary>
    Function ItemServiceAddSub(ByVal pName As String, ByVal pDesc As String, ByVal pPrice As String, ByVal pAccnt As String,
  Optional pAccntId As String = "", Optional pAccntExpense As String = "", Optional pAccntExpenseId As String = "", Optional pAccntAsset As String = "", Optional pAccntAssetId As String = "", Optional pParent As String = "", Optional pParentId As String = "", Optional pDescPurchase As String = "", Optional pTax As String = "",
 Optional pCost As String = "", Optional pVendor As String = "",
Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional pTaxCode As String = "", Optional pTaxIncludedStr As String = "",
 Optional pUOM As String = "", Optional pQty As String = "", Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pSKU As String = "", Optional pUseNewSubItems As Boolean = False,
 Optional pClass As String = "", Optional pClassID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim hr As Boolean
        Dim yy As String

        Dim zz As Integer
        Dim gg As Intuit.Ipp.Data.Item

        Dim dlgErr As Exception

        Dim IsTaxable As Boolean
        Dim xND As Integer


        ' Outputs are cleared first, so a caller never reads values left over from an earlier
        ' call, even when the add throws.
        pOutReason = ""
        pOutItemRet = Nothing
        pOutId = ""
        pOutSyncToken = ""
        Try
            yy = "Item Service Add Sub Entered " & pName & "/" & pParent & "/" & pParentId
            fnDebug(yy, 5, False, True, True, False, False)
            xND = xND
            ' If only one of the two tax fields is given, both take it. For example, pTax="" and
            ' pTaxCode="NON" leave both as "NON".
            If pTax = "" Then pTax = pTaxCode
            If pTaxCode = "" Then pTaxCode = pTax
            ' Items are marked taxable when either tax field reads "TAX" in any case, or whenever
            ' QBCountry is not "US", whatever the tax code.
            IsTaxable = UCase(pTaxCode) = "TAX" OrElse UCase(pTax) = "TAX" OrElse QBCountry <> "US"

            ' The sub-items routine takes the same arguments, but it also gets pName a second time
            ' and zz before the account fields.
            If pUseNewSubItems Then
                hr = QBAPIItemAddSubWithSubs(pOutItemRet, pName, ItemTypeEnum.Service, pName, zz, pAccnt, pAccntId, pAccntExpense, pAccntExpenseId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost,
            pTaxCode, , , , pTaxIncludedStr, IsTaxable, , , , , pParent, pParentId, pQty,
            , False, True, "", Nothing, gg, pOutId, pOutSyncToken,
            pSKU, pClass, pClassID, pOutReason)
            Else

                hr = QBAPIItemAddSub(pOutItemRet, pName, ItemTypeEnum.Service, pAccnt, pAccntId, pAccntExpense, pAccntExpenseId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, pPrice, pCost,
            pTaxCode, , , , pTaxIncludedStr, IsTaxable, , , , , pParent, pParentId, pQty,
            , False, True, "", Nothing, gg, pOutId, pOutSyncToken,
            pSKU, pClass, pClassID, pOutReason)

            End If

        Catch dlgErr

                ' The reason text gathers the error number, the message, any inner exception
                ' message and the full stack trace. hr is only set by the call that threw, so it
                ' is still False and the function returns False.
                Ern = Err.Number : Erd = dlgErr.Message
                pOutReason = "Item Service Add SubErr=" & Err.Number & " " & dlgErr.Message
                If dlgErr.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & dlgErr.InnerException.Message
            Right(dlgErr.StackTrace, 20)
            pOutReason = pOutReason & " " & dlgErr.StackTrace.ToString
            ' The tab-separated "CRITICAL" record holds the current count and name alongside the
            ' reason.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                 "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        ' Runs after both success and a caught error, so every call logs its exit with the result,
        ' id and sync token.
        yy = "Items Service add sub - exit " & hr & " " & pOutReason & " Item=" & pName & " Id=" & pOutId & "  Sync=" & pOutSyncToken & " Reason=" & pOutReason
        fnDebug(yy, 5, False, True, True, False, False)
        Return hr

    End Function
    ''' <summary>
    ''' Adds a discount item. Only pName, pAccnt, pPrice and pOutReason reach QBAPIItemAddSub, and
    ''' the created item is written into ItemServiceRet rather than returned to the caller.
    ''' </summary>
    Function ItemDiscountAddSub(ByRef pName As String, ByRef pDesc As String, ByRef pPrice As String, ByRef pAccnt As String,
 Optional ByRef pAccntExpense As String = "", Optional ByRef pParent As String = "", Optional ByRef pTax As String = "",
Optional ByRef pCost As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim hr As Boolean
        Dim yy As String


        yy = "Item Discount Add Sub Entered " & pName & "/" & pParent
        fnDebug(yy, 5, False, True, True, False, False)
        On Error GoTo emod

        hr = QBAPIItemAddSub(ItemServiceRet, pName, ItemTypeEnum.Discount, pAccnt, , , , , , , , pPrice, , , , , , "", , , , , , , , , , False, True, "", Nothing, , , , , , , pOutReason)

        yy = "Items Discount add sub - exit " & hr
        fnDebug(yy, 5, False, True, True, False, False)
        Return hr

emod:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Item Discount Add Sub err=" & Ern & " " & Erd & "/" & WhereAt
        ' For a not-in-version error, Resume Next carries on after the failed call, so the exit is
        ' logged and hr (False if the call failed) is returned.
        If Err.Number = qbErrNotInVer Then 'version error - not in version
            Resume Next
        End If
        ' In testing, Stop breaks into the debugger and Exit Function then returns False.
        If MyTesting Then
            Stop
            Exit Function
            Resume
        Else


            Msg = "Unable to complete Item Discount Add " & vbCrLf & Msg

            pOutReason = Msg
            ' Outside testing, the reason gets the message and a dialog is shown. If RetB is
            ' Cancel, the main label reports the abort. Control then reaches End Function, so the
            ' function returns False.
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = MsgBoxResult.Cancel Then
                formMainlblMsgText = "Operation aborted (ISAS38)"
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds an account through QBAPIAccountAddSub. Before the call it clears the outputs and cuts
    ''' the description to 100 characters, so a 150-character description sends only its first 100.
    ''' </summary>
    Function AccountAddSub(ByVal pName As String, ByVal pType As AccountTypeEnum, Optional ByVal pAccNum As String = "",
Optional ByVal pDesc As String = "", Optional ByVal pBankNum As String = "",
 Optional ByVal pParent As String = "", Optional ByVal pTypeStr As String = "", Optional ByVal pAccountSubType As String = "",
    Optional ByVal pOpenBalAmtStr As String = "", Optional ByVal pOpenBalDateStr As String = "",
 Optional ByRef pOutRetObj As Intuit.Ipp.Data.Account = Nothing, Optional ByRef pOutListID As String = "",
  Optional ByRef pOutEditSequence As String = "",
  Optional ByVal pAddParents As Boolean = True,
Optional ByRef pOutReason As String = "") As Boolean
        ' Static, so its value lasts across calls. It is reset to 0 by the error handler and shown
        ' in the exit log.
        Static lvl As Integer = 0
        Dim hr As Boolean
        Dim yy As String


        On Error GoTo emod
        pOutReason = ""
        pOutListID = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing

        hr = QBAPIAccountAddSub(pName, pType, pAccountSubType, pAccNum, pBankNum, Left(pDesc, 100), pParent,
                               pOpenBalAmtStr, pOpenBalDateStr, pOutListID, pOutEditSequence, pOutRetObj, pAddParents, pOutReason)

Lbl01:
        yy = "QBCom Account Add Sub exit " & hr & " " & pOutReason & " Level=" & lvl
        fnDebug(yy, 5, False, True, True, False, False)
        Return hr

emod:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Account Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then

            ' L starts at 0, so after Stop the failed statement is retried unless L is changed in
            ' the debugger: 1 returns False and 2 skips the statement.
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next

        End If
        Msg = "An internal error has prevented this account add from working " & Msg
        pOutReason = Msg

        lvl = 0
        ' Outside testing, control resumes at Lbl01, so the exit log still runs and hr is returned
        ' with the error message in pOutReason.
        Resume Lbl01

    End Function

    ''' <summary>
    ''' Queries accounts by full name, name or list id, and can fill pCol. It returns True when at
    ''' least one account matches, and hands back the first match's Id and SyncToken.
    ''' </summary>
    Function AccountQuerySub(Optional ByRef pCol As Collection = Nothing,
                    Optional ByVal pFullName As String = "", Optional ByVal pName As String = "",
                  Optional ByVal pType As String = "",
                    Optional ByVal pIncludedElements As String = "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID",
                 Optional ByVal pUseIncludedElements As Boolean = True, Optional ByVal pDoCol As Boolean = True,
                 Optional pListID As String = "", Optional ByVal pAddToCol As Boolean = False,
            Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pActiveStr As String = "true",
             Optional ByRef pOutReason As String = "") As Boolean

        Dim hr As Boolean
        Dim yy As String


        Dim qbAccountList As List(Of Intuit.Ipp.Data.Account)

        Dim ocnt As Short


        yy = "Account Query Sub Entered "
        fnDebug(yy, 5, False, True, True, False, False)
        On Error GoTo emod
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        qbAccountList = Nothing
        ' The collection is cleared when it is Nothing, or when it is being filled and no filter
        ' is given. It is then created if still Nothing.
        If pCol Is Nothing OrElse (pDoCol AndAlso pListID = "" AndAlso pName = "" AndAlso pFullName = "") Then CollectionClear(pCol)
            If pCol Is Nothing Then pCol = New Collection

            ' With no filter at all, the count and Clear run under the dm00 handler, so a failure
            ' there is ignored and control moves on to dm01. Unless pAddToCol is set, pCol is then
            ' replaced by a new, empty collection.
            If pFullName = "" AndAlso pName = "" AndAlso pListID = "" Then
                On Error GoTo dm00
                ocnt = pCol.Count
                pCol.Clear()
                GoTo dm01
dm00:
                On Error GoTo emod
                Resume dm01
dm01:
            On Error GoTo emod
            If Not pAddToCol Then pCol = New Collection
            End If

        qbAccountList = QBAPIAccountQuerySub(pFullName, pName,
             theContext, pListID, , , , , "", False, pDoCol, pCol, pActiveStr, pOutReason)

        ' Nothing from the query means no match. hr stays False, and the reason names the searched
        ' full name and name.
        If qbAccountList Is Nothing Then
            pOutReason = "Account not found " & pFullName & "/" & pName & " " & pOutReason
        Else
            If pDoCol Then
                If pCol Is Nothing Then pCol = New Collection
            End If
            ' An empty list also gives False. Only a non-empty list makes its first element supply
            ' the outputs.
            hr = qbAccountList IsNot Nothing AndAlso qbAccountList.Count > 0
            If hr Then
                pOutListID = qbAccountList(0).Id
                pOutEditSequence = qbAccountList(0).SyncToken
            End If
        End If

' Reached on both normal exit and after errors, logging the list count or that the list is
' Nothing.
Lbl01:
        Dim xx As String = " Account List is nothing"
        If qbAccountList IsNot Nothing Then xx = " ListCnt=" & qbAccountList.Count
        yy = "Account Query Sub Exit " & hr & " " & pOutReason & xx
        fnDebug(yy, 5, False, True, True, False, False)


        Return hr

emod:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Account Query Subt Err=" & Ern & " " & Erd
        If MyTesting Then
            ' Only in testing does a not-in-version error skip the failing statement. Outside
            ' testing, every error falls through to the dialog.
            If Ern = qbErrNotInVer Then 'not in version
                Resume Next
            End If

            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If

        ' Outside testing, the reason gets the message and a dialog is shown. Control then resumes
        ' at Lbl01 to log and return hr.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume Lbl01

    End Function

End Class
