Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16
Partial Module qbCommon

    ''' <summary>
    ''' Error numbers treated as a missing field rather than a failure; the add handler resumes past
    ''' both.
    ''' </summary>
    'VendorAdd
    'ox AddObj is either CompAdd or IndivAdd  -  IT MUST BE SECOND
    'QB Vendor - pass AppendVendorAddRq
    'Vendor Address
    'QB EXPECTS pName and pAddObj To be populated on the CALL
    'B4 BUILDING CALL - CHECK FOR pAddObj empty BEFORE YOU BUILD THE REQUEST
    Public Function VendorAddSub(ByRef pName As Object, ByRef pAddObj As Object, Optional ByRef pAddrAR As Object = Nothing,
                           Optional ByRef pTerms As String = "", Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "",
                           Optional ByRef pMobile As String = "", Optional ByRef pPager As String = "",
                           Optional ByRef pContact As String = "", Optional ByRef pContact2 As String = "", Optional ByRef pEmail As String = "",
                           Optional ByRef pFax As String = "", Optional ByRef pLimit As String = "", Optional ByRef pAccntNo As String = "",
                           Optional ByRef pType As String = "",
                           Optional ByRef pOutListID As String = "",
                           Optional ByRef pTaxCode As String = "", Optional ByRef pTaxItem As String = "", Optional ByRef pTaxID As String = "",
                           Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pListID As String = "",
                           Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "",
                           Optional ByRef pCompany As String = "", Optional ByRef pNameOn As String = "") As Boolean
        ' Any runtime error jumps to Err_Renamed, where two error numbers resume past the failing
        ' statement instead of aborting the add.
        On Error GoTo Err_Renamed

        'VENDOR ADD SUB 
        If bStop Then
            ' A pending stop is consumed here: the flag is reset and retB is set to 2 so the run
            ' reads as stopped, and nothing is sent.
            VendorAddSub = False : bStop = False : retB = MsgBoxResult.Cancel : Exit Function
        End If
        Dim vendorB As Boolean
        Dim pAddObjC As Object = pAddObj
        Dim temp As String
        Call fnDebug("Vendor Add Sub Entered Name=" & pName, 5, False, True, True, False)
        'OPEN THE CONNECTION TO QB   -   QBFC & SET THE INTERNAL FLAGS
        Call QBOpen("", ENOpenMode.omDontCare, "", "") 'GET SOME VERSION INFO
        'pName IS THE MINIMUM REQ FIELD & pAddObj

        'GET OUT IF NO pName
        If pName = "" Then Exit Function

        ' Requests from an earlier call stay in the shared set until cleared; without this the add
        ' would go out alongside them.
        RequestMsgSetV.ClearRequests()  'clear existing requests
        VendorAdd = RequestMsgSetV.AppendVendorAddRq  ' create a request for a Vendor
        VendorAdd.Name.SetValue(pName)

        '  12/21   POSSIBLE NO REQUIRED FIELDS IN THIS MODULE
        If pAddObj IsNot Nothing Then
            If pAddObj.Address IsNot Nothing Then
                ' Address fields are copied only while no earlier error number is held in Ern.
                If Ern = 0 Then
                    ' temp is reused for every field; each QBGetVal overwrites it before the
                    ' matching QBSetVal.
                    Call QBGetVal(pAddObj.Address.Addr1, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.Addr1, temp, False, False, False, "")

                    Call QBGetVal(pAddObj.Address.Addr2, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.Addr2, temp, False, False, False, "")
                    Call QBGetVal(pAddObj.Address.Addr3, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.Addr3, temp, False, False, False, "")
                    Call QBGetVal(pAddObj.Address.Addr4, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.Addr4, temp, False, False, False, "")
                    Call QBGetVal(pAddObj.Address.City, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.City, temp, False, False, False, "")
                    Call QBGetVal(pAddObj.Address.State, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.State, temp, False, False, False, "")
                    Call QBGetVal(pAddObj.Address.PostalCode, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.PostalCode, temp, False, False, False, "")
                    Call QBGetVal(pAddObj.Address.Country, temp, False, False, False)
                    Call QBSetVal(VendorAdd.VendorAddress.Country, temp, False, False, False, "")
                End If
            End If
        End If

        ' Checked again after the address copy so a stop requested meanwhile ends the add before
        ' the common fields are built.
        If bStop Then
            VendorAddSub = False : bStop = False : retB = MsgBoxResult.Cancel : Exit Function
        End If
        'VENDOR COMN ADD MOD
        'BIG MACRO CALL
        vendorB = VendorCommonAddModSub(VendorAdd, pName, pOutRetObj, pAddrAR, "", pTerms, pPhone, pPhone2, pContact, pContact2,
            pEmail, pFax, "", pCompany, pFName, pLName, pMName, pAccntNo, pTaxID, pType, pMobile, pPager, "", pListID, "", pOutListID,
            VendorAdd, pNameOn)
        ' On failure the function returns its default False and the add is not counted.
        If vendorB = False Then
            Exit Function
        End If
        ' Slot 11 counts successful vendor adds; slot 12 counts changes.
        TheCountsAR(VendorsAddedEn) = TheCountsAR(VendorsAddedEn) + 1
        Return True

Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then
            Stop : If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then Resume Next
            Resume
        End If
        Call fnDebug(Msg, 5, False, True, True, False) 'IF MyTesting
        ' Field-not-supported and not-in-version errors resume at the next statement, so only the
        ' unsupported field is dropped; any other error asks the user whether to continue and
        ' returns False.
        If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then Resume Next
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return False

    End Function

    'VendorMod
    'I THNK INPUT IS BY ListID FROM THE GRID, BASICALLY WHAT IS GOING TO BE OUTPUT IN ANY CASE
    ''ox ModObj is either CompMod or IndivMod  -  IT MUST BE SECOND
    'QB Vendor - pass AppendVendorModRq
    'Vendor Address
    Public Function VendorModSub(ByRef pListID As String, ByRef pEditSequence As String,
                           ByRef pName As String, Optional ByRef pBAddrAR As Object = Nothing,
                            Optional ByRef pSAddrAR As Object = Nothing,
                           Optional ByRef pShipMethod As String = "", Optional ByRef pTerms As String = "",
                           Optional ByRef pRep As String = "", Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "",
                           Optional ByRef pContact As String = "", Optional ByRef pContact2 As String = "", Optional ByRef pEmail As String = "",
                           Optional ByRef pFax As String = "", Optional ByRef pLimit As String = "",
                           Optional ByRef pCompany As String = "", Optional ByRef pFName As String = "", Optional ByRef pLName As String = "",
                      Optional ByRef pMName As String = "", Optional ByRef pAccntNo As String = "",
                           Optional ByRef pTaxID As String = "", Optional ByRef pType As String = "",
                           Optional ByRef pMobile As String = "", Optional ByRef pPager As String = "", Optional ByRef pPaymentMethod As String = "",
                           Optional ByRef pOutListID As String = "", Optional ByRef pTaxCode As String = "", Optional ByRef pTaxItem As String = "") As Boolean
        On Error GoTo Err_Renamed
        Dim i As Short
        'VENDOR MOD SUB 
        Dim Vmod As Interop.QBFC16.IVendorMod
        Dim vendorB As Object
        With FormMain
            vendorB = False
            WhereAT = "VASCH - Init"
            Call fnDebug("Vendor Add Sub " & pName & ",", 5, False, True, True, False)
            'OPEN THE CONNECTION TO QB   -   QBFC & SET THE INTERNAL FLAGS
            Call QBOpen("", ENOpenMode.omDontCare, "", "") 'GET SOME VERSION INFO
            'pName IS THE MINIMUM REQ FIELD & pAddObj

            'GET OUT IF NO pName
            If pName = "" Then
                i = i
            End If

            'req fields -=- LISTID

            RequestMsgSetV.ClearRequests()  'clear existing requests
            'when you include multiple requests within a single Request Message Set, you can specify whether the operations in 
            'each request are performed independently of each other (“Stop on Error”) or, if any one request encounters an error,
            'any immediately preceding requests that had been processed successfully are rolled back (“Rollback on Error”). The default is “Stop on Error”. 
            'As your application work-flow will dictate which setting is most appropriate.
            With RequestMsgSetV.Attributes
                ' roeContinue lets later requests in the set run even if one fails; only one
                ' change request is appended here.
                .OnError = Interop.QBFC16.ENRqOnError.roeContinue
            End With
            If Not IsNothing(pOutListID) Then pOutListID = "" 'NOTHING COMES BACK?
            ' Cleared before each change so these shared values do not carry over from the
            ' previous vendor.
            QBCommonBoth.City = "" 'WHY DO I HAVE TO DO THIS TO CLEAR THESE WHY IS THEY ARE STICKING - DONT STICK FOR MOST FLDS??
            QBCommonBoth.State = ""
            QBCommonBoth.PostalCode = ""


            Vmod = RequestMsgSetV.AppendVendorModRq()
            ' ListID picks the vendor, and EditSequence must match the record's current value, so
            ' the change is rejected if the vendor was edited after it was read.
            Vmod.ListID.SetValue(pListID)
            Vmod.EditSequence.SetValue(pEditSequence)
            'pOutListID is cust ListID
            VendorModSub = VendorCommonAddModSub(Vmod, pName, Nothing, pBAddrAR, pShipMethod, pTerms, pPhone, pPhone2,
                                             pContact, pContact2, pEmail, pFax, pLimit,
                                             pCompany, pFName, pLName, pMName, pAccntNo, pTaxID, pType,
                                             pMobile, pPager, pPaymentMethod, "", "", pOutListID, Nothing, "")
            'Effectively a return value

            If VendorModSub Then
                ' Counted and logged only when the common builder reports success.
                TheCountsAR(VendorsModedEn) = TheCountsAR(VendorsModedEn) + 1 'Number modded   - VERY BROAD THIS CAN CONTROL
                Call WriteErr("INFO" & vbTab & "Vendor " & TheName & " Changed", False) 'Sends to Errors form
            End If

            ' Ends the normal path so the error handler below is not run.
            Exit Function
        End With
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Mod Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop : Exit Function : Resume
        End If
        Msg = "An internal error has prevented the update of the Vendor " & vbCrLf & Msg
        Call DoErrorsNoReturnStdCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True) 'pauses pgm indefinitely & displays msg
        ' A retB of 2 after the dialog is shown on the main form as a cancel.
        If retB = MsgBoxResult.Cancel Then FormMain.lblMsg.Text = "Operations Canceled (CMS05835)"
    End Function
End Module
