' Creates or modifies one vendor through the qbCommon layer, using the field values read for the
' current row and, when enabled on frmCustomFlds, custom field values. Both paths read the same
' vendor fields first. They then call VendorAddSub or VendorModSub, write each mapped custom
' field, and log the result. Shared form state drives the work: Row for messages, Terms, ListID,
' bStop and retB for cancelling, and qbCommon.VendorRet for the add response. A failure or cancel
' returns False, and only a run that reaches the end of either path returns True.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Vendor"
    ''' <summary>
    ''' pDoMod chooses modify over add, and pOutAddOrMod receives "M" or "A" to match. Paths that
    ''' leave by Exit Function before the exit label return False without writing the debug line.
    ''' </summary>
    Function AddModTheVendor(Optional ByRef pDoMod As Boolean = False, Optional ByRef pListID As String = "", Optional ByRef pEditSequence As String = "", Optional ByRef pName As Object = "", Optional ByRef pOutAddOrMod As String = "") As Boolean
        Dim VendPhone As String = "", VendFax As String = "", VendEmail As String = "", VendContact As String = ""
        Dim VendMobile As String = "", VendPager As String = ""
        Dim VendPayMeth As String = "", VendAcctNum As String = "", VendBalAsOf As String = "", VendCreditLim As String = ""
        Dim VendAltPhone As String = "", VendAltContact As String = ""
        Dim VendCompany As String = ""
        Dim VendFN As String = "", VendMiddleNm As String = "", VendLN As String = "", VendSuffix As String = "", VendSalutation As String = "", VendEmpID As String = "", VendLastChg As String = ""
        Dim VendName As String = "", VendType As String = "", VendActive As String = ""
        Dim GCount As Short
        Dim GValue As String
        Dim OutAddOrMod As String
        Dim GItem As String

        Dim Found As Boolean
        Dim bMod As Boolean = False

        On Error GoTo ErrorHandler
        ' Fills BAddrAR, which both the add call and the modify call pass as the vendor address.
        MakeAddrArray()

        Dim sName As String = ""
        If pName <> "" Then
            sName = CStr(pName)
        End If
        ' When the caller gives no name, it is built from the row's fields, so a blank result here
        ' only fails on the modify path.
        If sName = "" Then
            sName = MakeCustNm(Flds, "", "", False)
        End If

        ' Each call is given a variable and a field number. The variables start as empty strings,
        ' so a field left unfilled goes to qbCommon as blank. Terms is read here too and may be
        ' defaulted later on the add path.
        GetIfThereEither(Terms, 41, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendPhone, 76, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendFax, 77, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendEmail, 89, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendAltContact, 88, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendContact, 75, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendAltPhone, 74, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendAcctNum, 78, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendCreditLim, 79, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendCompany, 87, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendFN, 85, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendMiddleNm, 18, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendLN, 80, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendSuffix, 81, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendSalutation, 82, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendName, 83, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendMobile, 5, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendPager, 66, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendType, 84, False, Nothing, Nothing, False, False, "")
        GetIfThereEither(VendFN, 85, False, Nothing, Nothing, False, False, "")

        If pDoMod = True Then
            pOutAddOrMod = "M"
        Else
            pOutAddOrMod = "A"
        End If
        ' Starts blank so that the add or modify call can write its own value back into it.
        OutAddOrMod = "" 'used to pass in AND receive
        If pDoMod = True Then
            Found = True
            If Found = False Then
                AddModTheVendor = True
                Exit Function
            End If

            ' All three missing values are gathered into one message, so the user sees every gap
            ' along with the row number before the function returns False.
            Msg = ""
            If pListID = "" Then
                Msg = "ListId is blank "
            End If
            If pEditSequence = "" Then
                Msg &= "EditSequence is blank "
            End If
            If sName = "" Then
                Msg &= "Vendor Name is blank "
            End If
            If Msg <> "" Then
                Msg &= ", row=" & Row
                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                Exit Function
            End If
            ' A False result ends the function with False and skips the custom fields and the log
            ' entry.
            If qbCommon.VendorModSub(pListID, pEditSequence, sName, BAddrAR, Nothing, "", Terms, "",
                                             VendPhone, VendFax, VendAcctNum, VendCreditLim, VendAltPhone, VendContact, VendFN, VendName,
                                             VendLN, VendSuffix, VendSalutation, VendMiddleNm, VendCompany, VendType, "", VendEmail, VendPayMeth, OutAddOrMod, "", "") = False Then
                Exit Function
            End If

            With frmCustomFlds
                ' Options 2 and 3 turn on custom fields. Each index pairs a field name in
                ' cboCFCust with a source column in cboColCFCust. A value is written only when
                ' both are set and the value read is not blank.
                If .optCFCustomerUpdate(2).Checked = True OrElse .optCFCustomerUpdate(3).Checked = True Then 'custom fields
                    For GCount = 0 To .cboCFCust.Count - 1
                        If .cboCFCust(GCount).Text <> "" Then 'a pick list item
                            If .cboColCFCust(GCount).Text <> "" Then
                                GetIfThereEither(GValue, GCount, False, .cboColCFCust(GCount), Nothing, False, False, "")
                                If GValue <> "" Then
                                    qbCommon.DataExtModListSub(.cboCFCust(GCount), GValue, ListID, Interop.QBFC16.ENListDataExtType.ldetVendor, "0", False)
                                End If
                            End If
                        End If
                    Next GCount
                End If
            End With

            ' Logged only after the modify call succeeded, whatever the custom field calls
            ' returned.
            DoWriteLog(sName, "", "", "", "Vendor", ListID, Nothing, "Modified")
        Else 'an ADD
            ' An add with no terms in the row takes the entry at index 1 of cboTerms as the
            ' default.
            If Terms = "" Then
                Terms = cboTerms(1).Text
            End If
            ' A pending stop request is used up here: bStop is reset and retB reports cancel to
            ' callers before anything is added.
            If bStop = True Then bStop = False : retB = vbCancel : Exit Function
            If qbCommon.VendorAddSub(sName, Nothing, BAddrAR, Terms, VendPhone, VendFax, "",
                                          VendEmail, VendAcctNum, VendCreditLim, VendAltPhone, VendContact, VendFN, VendMiddleNm, VendType,
                                          OutAddOrMod, UseCustTaxCode, UseCustTaxItem, VendCompany, Nothing, "", VendLN, VendSuffix,
                                          VendSalutation, VendName, "") = False Then
                ' Goes to the exit label so the debug line is still written and False is returned.
                GoTo AddModTheVendorExit
            End If

            ' Keeps the add response in qbCommon.VendorRet before the log and the custom field
            ' calls.
            qbCommon.VendorRet = qbCommon.Response.Detail
            DoWriteLog(VendorName, "", "", "", "Vendor", ListID, Nothing, "Added")
            With frmCustomFlds
                If .optCFCustomerUpdate(2).Checked = True Or .optCFCustomerUpdate(3).Checked = True Then 'custom fields
                    For GCount = 0 To .cboCFCust.Count - 1
                        If .cboCFCust(GCount).Text <> "" Then 'a pick list item
                            If .cboColCFCust(GCount).Text <> "" Then 'a column in the spreadsheet
                                GetIfThereEither(GValue, GCount, False, .cboColCFCust(GCount), Nothing, False, False, "")
                                GItem = .cboCFCust(GCount).Text
                                If GValue <> "" Then
                                    ' A failed custom field write ends the function only when retB
                                    ' signals cancel. Otherwise the loop moves on to the next
                                    ' field and the vendor still counts as added.
                                    If Not qbCommon.DataExtAddListSub(GItem, GValue, ListID, Interop.QBFC16.ENListDataExtType.ldetVendor, "0", False) Then
                                        If retB = vbCancel Then Exit Function
                                    End If
                                End If
                            End If
                        End If
                    Next GCount
                End If
            End With

            ' Taken again from the current response once the custom field calls are done.
            qbCommon.VendorRet = qbCommon.Response.Detail
        End If
        ' Reached only when the add or modify call succeeded and no cancel stopped the custom
        ' field loop.
        bMod = True

AddModTheVendorExit:
        fnDebug("Add Mod the Vendor Exit " & bMod & " ", 5, False, True, True, False)
        AddModTheVendor = bMod
        Exit Function

' Every runtime error comes here. The user sees the message with the row number, retB is cleared,
' and the function returns False. When MyTesting is set, Stop breaks into the debugger and Resume
' Next carries on after the failing line.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add The Vendor Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume Next : Resume
        retB = 0
        Msg = "The program had an error trying to process Adding a Vendor " & vbCrLf & Msg
        Msg &= vbCrLf & "row=" & Row
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        If MyTesting = True Then Stop : Resume
        Exit Function

    End Function

#End Region

End Class
