' QuickBooks SDK helpers that share module-level state such as the request and response message
' sets, the status globals, Msg, Ern/Erd and retB. One function sets the SDK mode flags by
' QuickBooks country. Another runs a ship method query and copies the results into a caller's
' array and collection. A third sends a customer modification through the shared add/mod builder.
' The last assembles and checks a credit card expiry date. The two request functions call QBOpen
' and clear their request set before appending a request, so nothing queued earlier is sent again.
Imports ADODB
Imports Interop.QBFC16
Imports Microsoft.VisualBasic.Compatibility
Imports LanviTo.CommonM
Imports LanviTo.CommonQBM
Imports LanviTo.QBCommonBoth
Imports LanviTo.QBCommonBothM
Imports LanviTo.aLanviToM
Imports LanviTo.CustomerCommonAddM
Imports LanviTo.CustomerCommonM
Imports LanviTo.ErrorMsgProcessing
Partial Module qbCommon

    ' Common variables used by other QB functions

    Public Function SetQBSDKMode()

        fnDebug("Set QBSDK Mod Entered ", 5, False, True, True, False)
        Dim TheForm As frmMain = FormMain

        ' bUseQBFC is set before the Select, so a country outside both lists still gets QBFC while
        ' the three XML flags keep whatever values they already had.
        bUseQBFC = True            ' moved to qbcommon 2/9/2011

        ' The two country groups differ only in bUseXMLRP2Conn2, which is True for US, CA and UK
        ' and False for AU, NZ and SN.
        Select Case QBCountry
            Case "US", "CA", "UK"
                bUseQBFC = True
                bUseXMLRP1 = False
                bUseXMLRP2 = False
                bUseXMLRP2Conn2 = True
            Case "AU", "NZ", "SN"
                bUseQBFC = True
                bUseXMLRP1 = False
                bUseXMLRP2 = False
                bUseXMLRP2Conn2 = False

            Case Else
        End Select

        TheForm = Nothing

        fnDebug("Set QBSDK Mod exit " & Country & "/" & bUseQBFC & "/" & bUseXMLRP1 & "/" & bUseXMLRP2 & "/" & bUseXMLRP2Conn2, 5, False, True, True, False)

    End Function

    ''' <summary>
    ''' Returns True once every response has been walked, and False when QuickBooks cannot be opened
    ''' or an error is trapped; names go to pAR and the ret objects go to pCol.
    ''' </summary>
    Public Function ShipMethodQuerySub(Optional ByRef pName As String = "",
                                       Optional ByRef pListID As String = "",
                                       Optional ByRef pActive As String = "",
                                       Optional ByRef pAR As String() = Nothing,
                                       Optional ByRef pCol As Collection = Nothing) As Boolean
        Dim Str1 As Object
        On Error GoTo ExpH

        Dim I As Integer
        Dim RL As IResponseList
        Dim RLI As Short
        Dim Name As String
        Dim J As Short

        fnDebug("Ship Method Query Sub Entered " & pName & ", " & pListID, 5, False, True, True, False)
        ShipMethodQuerySub = False

        ' pAR is reset to a single empty slot and pCol is emptied, so a query with no matches
        ' leaves no results from an earlier call.
        ReDim pAR(0)
        CollectionClear(pCol)

        ' If the session cannot be opened, the function leaves with the False set just above.
        If Not QBOpen("", ENOpenMode.omDontCare, "", "") Then Exit Function

        ' RequestMsgSet is shared, so earlier requests are cleared before this query is appended.
        RequestMsgSet.ClearRequests()

        ShipMethodQuery = RequestMsgSet.AppendShipMethodQueryRq()

        ' A ListID takes precedence over a name; the active-status filter is applied only when
        ' both ListID and name are empty.
        If Len(pListID) = 0 Then
            If Len(pName) = 0 Then
                QBSetVal(ShipMethodQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "")
            End If
            Call QBAddVal(ShipMethodQuery.ORListQuery.FullNameList, pName, False)

        Else
            Call QBAddVal(ShipMethodQuery.ORListQuery.ListIDList, pListID, False)


        End If ' p listid = nothing

        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

        ' Only the first response's status is checked for reporting; later responses are filtered
        ' in the loop below.
        Response = ResponseMsgSet.ResponseList.GetAt(0)

        Msg = Response.Type.GetAsString & " Status: " & "Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbNewLine

        StatusCode = Response.StatusCode

        StatusMessage = Response.StatusMessage

        If Not (Response.StatusCode = 0) Then
            ' Codes 1 and 300 are tolerated, and so is 1030 when DoingQBOE; any other nonzero code
            ' is logged with both XML messages and shown in a Yes/No prompt.
            If Not (Response.StatusCode = 1) And Not (Response.StatusCode = 300) And Not (StatusCode = 1030 And DoingQBOE) Then          ' can't change audit fields on proposals

                fnDebug(Msg, 5, False, True, True, False)
                fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString, 5, False, True, True, False)
                fnDebug("RequestXML " & RequestMsgSet.ToXMLString, 5, False, True, True, False)

                DoErrorsNoReturn(Msg & vbNewLine & "Click YES to continue, NO to terminate", "ERROR" & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            End If

        End If ' resp =

        RL = ResponseMsgSet.ResponseList
        For I = 0 To RL.Count - 1
            Response = RL.GetAt(I)
            ' Responses with status 530 are read like successes; a response without Detail is
            ' skipped.
            If Response.StatusCode = 0 Or Response.StatusCode = 530 Then
                If Response.Detail Is Nothing Then Continue For

                RLI = Response.Type.GetValue

                ' Only responses whose type value is 1036 are copied out.
                If RLI = 1036 Then
                    ShipMethodRetList = Response.Detail
                    ' ReDim to Count gives Count+1 slots, so with 3 methods pAR(0..2) hold names
                    ' and pAR(3) stays empty.
                    If Not IsNothing(pAR) Then ReDim pAR(ShipMethodRetList.Count)
                    For J = 0 To ShipMethodRetList.Count - 1
                        ShipMethodRet = ShipMethodRetList.GetAt(J)

                        ' ListID and EditSequence are module globals overwritten on each entry, so
                        ' afterward they hold the last method returned.
                        ListID = ShipMethodRet.ListID.GetValue
                        EditSequence = ShipMethodRet.EditSequence.GetValue
                        QBGetVal(ShipMethodRet.Type, Str1, False, False, False)
                        Name = ShipMethodRet.Name.GetValue

                        If Not IsNothing(pCol) Then pCol.Add(ShipMethodRet)

                        If Not IsNothing(pAR) Then pAR(J) = Name
                    Next J
                End If ' r1 is nothing
            End If ' r1 != 0 or 530
        Next I
        ShipMethodQuerySub = True
        Exit Function
ExpH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Ship Method Query Sub Err=" & Ern & " " & Erd


        ' In MyTesting, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Outside testing, the message goes to CloseWmsg and the function returns False.
        Call CloseWmsg(Msg)

    End Function

    ''' <summary>
    ''' Sends one customer modification request and returns the Boolean result of
    ''' CustomerCommonAddModSub, counting and logging each success.
    ''' </summary>
    Public Function CustomerModSub(ByRef pListID As Object,
                                   ByRef pEditSequence As Object,
                                   ByRef pName As String,
                                   Optional ByRef pBAddrAR As Object = Nothing,
                                   Optional ByRef pSAddrAR As Object = Nothing,
                                   Optional ByRef pShipMethod As String = "",
                                   Optional ByRef pTerms As String = "",
                                   Optional ByRef pRep As String = "",
                                   Optional ByRef pPhone As String = "",
                                   Optional ByRef pPhone2 As String = "",
                                   Optional ByRef pContact As String = "",
                                   Optional ByRef pContact2 As String = "",
                                   Optional ByRef pEmail As String = "",
                                   Optional ByRef pFax As String = "",
                                   Optional ByRef pLimit As String = "",
                                   Optional ByRef pCompany As String = "",
                                   Optional ByRef pFName As String = "",
                                   Optional ByRef pLName As String = "",
                                   Optional ByRef pMI As String = "",
                                   Optional ByRef pAccntNo As String = "",
                                   Optional ByRef pResaleNo As String = "",
                                   Optional ByRef pType As String = "",
                                   Optional ByRef pMobile As String = "",
                                   Optional ByRef pPager As String = "",
                                   Optional ByRef pPaymentMethod As String = "",
                                   Optional ByRef pCreditCard As String = "",
                                   Optional ByRef pCreditCardName As String = "",
                                   Optional ByRef pCreditCardAddr As String = "",
                                   Optional ByRef pCreditCardPostal As String = "",
                                   Optional ByRef pCreditCardDate As String = "",      ' mmyy
                                   Optional ByRef pCreditCardMM As String = "",      ' mm
                                   Optional ByRef pCreditCardYYYY As String = "",      ' yyyy
                                   Optional ByRef pOutListID As Object = Nothing,
                                   Optional ByRef pTaxCode As String = "",
                                   Optional ByRef pTaxItem As String = "") As Boolean ' boolean good/bad
        Dim i As Short
        On Error GoTo ExpH

        Dim TheForm As frmMain = FormMain
        Dim retB As Object = False
        WhereAT = "CMSCH - Init"

        fnDebug("Customer Add Sub " & pName & ",", 5, False, True, True, False)

        QBOpen("", ENOpenMode.omDontCare, "", "")

        If pName = "" Then i = i

        ' RequestMsgSetC is shared, so it is cleared before the mod request is appended.
        RequestMsgSetC.ClearRequests()


        ' roeContinue tells QuickBooks to keep processing the remaining requests in the set after
        ' one fails.
        RequestMsgSetC.Attributes.OnError = ENRqOnError.roeContinue

        ' pOutListID is reset to an empty string only when the caller supplied one.
        If Not IsNothing(pOutListID) Then pOutListID = ""

        ' City, State and PostalCode are shared globals, cleared so the previous customer's values
        ' do not carry into the builder.
        City = ""
        State = ""
        PostalCode = ""

        Dim TheCustomerMod As ICustomerMod = RequestMsgSetC.AppendCustomerModRq()

        ' The record is identified by ListID, and QuickBooks rejects a mod whose EditSequence is
        ' not the current one, so pEditSequence must come from a recent query.
        TheCustomerMod.ListID.SetValue(pListID)
        TheCustomerMod.EditSequence.SetValue(pEditSequence)

        ' The mod object is filled by the builder it shares with the add path; Nothing and empty
        ' strings go in the slots this function has no parameters for.
        CustomerModSub = CustomerCommonAddModSub(TheCustomerMod, pName, Nothing,
                                       pBAddrAR, pSAddrAR, pShipMethod, pTerms, pRep, pPhone, pPhone2,
                                       pContact, pContact2, pEmail, pFax, pLimit, pCompany, pFName, pLName,
                                       pMI, pAccntNo, pResaleNo, pType, pMobile, pPager, pPaymentMethod,
                                       "", "",
                                       pCreditCard, pCreditCardName, pCreditCardAddr, pCreditCardPostal,
                                       pCreditCardDate, pCreditCardMM, pCreditCardYYYY, pOutListID,
                                       Nothing, pTaxCode, pTaxItem, "")


        ' Each success adds one to the CustomersModedEn count and logs an INFO line using TheName
        ' rather than pName.
        If CustomerModSub = True Then
            TheCountsAR(CustomersModedEn) = TheCountsAR(CustomersModedEn) + 1
            Call WriteErr("INFO" & vbTab & "Customer " & TheName & " Changed", False)
            GoTo ExpExit
        End If ' retb  = false

        ' A False result from the builder returns False here without any further message.
        Exit Function

        ' catch error

        TheForm = Nothing

ExpH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Mod Sub Err=" & Ern & " " & Erd


        ' In MyTesting the function stops in the debugger and then returns False.
        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If

        Msg = "An internal error has prevented the update of the customer " & vbNewLine & Msg

        ' The user gets a Yes/No/Cancel prompt; if the answer held in CommonM.retB is Cancel, the
        ' status label reports the cancellation.
        DoErrorsNoReturnStdCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)

        If CommonM.retB = MsgBoxResult.Cancel Then FormMain.lblMsg.Text = "Operations Canceled (CMS05835)"

        Exit Function


