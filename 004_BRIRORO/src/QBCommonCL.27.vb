' Part of the QBCommonCL class that wraps QuickBooks Online list operations for vendors, payment
' methods, customer types and classes, built on the Intuit IPP data types. Each working routine
' hands the real service call to QBAPIV3Cl or aQB and then reshapes the result into what callers
' expect: Collections, string arrays, typed lists and ByRef out values. QBOpen is called before
' the vendor query and the class add. Errors go into shared fields such as Ern, Erd, Msg and
' WhereAt, and are then shown through the DoErrorsNoReturn prompts, where RetB records the user's
' choice. Exit details are logged through fnDebug at level 5.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports System.Xml

Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports System.Web.SessionState

Partial Public Class QBCommonCL




    ''' <summary>
    ''' Class-level vendor state that keeps its value after each call. VendorQuery receives the Id
    ''' or FullyQualifiedName filter, but the service call below is given pName and pListID
    ''' directly.
    ''' </summary>
    Public VendorQuery As Intuit.Ipp.Data.Vendor
    ''' <summary>
    ''' Set to each vendor in turn by the For Each in VendorQuerySub, so after a query it holds the
    ''' last vendor returned.
    ''' </summary>
    Public VendorRet As Intuit.Ipp.Data.Vendor
    Public VendorRetList As List(Of Intuit.Ipp.Data.Vendor)
    Public Vendor As String

    ''' <summary>
    ''' ClassAddSub decrements this on every exit. Its error path first sets it to -991, and because
    ''' the exit then decrements it again, it ends at -992.
    ''' </summary>
    Private NestLevel As Short


    ''' <summary>
    ''' Queries vendors by name, Id, created range and modified range through
    ''' QBAPIV3Cl.QBAPIVendorQuerySub, and returns True once at least one vendor comes back. Each
    ''' vendor goes into pCol, its display name into pAR, and a flattened VendorStruct into
    ''' pOutVendorStructureLO. The Id, SyncToken and object of the last vendor are returned through
    ''' the out parameters.
    ''' </summary>
    Public Function VendorQuerySub(Optional ByVal pName As String = "",
           Optional ByVal pMatchCriterion As Object = "",
           Optional ByVal pListID As String = "",
           Optional ByVal pActive As Object = 1,
           Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing,
           Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 100,
           Optional ByVal pFromModDate As String = "",
           Optional ByVal pFromModTime As String = "",
           Optional ByVal pToModDate As String = "",
           Optional ByVal pToModTime As String = "",
           Optional ByRef pOutRetObj As Intuit.Ipp.Data.Vendor = Nothing,
           Optional ByRef pOutListID As String = "",
           Optional ByRef pOutEditSequence As String = "",
           Optional ByRef pAddToArAndCollection As Boolean = False,
           Optional ByVal pClearCol As Boolean = True,
           Optional ByVal pDateTimeCreateFromStr As String = "",
           Optional ByVal pDateTimeCreateToStr As String = "",
           Optional ByRef pOutVendorStructureLO As List(Of VendorStruct) = Nothing,
           Optional ByRef pOutReason As String = "") As Boolean

        Dim Ctr As Integer = 0
        Dim TempStr As String = ""
        Dim TempStr2 As String = ""
        Dim X1 As String = ""
        Dim NameHold As String = ""
        Dim ActiveHold As String = ""
        Dim SubListI As Integer = 0
        Dim RetCnt As Integer = 0
        Dim ii As Integer = 0
        Dim IterateYN As Boolean

        ' Outputs are reset first, so a caller that gets no vendors sees blanks rather than values
        ' left from an earlier call. The struct list is always a new instance and replaces any
        ' list the caller passed in.
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutRetObj = Nothing

        pOutVendorStructureLO = New List(Of VendorStruct)


        Try

            X1 = "Vendor Query Sub Entered" & pName
            fnDebug(X1, 5, False, True, True, False, False)

            WhereAt = "VQS INIT"
            IterateYN = False




            ' Iteration qualifies only for a broad query: it must be requested, not in QBOE mode,
            ' have a nonzero maximum, and have no name or Id filter.
            If pUseIteration = True _
                   AndAlso DoingQBOE = False _
                   AndAlso pIterationMax <> 0 _
                   AndAlso pName = "" _
                   AndAlso pListID = "" Then
                IterateYN = True
            End If


            ' A missing collection is created. With pClearCol False and an existing collection,
            ' new vendors are appended after the caller's items.
            If pCol Is Nothing OrElse pClearCol = True Then
                If Not pCol Is Nothing Then
                    pCol.Clear()
                Else
                    pCol = New Collection
                End If
            End If


            ' Leaves pAR with one empty slot, so a query that returns nothing still gives the
            ' caller an array of length 1.
            ReDim pAR(0)


            QBOpen("", True, False, "", False, True, "XML", "")


            VendorQuery = New Intuit.Ipp.Data.Vendor
            ' An Id takes priority over a name. The name is applied only when pMatchCriterion has
            ' zero length, which is the case for its default of "".
            If pListID <> "" Then
                VendorQuery.Id = pListID
            ElseIf pName <> "" Then
                If Len(pMatchCriterion) <= 0 Then
                    VendorQuery.FullyQualifiedName = pName
                End If
            End If


            ' IterateYN is cleared here whatever the test above decided, so the loop body makes a
            ' single pass and then exits at one of the two checks at the bottom.
            IterateYN = False

            SubListI = 1  ' so loop runs at least one time


            Do While SubListI <> 0

                ' Initializations for looping through quickbooks records
                ' starts with only records added since a point in time
                NameHold = ""
                ActiveHold = ""

                TempStr = ""
                TempStr2 = ""

                ' Builds the lower modified-time bound as the date, optionally followed by "T" and
                ' the time. For example, date D with time hh:mm gives "DThh:mm". A time given
                ' without a date is ignored.
                If pFromModDate <> "" Then

                    If pFromModTime <> "" Then
                        TempStr = "T" & pFromModTime
                    End If
                    TempStr = pFromModDate & TempStr
                End If


                ' Using TempStr
                ' basic loop here, if useiteration is on and we got
                ' the max, then loop with tempstr set to maxdatemod time

                NameHold = ""
                ActiveHold = ""


                TempStr2 = ""


                ' The upper modified-time bound is built the same way into TempStr2. An empty
                ' string leaves that side of the range open.
                If pToModDate <> "" Then

                    If pToModTime <> "" Then
                        TempStr2 = "T" & pToModTime
                    End If
                    TempStr2 = pToModDate & TempStr2
                End If

                '  LOOP REQUEST BACK AND BUILD TEMP ARRAY OF WANTED THINGS
                ' Build temp array (of requested interest) only, but also return if requested

                VendorRetList = QBAPIV3Cl.QBAPIVendorQuerySub(pName, pListID, pDateTimeCreateFromStr, pDateTimeCreateToStr,
                                TempStr, TempStr2, "", "", Nothing, pOutReason)

                ' A Nothing or empty result skips all the collection filling and only logs. In
                ' that case the function returns False.
                If VendorRetList IsNot Nothing AndAlso VendorRetList.Count > 0 Then


                    ' The upper bound equals Count, so 3 vendors give slots 0 to 3. Slots 0 to 2
                    ' are filled through ii, and slot 3 stays Nothing.
                    ReDim pAR(VendorRetList.Count)

                    For Each VendorRet In VendorRetList

                        RetCnt = RetCnt + 1

                        VendorQuerySub = True

                        ' Name precedence for pAR: CompanyName wins when present, then
                        ' FullyQualifiedName, then DisplayName. A vendor with FullyQualifiedName
                        ' "A" and CompanyName "B" is stored as "B".
                        If VendorRet.FullyQualifiedName IsNot Nothing Then
                            NameHold = VendorRet.FullyQualifiedName
                        Else
                            NameHold = VendorRet.DisplayName
                        End If

                        If VendorRet.CompanyName IsNot Nothing Then
                            NameHold = VendorRet.CompanyName
                        End If

                        pCol.Add(VendorRet)

                        pAR(ii) = NameHold
                        ii = ii + 1

                        ' These are overwritten on every pass, so after the loop they describe
                        ' only the last vendor.
                        pOutListID = VendorRet.Id
                        pOutEditSequence = VendorRet.SyncToken

                        pOutRetObj = VendorRet

                        ' When adding to the shared array fails and the user's prompt answer left
                        ' RetB at vbCancel, the jump skips this vendor's struct and every
                        ' remaining vendor. Any other failure continues with the next step.
                        If pAddToArAndCollection = True Then
                            If Not QBAPIV3Cl.AddVendorToArray(VendorRet, True, True, -3, pOutReason) Then
                                If RetB = vbCancel Then

                                    ' if the user says no to a dup record or other but stay on thing
                                    ' if they say stop then retb will be vbcancel and you should exit
                                    GoTo Lx_Exit

                                End If
                            End If
                        End If

                        ' Each struct is built inside its own Try. A failure here, such as a
                        ' Nothing MetaData, drops only this vendor's struct, while pCol and pAR
                        ' already hold the vendor. As a result, the struct count can be lower than
                        ' RetCnt.
                        Try

                            Dim TempSTruct As New VendorStruct

                            TempSTruct._Id = VendorRet.Id
                            TempSTruct._Name = VendorRet.DisplayName
                            TempSTruct._SyncToken = VendorRet.SyncToken

                            TempSTruct._NameCompany = VendorRet.CompanyName

                            TempSTruct._NameContact = VendorRet.ContactName
                            TempSTruct._NameGiven = VendorRet.GivenName
                            TempSTruct._NameFamily = VendorRet.FamilyName

                            TempSTruct._PhoneBusiness = VendorRet.BusinessNumber
                            ' Phone numbers are reduced by stripping dashes, parentheses and
                            ' spaces, so "(555) 123-4567" becomes "5551234567". Other characters,
                            ' such as dots, are kept.
                            TempSTruct._PhoneBusiness = Replace(TempSTruct._PhoneBusiness, "-", "")
                            TempSTruct._PhoneBusiness = Replace(TempSTruct._PhoneBusiness, "(", "")
                            TempSTruct._PhoneBusiness = Replace(TempSTruct._PhoneBusiness, ")", "")
                            TempSTruct._PhoneBusiness = Replace(TempSTruct._PhoneBusiness, " ", "")

                            ' The primary phone has its own Try, so an error here leaves only
                            ' _PhonePrimary unset and the rest of the struct is still built.
                            Try

                                If VendorRet.PrimaryPhone IsNot Nothing Then
                                    TempSTruct._PhonePrimary = VendorRet.PrimaryPhone.FreeFormNumber
                                    TempSTruct._PhonePrimary = Replace(TempSTruct._PhonePrimary, "-", "")
                                    TempSTruct._PhonePrimary = Replace(TempSTruct._PhonePrimary, "(", "")
                                    TempSTruct._PhonePrimary = Replace(TempSTruct._PhonePrimary, ")", "")
                                    TempSTruct._PhonePrimary = Replace(TempSTruct._PhonePrimary, " ", "")
                                End If

                            Catch ex As Exception
                                Ern = Err.Number
                                Erd = ex.Message
                            End Try

                            TempSTruct._NameOnCheck = VendorRet.PrintOnCheckName

                            ' Active and Balance are copied only when the service flags them as
                            ' specified. Otherwise the struct keeps its default value.
                            If VendorRet.ActiveSpecified Then
                                TempSTruct._Active = VendorRet.Active
                            End If


                            If VendorRet.AlternatePhone IsNot Nothing Then
                                TempSTruct._PhoneAlternative = VendorRet.AlternatePhone.FreeFormNumber
                                TempSTruct._PhoneAlternative = Replace(TempSTruct._PhoneAlternative, "-", "")
                                TempSTruct._PhoneAlternative = Replace(TempSTruct._PhoneAlternative, "(", "")
                                TempSTruct._PhoneAlternative = Replace(TempSTruct._PhoneAlternative, ")", "")
                                TempSTruct._PhoneAlternative = Replace(TempSTruct._PhoneAlternative, " ", "")
                            End If


                            If VendorRet.APAccountRef IsNot Nothing Then
                                TempSTruct._AccntName = VendorRet.APAccountRef.name
                                TempSTruct._AccntId = VendorRet.APAccountRef.Value
                            End If


                            If VendorRet.BalanceSpecified Then
                                TempSTruct._Balance = VendorRet.Balance
                            End If

                            ' The created and last-changed times follow the same Specified rule.
                            ' MetaData itself is read without a Nothing check, so the enclosing
                            ' Try handles that case.
                            If VendorRet.MetaData.CreateTimeSpecified Then
                                TempSTruct._DTCreated = VendorRet.MetaData.CreateTime
                            End If

                            If VendorRet.MetaData.LastChangedInQBSpecified Then
                                TempSTruct._DTUpdated = VendorRet.MetaData.LastChangedInQB
                            End If

                            pOutVendorStructureLO.Add(TempSTruct)


                        Catch ex As Exception
                            Ern = Err.Number
                            Erd = ex.Message
                            Ctr = Ctr
                        End Try

                    Next


                    If IterateYN = False Then
                        Exit Do
                    End If

                Else
                    ' not really using iteration, but looping to be same
                    X1 = "Vendor Query Sub nothing from QuickBooks"
                    fnDebug(X1, 5, False, True, True, False, False)
                End If

                If IterateYN = False Then
                    Exit Do
                End If

            Loop



        Catch ex As Exception

            ' An exception anywhere in the query sets the reason, with the inner exception's
            ' message appended, and shows a Yes/No prompt that defaults to No. The return value
            ' stays True if some vendor was already processed.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "Vendor Query Sub sub Err=" & Err.Number & " " & ex.Message

            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            TempStr = Right(ex.StackTrace, 20)

            NameHold = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            ActiveHold = "Hit YES to continue, NO to terminate"
            DoErrorsNoReturn(pOutReason, NameHold, ActiveHold, vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try


' Reached both after a normal finish and through the cancel jump. The log records the result, the
' count of vendors returned (RetCnt) and the count of structs actually built.
Lx_Exit:

        NameHold = "none"
        If pOutVendorStructureLO IsNot Nothing Then
            NameHold = pOutVendorStructureLO.Count
        End If

        X1 = "Vendor Query Sub sub exit " & VendorQuerySub & " " & pOutReason & " Count=" & RetCnt & " VendStructLO Count=" & NameHold
        fnDebug(X1, 5, False, True, True, False, False)


    End Function


    Public Function ShipMethodAddSub(ByRef pName As Object,
                                     Optional ByRef pReportErr As Object = True,
                                     Optional ByRef pOutRetObj As Object = Nothing,
                                     Optional ByRef pOutListID As Object = Nothing,
                                     Optional ByRef pOutReason As String = "") As Boolean


    End Function


    ''' <summary>
    ''' A blank name returns False with the reason "name is blank " and makes no service call.
    ''' Otherwise aQB.qbAPIPaymentMethodAddSub decides the result and fills the object, the Id and
    ''' the reason.
    ''' </summary>
    Public Function PaymentMethodAddSub(ByRef pName As String, Optional ByRef pReportErr As Boolean = True,
            Optional ByRef pOutRetObj As Intuit.Ipp.Data.PaymentMethod = Nothing,
            Optional ByRef pOutListID As String = Nothing,
            Optional ByRef pOutReason As String = "") As Boolean


        pOutReason = ""
        pOutListID = ""
        pOutRetObj = Nothing

        If pName = "" Then
            pOutReason = "name is blank "
        Else
            PaymentMethodAddSub = aQB.qbAPIPaymentMethodAddSub(pName, pOutRetObj, pOutListID, "", pOutReason)
        End If


        Dim X1 As String = "Payment Method Add Sub Exit " & PaymentMethodAddSub & " " & pOutReason & " name=" & pName
        fnDebug(X1, 5, False, True, True, False, False)


    End Function


    Public Function TxnDisplayModSub(ByRef pTxnID As Object, ByRef pType As Object, Optional ByRef pReqMsgSet As Object = "", Optional ByRef pResMsgSet As Object = "", Optional ByRef pOutReason As String = "") As Boolean

    End Function


    Public Sub TxnDisplayAddSub(ByRef pType As String, Optional ByRef pReqMsgSet As Object = "", Optional ByRef pResMsgSet As Object = "")

    End Sub


    Public Function ListDisplayModSub(ByRef pListID As Object, ByRef pType As Object,
                      Optional ByRef pReqMsgSet As Object = "",
                      Optional ByRef pResMsgSet As Object = "",
                      Optional ByRef pOutReason As String = "") As Boolean

        Exit Function

ERROR_HANDLER:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "List Display Mod sub err=" & Ern & " " & Erd
        On Error GoTo 0

        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If


        fnDebug("List Display Mod sub err=" & Ern & " " & Erd, 5, False, True, True, False, False)

        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If


        pOutReason = Msg

        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

    End Function


    Public Function GetCCInfo(ByRef pOutMM As String,
                            ByRef pOutYY As String, ByRef pOutYYYY As String,
                            Optional ByRef pOutMMYY As String = "",
                            Optional ByRef pOutError As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean


    End Function


    ''' <summary>
    ''' Always returns True and changes no state.
    ''' </summary>
    Public Function QBClearAll() As Boolean

        QBClearAll = True

    End Function


    Public Function CustomerTypeAddSub(ByVal pName As String,
                            Optional ByVal pReportErr As Boolean = True,
                            Optional ByVal pParentName As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean

    End Function


    ''' <summary>
    ''' Clears pColl, then fetches customer types through QBAPIV3Cl. It returns True only when at
    ''' least one active type is found, and only active types are added to pColl.
    ''' </summary>
    Public Function CustomerTypeQuerySub(Optional ByVal pName As String = "",
                            Optional ByVal pListID As String = "",
                            Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll,
                            Optional ByRef pColl As Collection = Nothing,
                            Optional ByRef pOutLO As List(Of CustomerType) = Nothing,
                            Optional ByRef pOutRet As CustomerType = Nothing,
                            Optional ByRef pOutListID As String = "",
                            Optional ByRef pOutName As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean

        Dim ii As Integer = 0

        pOutReason = ""
        pOutListID = ""
        ' pOutLO is replaced by the full fetched list, inactive types included. pOutListID and
        ' pOutName stay blank on every path.
        pOutLO = Nothing
        pOutName = ""

        Try

            CollectionClear(pColl)

            pOutLO = QBAPIV3Cl.QBAPICustomerTypeQuerySub(pName, pListID, True, pOutReason)


            For ii = 0 To pOutLO.Count - 1

                ' pOutRet is set for every item, so it ends as the last item in the list whether
                ' or not that item is active.
                pOutRet = pOutLO.Item(ii)

                If pOutRet.Active = True Then

                    CustomerTypeQuerySub = True


                    Dim TempStr As String = pOutRet.Name
                    Dim TempStr2 As String = pOutRet.FullyQualifiedName

                    pColl.Add(pOutRet)

                Else
                    ' not active
                    ii = ii
                End If

            Next

        Catch ex As Exception

            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "Customer Type Query Sub Err=" & Err.Number & " " & ex.Message


            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            ' The last 10 characters of the stack trace are appended to the reason before the
            ' CRITICAL Yes/No prompt is shown.
            Dim TempStr2 As String = Right(ex.StackTrace, 10)
            pOutReason = pOutReason & " " & TempStr2

            TempStr2 = "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, TempStr2, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try

        Dim TempStr1 As String = "Customer Type Query Sub Exit " & CustomerTypeQuerySub & " " & pOutReason

        fnDebug(TempStr1, 5, False, True, True, False, False)

    End Function


    ''' <summary>
    ''' Opens the session and passes only pName and pParent to QBAPIV3Cl.QBAPIClassAddSub. That call
    ''' fills the Id, the edit sequence, the created object and the reason, and its Boolean becomes
    ''' the result.
    ''' </summary>
    Public Function ClassAddSub(ByVal pName As String,
                            Optional ByVal pParent As String = "",
                            Optional ByVal pActive As String = "",
                            Optional ByRef pCol As Collection = Nothing,
                            Optional ByRef pOutAR() As String = Nothing,
                            Optional ByRef pOutRetObj As Intuit.Ipp.Data.[Class] = Nothing,
                            Optional ByRef pOutListID As String = Nothing,
                            Optional ByRef pOutEditSequence As String = Nothing,
                            Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.[Class]) = Nothing,
                            Optional ByRef pFNAR() As String = Nothing,
                            Optional ByRef pNameAR() As String = Nothing,
                            Optional ByRef pOutReason As String = "") As Boolean
        Dim RetBool As Boolean


        On Error GoTo Err_Label

        QBOpen("", True, False, "", False, True, "XML", "")

        pOutRetObj = Nothing
        pOutListID = ""

        RetBool = QBAPIV3Cl.QBAPIClassAddSub(pName, pParent, "", pOutListID, pOutEditSequence, pOutRetObj, "", pOutReason)


Lx_Exit:

        NestLevel = NestLevel - 1

        ClassAddSub = RetBool
        Exit Function

Err_Label:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Class Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt

        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If


        ' An error equal to qbErrNotInVer is resumed at the next statement and is neither reported
        ' nor treated as a failure.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        pOutReason = Msg
        pOutReason = Msg


        ' The three-button prompt stores the answer in RetB. Cancel also sets the main form
        ' message text. Every answer then resumes at Lx_Exit, which returns RetBool.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation Canceled (CAS1231)"
        End If


        NestLevel = -991

        Resume Lx_Exit

    End Function


    Public Function VendorTypeAddSub(ByVal pName As String, Optional ByVal pReportErr As Boolean = True,
                            Optional ByRef pOutReason As String = "") As Boolean

    End Function

    Public Function VendorTypeQuerySub(Optional ByVal pName As String = "",
                            Optional ByVal pListID As String = "",
                            Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll,
                            Optional ByRef pColl As Collection = Nothing,
                            Optional ByRef pOutReason As String = "") As Boolean

    End Function


    ''' <summary>
    ''' Trims pClass in place, because it is passed ByRef, then returns False when the trimmed value
    ''' is blank and True otherwise. pOutReason is never changed.
    ''' </summary>
    Public Function CheckClass(ByRef pClass As String, Optional ByRef pOutReason As String = "") As Boolean

        pClass = Trim(pClass)

        If pClass = "" Then
            CheckClass = True
            CheckClass = False
        Else
            CheckClass = True
        End If

    End Function


End Class
