' Helpers in the shared QuickBooks module. One keeps eleven parallel unit-of-measure arrays sized
' ahead of the index being written. One runs an entity query through the QBFC request/response
' session and returns identifiers of the matched record. One adds a missing payee under the list
' type chosen in the settings form. One tests whether an account name or number is receivable or
' payable. They share module-level state: the UOM arrays and UOMNdx, the request and response
' objects, the status fields, and the error fields Ern, Erd and Msg.
Option Strict Off
Option Explicit On

Imports MiscSupport
Imports MiscSupport.VB6CommonM
Imports Interop.QBFC16

Partial Module qbCommon
    ''' <summary>
    ''' Returns True when the arrays are ready for the working index and False when an unexpected
    ''' error is reported. The working index is pVal when it is non-zero, otherwise UOMNdx. The
    ''' ReDim Preserve calls keep existing contents up to the new bound.
    ''' </summary>
    Public Function CheckUOMBounds(
                        Optional ByRef pNew As Object = False,
                        Optional ByRef pInitVal As Object = 2000,
                        Optional ByRef pIncrVal As Object = 1000,
                        Optional ByRef pVal As Object = Nothing,
                        Optional ByRef pForceReDim As Object = False
                     ) As Boolean
        ' Error 9 (subscript out of range) here means UOMSetNameAR has never been dimensioned. That
        ' is treated below as a request to size the arrays from scratch.
        On Error Resume Next
        Dim UBnd As Integer = UBound(UOMSetNameAR)
        ' Err is copied before the On Error GoTo below, because that statement clears Err. Ern
        ' then doubles as the flag that the arrays were never dimensioned.
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        Dim WrkItemXNdx As Integer = UOMNdx

        If Not IsNothing(pVal) Then
            If pVal <> 0 Then
                WrkItemXNdx = pVal
            End If
        End If

        ' Any error other than 9 from UBound is reported, and the arrays are left untouched.
        If Ern <> 0 And Ern <> 9 Then
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Check Item X Bounds Error=" & Ern & " " & Erd
            If MyTesting Then Stop : Resume
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
            Return False
        End If

        Dim WrkItemXNdxPARnt As Integer = ItemXNdx
        If Not IsNothing(pVal) Then
            WrkItemXNdxPARnt = pVal
        End If

        'Need to add next val to array
        If (pNew Or Ern <> 0) Then 'New or Redim
            ' The fresh sizing resets UOMNdx to 0 and gives all eleven arrays the bound pInitVal.
            ' With the default of 2000, that is indices 0 to 2000. A smaller pInitVal on existing
            ' arrays truncates them.
            UOMNdx = 0
            UBnd = pInitVal
            ReDim Preserve UOMSetNameAR(UBnd)
            ReDim Preserve UOMListIDAR(UBnd)
            ReDim Preserve UOMSetBaseAR(UBnd)
            ReDim Preserve UOMSetBaseAbvAR(UBnd)
            ReDim Preserve UOMConversionAR(UBnd)
            ReDim Preserve UOMRelNameAR(UBnd)
            ReDim Preserve UOMRelAbvAR(UBnd)
            ReDim Preserve UOMUsedForStrAR(UBnd)
            ReDim Preserve UOMDefaultStrAR(UBnd)
            ReDim Preserve UOMTypeStrAR(UBnd)
            ReDim Preserve UOMTypeCodeAR(UBnd)

        Else


            ' The arrays grow only once the working index reaches UOMSetNameAR's upper bound,
            ' unless a resize is forced.
            If (WrkItemXNdx >= UBound(UOMSetNameAR)) Or pForceReDim Then 'maybe need to redim

                ' For example, index 2000 with bound 2000 and the default increment of 1000 gives
                ' a new bound of 3000.
                UBnd = WrkItemXNdx + pIncrVal

                ' A forced resize sets the bound to exactly the working index, which can shrink
                ' the arrays. Index 150 against bound 2000 trims them to 0 to 150. The index can
                ' only exceed UBnd here when pIncrVal is negative.
                If pForceReDim Or WrkItemXNdx > UBnd Then UBnd = WrkItemXNdx
                ReDim Preserve UOMSetNameAR(UBnd)
                ReDim Preserve UOMListIDAR(UBnd)
                ReDim Preserve UOMSetBaseAR(UBnd)
                ReDim Preserve UOMSetBaseAbvAR(UBnd)
                ReDim Preserve UOMConversionAR(UBnd)
                ReDim Preserve UOMRelNameAR(UBnd)
                ReDim Preserve UOMRelAbvAR(UBnd)
                ReDim Preserve UOMUsedForStrAR(UBnd)
                ReDim Preserve UOMDefaultStrAR(UBnd)
                ReDim Preserve UOMTypeStrAR(UBnd)
                ReDim Preserve UOMTypeCodeAR(UBnd)

            End If
        End If
        Return True

' After reporting the error, the function falls out without a Return, so its result is False.
L0:     Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item X Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Looks up one customer, employee, other-name or vendor record by ListID, by name with a match
    ''' criterion, or by exact full name. Details of the match come back through the ByRef outputs.
    ''' It returns True when the response lists at least one entity.
    ''' </summary>
    Public Function EntityQuerySub(Optional ByRef pName As String = "",
                                     Optional ByRef pListID As String = "",
                                     Optional ByRef pMatchCriterion As String = "",
                                     Optional ByRef pOutObj As Object = Nothing,
                                     Optional ByRef pOutType As ENOREntityRet = ENOREntityRet.orentrt_NotSet,
                                     Optional ByRef pOutRetType As Object = Nothing,
                                     Optional ByRef pOutRetTypeStr As String = "",
                                     Optional ByRef pOutOrType As String = "",
                                     Optional ByRef pOutEditSequence As String = "",
                                     Optional ByRef pOutListID As String = "",
                                     Optional ByRef pDoReverseAlso As Boolean = False,
                                     Optional ByRef pOutIsOrigCustNm As String = "",
                                     Optional ByRef pOutName As String = ""
                                    ) As Boolean
        On Error GoTo L0
        Dim TypeStr As String

        fnDebug("entity Query Sub entered " & pName, 5, False, True, True, False)

        ' Every output is cleared first, so a caller sees empty values when nothing matches or an
        ' error occurs. pOutIsOrigCustNm is a String, so the Boolean assignments store the text
        ' "False" or "True".
        EntityQuerySub = False
        pOutObj = Nothing
        pOutRetType = -1
        pOutType = ENOREntityRet.orentrt_NotSet
        pOutOrType = ""
        pOutRetTypeStr = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutIsOrigCustNm = False
        pOutName = ""

        QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetE.ClearRequests()
        ' roeContinue lets QuickBooks continue past a failing request instead of stopping the set.
        RequestMsgSetE.Attributes.OnError = ENRqOnError.roeContinue
        EntityQuery = RequestMsgSetE.AppendEntityQueryRq
        Dim pFullName As String = ""

        ' With pDoReverseAlso, the reversed form of the name is also queried, so a name stored in
        ' either order is found.
        If pDoReverseAlso And pName <> "" Then
            pFullName = NameReverse(pName, "")
        End If
        ' A ListID takes precedence over any name. When both are empty, no filter is added to the
        ' query.
        If Len(pListID) > 0 Then
            EntityQuery.ORListQuery.ListIDList.Add(pListID)

        ElseIf Len(pName) > 0 Then
            If Len(pMatchCriterion) > 0 Then
                ' The name filter is set through late binding on CObj, since it is reached via the
                ' ORentityListQuery path rather than ORListQuery.
                CObj(EntityQuery).ORentityListQuery.entityListFilter.ORNameFilter.NameFilter.MatchCriterion.setValue(pMatchCriterion)
                CObj(EntityQuery).ORentityListQuery.entityListFilter.ORNameFilter.NameFilter.Name.setValue(pName)
            Else
                ' Without a match criterion the name is an exact full-name lookup, and the
                ' reversed form is added alongside it.
                EntityQuery.ORListQuery.FullNameList.Add(pName)
                QBAddVal(EntityQuery.ORListQuery.FullNameList, pFullName, False)
            End If
        End If

        ResponseMsgSetE = QBSessionManager.DoRequests(RequestMsgSetE)

        ' Only the first response is read, because exactly one request was appended.
        Response = ResponseMsgSetE.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "entity Query Status: Code = " & StatusCode & _
            ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbNewLine
        Dim OREntity As Object = Nothing

        OREntityRetList = Response.Detail
        fnDebug("entity Query sub Status Code=" & StatusCode & "/" & StatusMessage, 5, False, True, True, False)
        If Not OREntityRetList Is Nothing Then
            fnDebug("entity Query sub Returns=" & OREntityRetList.Count, 5, False, True, True, False)
            ' When several entities come back, each pass overwrites OREntity and pOutObj, so the
            ' outputs describe the last one returned.
            For i As Short = 0 To OREntityRetList.Count - 1
                OREntityRet = OREntityRetList.GetAt(i)
                V = OREntityRet.ortype
                pOutOrType = V

                TypeStr = OREntityRet.Type.GetAsString
                V1 = OREntityRet.Type.GetValue

                If Not OREntityRet.CustomerRet Is Nothing Then
                    OREntity = OREntityRet.CustomerRet
                    pOutObj = OREntityRet.CustomerRet

                ElseIf Not OREntityRet.EmployeeRet Is Nothing Then
                    OREntity = OREntityRet.EmployeeRet
                    pOutObj = OREntityRet.EmployeeRet

                ElseIf Not OREntityRet.OtherNameRet Is Nothing Then
                    OREntity = OREntityRet.OtherNameRet
                    pOutObj = OREntityRet.OtherNameRet

                ElseIf Not OREntityRet.VendorRet Is Nothing Then
                    OREntity = OREntityRet.VendorRet
                    pOutObj = OREntityRet.VendorRet

                End If

                ' The result becomes True for any returned entry, even one that fits none of the
                ' four branches above.
                EntityQuerySub = True
            Next i
        End If

        If Not OREntity Is Nothing Then
            pOutEditSequence = OREntity.EditSequence.getValue()
            pOutListID = OREntity.ListID.getValue()
            ' Name errors are ignored so that records lacking Name still work. FullName then
            ' overwrites it, so Name survives only when reading FullName fails.
            On Error Resume Next
            pOutName = OREntity.Name.getValue

            pOutName = OREntity.FullName.getValue()
            On Error GoTo L0
            ' The order check runs only for a single match. Matching the reversed form stores
            ' "False", matching the original name stores "True", and any other result keeps the
            ' reset value.
            If pDoReverseAlso And pFullName <> "" And OREntityRetList.Count = 1 Then
                TypeStr = pOutName
                If UCase(TypeStr) = UCase(pFullName) Then
                    pOutIsOrigCustNm = False
                ElseIf UCase(TypeStr) = UCase(pName) Then
                    pOutIsOrigCustNm = True
                End If
            End If
            ' The entity type is read from OREntityRet, the last entry visited by the loop.
            pOutType = OREntityRet.ortype
            pOutRetType = OREntity.Type.getValue
            pOutRetTypeStr = OREntity.Type.GetAsString
        End If

        Exit Function