ExpExit:

        Exit Function

    End Function

    ''' <summary>
    ''' Builds the card expiry outputs from pCreditCardDate or from pCreditCardMM with
    ''' pCreditCardYYYY, then checks them against iCurrYY and iCurrMM. It returns True only on the
    ''' unexpired path, and pOutError names the failure: Authorization, Invalid Date, Expired or a
    ''' severity word.
    ''' </summary>
    Public Function GetCCInfo(ByRef pOutMM As Object, ByRef pOutYY As Object, ByRef pOutYYYY As Object,
                                     ByRef pCreditCard As Object, ByRef pCreditCardName As Object,
                                     ByRef pCreditCardAddr As Object, ByRef pCreditCardPostal As Object,
                                     ByRef pCreditCardDate As Object, ByRef pCreditCardMM As Object, ByRef pCreditCardYYYY As Object,
                                     Optional ByRef pOutMMYY As Object = Nothing, Optional ByRef pOutError As Object = Nothing) As Boolean

        Dim YYYY2 As New VB6.FixedLengthString(4),
            YY As New VB6.FixedLengthString(2),
            MM As String,
            MMYYold As String,
            MMYY As String,
            YYYY As String,
            MySTR As String

        On Error GoTo ExpH

        If Not IsNothing(pOutError) Then pOutError = ""

        ' Without bCanDoCC the function returns False before touching any output.
        If bCanDoCC = False Then
            If Not IsNothing(pOutError) Then pOutError = "Authorization"
            Exit Function
        End If

        ' pCreditCardDate takes precedence; the month and year parameters are used only when it is
        ' empty.
        MMYYold = pCreditCardDate

        If MMYYold = "" Then
            If pCreditCardMM <> "" And pCreditCardYYYY <> "" Then

                MySTR = pCreditCardYYYY

                ' A four-character year is kept whole and YY gets its last two; otherwise the last
                ' two characters get "20" in front, so "27" gives YY "27" and YYYY2 "2027".
                If Len(MySTR) = 4 Then
                    YYYY2.Value = MySTR
                    MySTR = Right(MySTR, 2)
                    YY.Value = MySTR
                Else
                    YY.Value = MySTR
                    MySTR = Right(MySTR, 2)
                    YYYY2.Value = "20" & MySTR
                End If
                ' The month is padded to two digits and the year to four, so month "3" with year
                ' "27" gives "032027".
                MMYYold = VB6.Format(Val(pCreditCardMM), "00") & VB6.Format(Val(YYYY2.Value), "0000")
            End If
        End If

        ' With no date string and no complete month/year pair, the function returns False with
        ' "Invalid Date".
        If MMYYold = "" Then
            If Not IsNothing(pOutError) Then pOutError = "Invalid Date"
            Exit Function
        End If
        ' The outputs are blanked here, so every exit after this point that does not reach the end
        ' leaves them empty.
        pOutMM = ""
        pOutYY = ""
        pOutYYYY = ""

        MM = ""
        YYYY = ""

        If MMYYold = "" Then
            MMYYold = pCreditCardMM
            MySTR = pCreditCardYYYY

            If MMYYold = "" Or MySTR = "" Then
' Jumps to ExpExit from the expiry handling also land here; leaving this way skips GetCCInfo =
' True, so the function returns False.
ExpExit:

                Exit Function

            End If

            If Len(MMYYold) = 1 Then MMYYold = "0" & MMYYold

            If MySTR <> "" Then
                If Len(MySTR) = 2 Then
                    MySTR = "20" & MySTR ' year is yy, should be yyyy for sql  8/29/05
                    YYYY2.Value = MySTR
                ElseIf Len(MySTR) = 1 Then
                    MySTR = "200" & MySTR
                ElseIf Len(MySTR) = 4 Then
                    ' do nothing
                Else
                    If Not IsNothing(pOutError) Then pOutError = "Invalid"
                    Msg = "CC Expiration year is invalid " & vbNewLine & MySTR & " for cust " & TheName & ", rec#" & CStr(InCnt)

                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & vbTab & TheRefNo & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then
                        FormMain.lblMsg.Text = "Operations Stopped (22111)"
                        Exit Function
                    End If


                End If


                MM = MMYYold
                YYYY = MySTR

            End If

        End If


        ' Trim is needed because the fixed-length strings are padded, so an untouched value is not
        ' an empty string.
        If Trim(YYYY2.Value) = "" Then YYYY2.Value = MySTR
        If Trim(YY.Value) = "" Then YY.Value = Right(YYYY2.Value, 2)
        WhereAT = "GCCI - after CC"

        Dim sMonth As Short
        Dim iCurrYY2 As Short
        If Len(MMYYold) > 0 Then
            ' An empty result from GetCCDate is itself treated as expired in the test below.
            MMYY = GetCCDate(MM, YYYY, MMYYold)
            sMonth = sMonth
            iCurrYY2 = Val(YYYY)
            ' A year of 100 or more is cut to two digits by subtracting 2000, so 2027 becomes 27
            ' for the comparison.
            If iCurrYY2 >= 100 Then iCurrYY2 = iCurrYY2 - 2000
            ' Expired means the year is below iCurrYY, or equal with Val(MM) below iCurrMM; with
            ' iCurrYY 25 and iCurrMM 6, year 25 month 5 is expired and month 6 is not.
            If (Len(MMYY) = 0 Or iCurrYY2 < iCurrYY Or (iCurrYY2 = iCurrYY And Val(MM) < iCurrMM)) Then
                Msg = "Customer Credit card has expired exp=" & MMYYold & ", rec#=" & CStr(InCnt)
                If Not IsNothing(pOutError) Then pOutError = "Expired"

                ' Option 0 skips the prompt and goes straight to the expired exit.
                If FormMain.optCCExpiredErr(0).Checked Then
                    GoTo ExpArrived
                End If

                ' Options 1, 2 and 3 map to ERROR, WARNING and INFO, with WARNING as the default;
                ' the chosen word replaces "Expired" in pOutError.
                If FormMain.optCCExpiredErr(1).Checked Then
                    MySTR = "ERROR"
                ElseIf FormMain.optCCExpiredErr(2).Checked Then
                    MySTR = "WARNING"
                ElseIf FormMain.optCCExpiredErr(3).Checked Then
                    MySTR = "INFO"
                Else
                    MySTR = "WARNING"
                End If

                If Not IsNothing(pOutError) Then pOutError = MySTR

                DoErrorsNoReturnStd(Msg, MySTR, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                ' Controls are re-enabled before stopping.
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Operation Aborted (A343)"
                    SetCtls(True)
                    Exit Function
                End If
' Both branches after this label leave through ExpExit, so an expired card returns False with the
' outputs left blank from earlier.
ExpArrived:
                If FormMain.optCCExpiredErr(1).Checked Then GoTo ExpExit
                MM = ""
                YYYY = ""
                YYYY2.Value = YYYY
                GoTo ExpExit
            End If

            ' On the unexpired path, YYYY2 takes the four-digit year and YY takes its last two
            ' characters just below.
            YYYY2.Value = YYYY

        End If


        YY.Value = Right(YYYY2.Value, 2)

        pOutMM = MM

        pOutYY = YY.Value
        pOutYYYY = YYYY2.Value
        ' pOutMMYY receives the GetCCDate result only when the caller passed it.
        If Not IsNothing(pOutMMYY) Then pOutMMYY = MMYY


        GetCCInfo = True
        Exit Function

' The error text is prefixed to whatever Msg last held, and the function returns False after the
' Yes/No prompt.
ExpH:
        Ern = Err.Number
        Erd = Err.Description

        ' In MyTesting, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If

        Msg = "Unable to get cc info" & vbNewLine & Msg
        DoErrorsNoReturnStd(Msg, "WARNING", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)

    End Function

End Module