L0:     Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Discount Add  err " & Ern & " " & Erd
        fnDebug("Entity Query Sub Err " & Err.Number & " " & Err.Description, 5, False, True, True, False)
        ' Errors equal to qbErrNotInVer are skipped with Resume Next, so fields unsupported by the
        ' connected QuickBooks version do not abort the query.
        If Ern = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume

        Msg = "Unable to complete Entity Query " & vbNewLine & Msg
        DoErrorsNoReturnStd(Msg, "ERROR",
            "Click YES to continue, NO to terminate, Cancel to STOP ",
             vbYesNoCancel, 7, False, False, True, 1, True)
        ' When retB holds Cancel, the main form's status label shows the abort code.
        If retB = MsgBoxResult.Cancel Then FormMain.lblMsg.Text = "Operation aborted (EQ123)"

    End Function

    ''' <summary>
    ''' Adds pName under whichever add-if-error option is checked in the settings form. With the
    ''' None option nothing is added and the result stays False.
    ''' </summary>
    Public Function AddThePayee(ByRef pName As String) As Boolean
        On Error GoTo L0
        Dim TheNameListID As String

        Dim FrmSettingsWrk As frmSettings = frmSettings
        retB = 0

        fnDebug("Add The Payee Entered " & pName, 5, False, True, True, False)
        If FrmSettingsWrk.optAddIfErrNone.Checked Then
        Else
            If FrmSettingsWrk.optAddIfErrOther.Checked Then
                AddThePayee = OtherNameAddFromCheckSub(pName, Nothing)

                If AddThePayee Then
                    ' Successful other-name adds are tallied in TheCountsAR.
                    TheCountsAR(OtherNmAddedEn) += 1
                    ' The new ListID is read from OtherNameRet and written to the log together
                    ' with the record.
                    TheNameListID = OtherNameRet.ListID.GetValue
                    FormMain.DoWriteLog(pName, "", "", "", "OtherName", TheNameListID, OtherNameRet, "Added")
                End If

            ElseIf FrmSettingsWrk.optAddIfErrVendor.Checked Then
                AddThePayee = VendorAddFromCheckSub(pName, Nothing)
                If AddThePayee Then
                    TheNameListID = VendorRet.ListID.GetValue
                    FormMain.DoWriteLog(pName, "", "", "", "VENDOR", TheNameListID, VendorRet, "Added")
                End If
            ElseIf FrmSettingsWrk.optAddIfErrEmployee.Checked Then
                AddThePayee = EmployeeAddFromCheckSub(pName, "", "", "", Nothing)

                If AddThePayee Then
                    TheNameListID = EmployeeRet.ListID.GetValue
                    FormMain.DoWriteLog(pName, "", "", "", "Employee", TheNameListID, EmployeeRet, "Added")
                End If
            ElseIf FrmSettingsWrk.optAddIfErrCustomer.Checked Then
                AddThePayee = CustomerAddFromCheckSub(pName, "", Nothing, Nothing)
                If AddThePayee Then

                    TheNameListID = CustomerRet.ListID.GetValue
                    FormMain.DoWriteLog(pName, "", "", "", "Customer", TheNameListID, CustomerRet, "Added")
                End If
            Else
                ' No recognised option is checked, so only a debug line is written and the result
                ' stays False.
                fnDebug("Add The payee unknown type " & pName, 5, False, True, True, False)
            End If
            FrmSettingsWrk = Nothing
        End If
        Exit Function

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add The Payee Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        Msg = "An internal problem as occurred " & vbNewLine & Msg
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True)

    End Function
    ''' <summary>
    ''' Returns True with "AR" or "AP" in pOutWhichAbv when pAccnt names an accounts receivable or
    ''' accounts payable account. It returns False when the cached AccountCollection is missing or
    ''' empty.
    ''' </summary>
    Public Function IsARorAP(pAccnt As String, ByRef pOutWhichAbv As String, Optional ByRef pOutWhich As String = "") As Boolean
        Dim tAccount As String = UCase(pAccnt)
        Dim AccountStr As String
        Dim UsingAccntNmb As Boolean = False
        If AccountCollection Is Nothing Then Exit Function
        If AccountCollection.Count = 0 Then Exit Function
        ' Account numbers are considered only outside QBOE and only when the company preferences
        ' say numbers are in use.
        If Not DoingQBOE Then
            If Not PreferencesRet Is Nothing Then
                If Not PreferencesRet.AccountingPreferences Is Nothing Then
                    UsingAccntNmb = PreferencesRet.AccountingPreferences.IsUsingAccountNumbers.GetValue
                End If
            End If
        End If

        'Check the Account Number
        For Each AccountRet In AccountCollection
            ' The dash filler stands in for an absent or unused number, so in practice only names
            ' can match. The input is uppercased but the number is compared as stored.
            If UsingAccntNmb Then
                QBGetVal(AccountRet.AccountNumber, AccountStr, False, False, False)
                If AccountStr = "" Then AccountStr = "----------------------------------------------------------------------"
            Else
                AccountStr = "----------------------------------------------------------------------"
            End If
            ' Names are compared case-insensitively. For example, "accounts receivable" matches an
            ' account named "Accounts Receivable" of receivable type, giving True and "AR".
            If tAccount = AccountStr Or tAccount = UCase(AccountRet.Name.GetValue) Then
                ' pOutWhich records the type of every matched account, so a matching name of
                ' another type sets it but the search continues. AccountRet is a module-level
                ' variable, so it is left on the last account examined.
                pOutWhich = AccountRet.AccountType.GetValue
                If AccountRet.AccountType.GetValue = ENAccountType.atAccountsReceivable Then IsARorAP = True : pOutWhichAbv = "AR" : Exit Function
                If AccountRet.AccountType.GetValue = ENAccountType.atAccountsPayable Then IsARorAP = True : pOutWhichAbv = "AP" : Exit Function
            End If
        Next AccountRet

    End Function

End Module
