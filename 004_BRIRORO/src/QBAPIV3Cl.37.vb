' Looks up the position of a customer, class, payment method or vendor in shared parallel arrays
' (a full-name array, a name array, an ID array and, for customers and vendors, sync-token arrays
' that share the same index) and also serializes any object to XML. Each lookup tries an exact
' match, then an upper-cased match, then a case-insensitive scan. For customers, payment methods
' and vendors it can then query through the Intuit IPP data-service helpers and add the result to
' the arrays. The lookups report failure as a negative index, and several of them also return the
' ID, sync token and name through ByRef outputs. If an array is still Nothing, the lookup calls
' the matching Check...Bounds routine before searching.
Option Compare Text
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the object's XML as a string and sets pOutReason when the object is Nothing. If pFFn
    ''' is given, it also serializes the object a second time into that file.
    ''' </summary>
    Public Shared Function XmlSerializeObj2String(pMyAddObj As Object, Optional pFFn As String = "", Optional ByRef pOutReason As String = "") As String

        XmlSerializeObj2String = ""
        ' Any error in serializing or writing the file jumps to Error1, which puts the error
        ' number and description into pOutReason. The return value keeps whatever it held when the
        ' error struck, so it may be "".
        On Error GoTo Error1
        If pMyAddObj Is Nothing = False Then
            Dim MyXmlser As XmlSerializer = New XmlSerializer(pMyAddObj.GetType)
            Dim textWrite As New StringWriter()

            MyXmlser.Serialize(textWrite, pMyAddObj)
            XmlSerializeObj2String = textWrite.ToString()
            ' A blank file name is not an error for the string result: the XML has already been
            ' assigned, and only pOutReason shows that no file was written.
            If pFFn = "" Then
                pOutReason = "File name is blank"
                Exit Function
            End If
            If pFFn = "" Then pFFn = ProdPathGlobal & "XML.XML"
            ' The StreamWriter creates or overwrites pFFn. It is closed only on the success path,
            ' so an exception from Serialize leaves it for the error handler.
            Dim MyFS As New StreamWriter(pFFn)
            Dim WriteXm As New XmlSerializer(pMyAddObj.GetType)
            WriteXm.Serialize(MyFS, pMyAddObj)
            MyFS.Close()
        Else
            pOutReason = "Object is nothing "
        End If
        Exit Function
Error1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "XML Serialize Obj 2 String Sub Err=" & Ern & " " & Erd
        ' In testing mode, L is set to 0 before Stop, so by default execution resumes at the
        ' failing statement. Changing L to 2 in the debugger continues with the statement after it
        ' instead.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
    End Function
    ' ----------------------------------------------------- GetCustomerNdx -------------------------------------------------------------
    Public Shared Function GetCustomerNdx(pName As String,
    Optional pDoQueryIfNotInArray As Boolean = False,
    Optional pDoQueryAlways As Boolean = False,
    Optional pID As String = "",
    Optional pAddToARandCol As Boolean = True,
    Optional ByRef pOutId As String = "",
    Optional ByRef pOutSyncToken As String = "",
    Optional ByRef pOutRet As Intuit.Ipp.Data.Customer = Nothing,
    Optional ByRef pOutName As String = "",
    Optional pEmail As String = "",
    Optional pDoStartingWith As Boolean = False,
    Optional pEndingWildCard As String = "",
    Optional ByRef pOutIsProject As Boolean = False,
    Optional ByRef pOutReason As String = "") As Integer

        ' -99888 is the "not found" value kept when no branch finds a match and no query runs.
        ' Every caller test is "> -1", so any negative value means failure.
        Dim iOut As Integer = -99888
        Dim UName As String = ""
        Dim i As Integer
        Dim tARNdx As Integer
        Dim tAlreadyInAR As Boolean
        Dim tAlreadyInAR2 As Boolean

        ' These outputs are cleared on entry, but pOutName is not, so it keeps the caller's value
        ' when nothing is found.
        pOutSyncToken = ""
        pOutId = ""
        pOutRet = Nothing
        pOutIsProject = False

        fnDebug("Get Customer Ndx Entered name=" & pName & ", ID=" & pID & ", pDoQueryIfNotInArray=" & pDoQueryIfNotInArray & " pDoQueryAlways=" & pDoQueryAlways, 5, False, True, True, False, False)
        If pName = "" And pID = "" Then
            pOutReason = "Blank Name/ID " & pName & " " & pID
            GoTo GetOut
        End If
        If CustomerFNAR Is Nothing = True AndAlso pDoQueryIfNotInArray = False Then
            pOutReason = "Array is nothing "
            GoTo GetOut
        End If

        If CustomerFNAR Is Nothing = True Then
            If CheckCustomerBounds(True, 500, 100, -33, False, False, pOutReason) = False Then GoTo GetOutWithAnswer
        End If

        pEmail = Trim(pEmail)
        ' The branch is chosen in a fixed order. A name without an ID searches by name. Otherwise
        ' a non-blank email searches by email, even when an ID is also given. Only then is the ID
        ' searched, and that search is case-sensitive with no fallback.
        If pName <> "" AndAlso pID = "" Then
            ' Array.IndexOf uses Equals and so is case-sensitive, even under Option Compare Text.
            ' That is why the upper-cased retry and the manual scan follow.
            iOut = Array.IndexOf(CustomerFNAR, pName)
            If iOut < 0 Then iOut = Array.IndexOf(CustomerFNAR, UCase(pName))
            If iOut < 0 Then
                pName = UCase(pName)
                ' The wildcard suffix is stripped before the scan. With pEndingWildCard "*" and
                ' pDoStartingWith True, "smith*" becomes "SMITH" and matches an entry such as
                ' "Smithson Ltd".
                If pEndingWildCard <> "" Then
                    If pName.EndsWith(pEndingWildCard) Then
                        pName = Left(pName, pName.Length - pEndingWildCard.Length)
                    End If
                End If
                ' Only the first CustomerNdx slots are scanned, and they are treated as the filled
                ' part of the arrays. The first match wins.
                For i = 0 To CustomerNdx - 1
                    If pName = UCase(CustomerFNAR(i)) OrElse (pDoStartingWith AndAlso UCase(CustomerFNAR(i)).StartsWith(pName.ToUpper)) Then
                        iOut = i
                        If pDoQueryAlways = True Then GoTo DoQuery
                        GoTo GetOutWithAnswer
                    End If
                Next
            End If
            ' The name array is tried with pName as the earlier steps left it, which may be
            ' upper-cased and have its wildcard removed.
            If iOut < 0 Then iOut = Array.IndexOf(CustomerNameAR, pName)
            If iOut < 0 Then
                For i = 0 To CustomerNdx - 1
                    If pName = UCase(CustomerNameAR(i)) Then
                        iOut = i
                        ' With pDoQueryAlways the loop stops and falls through to DoQuery, so the
                        ' index found is refreshed from the service rather than returned straight
                        ' away.
                        If pDoQueryAlways = True Then Exit For
                        GoTo GetOutWithAnswer
                    End If
                Next
            End If

        ElseIf pEmail <> "" Then
            ' The email search runs over the whole CustomerEmailAR length, not just CustomerNdx,
            ' and takes the first case-insensitive match.
            i = Array.IndexOf(CustomerEmailAR, pEmail)
            UName = pEmail.ToUpper
            If i < 0 Then
                i = Array.IndexOf(CustomerEmailAR, UName)
            End If
            If i < 0 Then
                For i = 0 To CustomerEmailAR.Length - 1
                    If UName = UCase(CustomerEmailAR(i)) Then
                        iOut = i
                        Exit For
                    End If
                Next
            Else
                iOut = i
            End If

        Else
            iOut = Array.IndexOf(CustomerIDAR, pID)
        End If
' Reached either by falling through or from the prefix scan when pDoQueryAlways is set. A miss
' triggers a query if pDoQueryIfNotInArray is set, while a hit triggers a refresh if
' pDoQueryAlways is set.
DoQuery:
        '.......................do query if need to
        If iOut < 0 AndAlso pDoQueryIfNotInArray = True Then
            Dim MyReturnedCustomers As List(Of Intuit.Ipp.Data.Customer)
            ' The query sub fills pOutRet, pOutId, pOutSyncToken and pOutIsProject directly. Its
            ' list result is not used in this branch.
            MyReturnedCustomers = QBAPICustomerQuerySub(pName, pID, pOutRet, pOutId, pOutSyncToken, pEmail, 0, Date.MinValue, Date.MinValue, pDoStartingWith, pOutIsProject, Date.MinValue, pOutReason)
            ' A queried customer only gets an index if it is added to the arrays. Finding it with
            ' pAddToARandCol False still returns ListLookedUpAndFailedCon, although pOutRet is
            ' set.
            If pOutRet Is Nothing = False AndAlso pAddToARandCol = True Then
                If AddCustomerToARFromRet(pOutRet, CustomerNdx, True, Nothing, True, "", tAlreadyInAR, tARNdx, pOutReason) = False Then
                    i = i
                ElseIf tAlreadyInAR = False Then
                    ' A new entry is taken to be the last filled slot, CustomerNdx - 1. If the
                    ' customer was already present, the index reported by the add routine is used.
                    iOut = CustomerNdx - 1
                Else
                    iOut = tARNdx
                End If
            Else
                iOut = ListLookedUpAndFailedCon
            End If
        ElseIf pDoQueryAlways = True AndAlso iOut > -1 Then
            ' The refresh passes iOut as the slot, so the existing entry is overwritten with the
            ' current data, including its sync token.
            Dim MyReturnedCustomers As List(Of Intuit.Ipp.Data.Customer)
            MyReturnedCustomers = QBAPICustomerQuerySub(pName, pID, pOutRet, pOutId, pOutSyncToken, pEmail, 0, Date.MinValue, Date.MinValue, pDoStartingWith, False, Date.MinValue, pOutReason)
            If CommonStubNew.aIsNothingOrEmpty(MyReturnedCustomers, "") = True Then
                pOutReason = "Cound not query exiting customer " & pOutReason
            Else
                If AddCustomerToARFromRet(pOutRet, iOut, True, Nothing, True, "", tAlreadyInAR2, tARNdx, pOutReason) = False Then
                    pOutReason = "Cound not update exiting customer;s AR " & pOutReason
                ElseIf tAlreadyInAR2 = False Then
                    iOut = CustomerNdx - 1
                Else
                    iOut = tARNdx
                End If
            End If
        End If
GetOutWithAnswer:
        ' Output values come from the queried record when there is one. Otherwise they are read
        ' from the arrays at iOut, but only when pAddToARandCol is True.
        If iOut > -1 Then
            If pOutRet Is Nothing = False Then
                pOutId = pOutRet.Id
                pOutSyncToken = pOutRet.SyncToken
                pOutName = pOutRet.FullyQualifiedName

            ElseIf pAddToARandCol Then
                pOutId = CustomerIDAR(iOut)
                pOutSyncToken = CustomerSyncTokenAR(iOut)
                pOutName = CustomerFNAR(iOut)
            End If

        End If
GetOut:
        fnDebug("Get Customer Ndx Exit " & iOut & " " & pOutReason & " OutName=" & pOutName & " ID=" & pOutId & " ST=" & pOutSyncToken & " IsProject=" & pOutIsProject, 5, False, True, True, False, False)
        Return iOut
    End Function
    ' ----------------------------------------------------- GetClassNdx -------------------------------------------------------------
    Public Shared Function GetClassNdx(pName As String,
    Optional pId As String = "",
    Optional pUseSubClassName As Boolean = True,
    Optional ByRef pOutReason As String = "" _
    ) As Integer

        ' -3 is returned for a blank name and ID. An IndexOf miss leaves -1. Classes are never
        ' queried from the service.
        Dim iOut As Integer = -3
        Dim ST As String
        Dim i As Integer

        ST = "Get Class Ndx Entered " & pName & "/" & pId & " Use SubClass=" & pUseSubClassName
        fnDebug(ST, 5, False, True, True, False, False)
        If pName = "" AndAlso pId = "" Then
            pOutReason = "Blank Name"
            GoTo GetOut
        End If
        ' The return value of CheckClassBounds is ignored. The search proceeds even if the arrays
        ' were not created.
        If ClassFNAR Is Nothing = True Then
            ST = "Get Class Ndx - array is nothing - redimming"
            fnDebug(ST, 5, False, True, True, False, False)
            CheckClassBounds(True, 20, 20, -33, False, False)
        End If
        ' A given ID is searched only in ClassIDAR, and the name is ignored. Unlike the customer
        ' scan, these scans cover the full array length.
        If pId = "" Then
            iOut = Array.IndexOf(ClassFNAR, pName)
            If iOut <= -1 Then
                ' --------- try again sometimes needs to be in different case due to sort
                iOut = Array.IndexOf(ClassFNAR, pName.ToUpper)
                If iOut <= -1 Then
                    If iOut < 0 Then
                        pName = UCase(pName)
                        For i = 0 To ClassFNAR.Length - 1
                            If pName = UCase(ClassFNAR(i)) Then
                                iOut = i
                                Exit For
                            End If
                        Next
                    End If
                    ' Names that contain ":" are matched only against ClassFNAR. A name without
                    ' ":" may also match a short class name in ClassNameAR when pUseSubClassName
                    ' is set.
                    If pUseSubClassName AndAlso pName.Contains(":") = False AndAlso iOut < 0 Then
                        iOut = Array.IndexOf(ClassNameAR, pName)
                        If iOut <= -1 Then
                            ' --------- try again sometimes needs to be in different case due to sort
                            iOut = Array.IndexOf(ClassNameAR, pName.ToUpper)
                            If iOut <= -1 Then
                                If iOut < 0 Then
                                    For i = 0 To ClassNameAR.Length - 1
                                        If pName = UCase(ClassNameAR(i)) Then
                                            iOut = i
                                            Exit For
                                        End If
                                    Next
                                End If
                                If iOut > -1 Then
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            iOut = System.Array.IndexOf(ClassIDAR, pId)
        End If
GetOut:
        ST = "Get Class Ndx Exit " & iOut & " reason=" & pOutReason
        fnDebug(ST, 5, False, True, True, False, False)
        Return iOut
    End Function
    ' --------------------------------------------------------------------------- GetPaymentMethodNdx -----------------------------------------------------------
    Public Shared Function GetPaymentMethodNdx(pName As String,
    Optional pId As String = "",
    Optional pQueryIfNotInList As Boolean = True,
    Optional pAddToARBol As Boolean = True,
    Optional pAddToCollection As Boolean = True,
    Optional ByRef pOutReason As String = "") As Integer

        ' Returns -3 for blank input, or -1 after a miss. A query result only yields an index if
        ' it is added to the arrays.
        Dim iOut As Integer = -3
        Dim i As Integer
        If pName = "" AndAlso pId = "" Then
            pOutReason = "Blank Name"
            GoTo GetOut
        End If
        If PaymentMethodFNAR Is Nothing = True Then
            CheckPaymentMethodBounds(True, 20, 10, -33, False, False, "")
        End If
        ' The ID is tried first. If the ID misses but a name is also given, the lookup continues
        ' by name instead of failing.
        If pId <> "" Then
            iOut = Array.IndexOf(PaymentMethodIDAR, pId)
            If iOut >= 0 OrElse pName = "" Then GoTo GetOut
        End If
        ' Each case-insensitive scan exits straight to GetOut on its first hit, which skips the
        ' query.
        iOut = Array.IndexOf(PaymentMethodFNAR, pName)
        If iOut < 0 Then iOut = Array.IndexOf(PaymentMethodFNAR, pName.ToUpper)
        If iOut < 0 Then
            pName = UCase(pName)

            For i = 0 To PaymentMethodFNAR.Length - 1
                If pName = UCase(PaymentMethodFNAR(i)) Then
                    iOut = i
                    GoTo GetOut
                End If
            Next
        End If

        If iOut < 0 Then iOut = Array.IndexOf(PaymentMethodNameAR, pName)
        If iOut < 0 Then iOut = Array.IndexOf(PaymentMethodNameAR, pName.ToUpper)
        If iOut < 0 Then
            For i = 0 To PaymentMethodNameAR.Length - 1
                If pName = UCase(PaymentMethodNameAR(i)) Then
                    iOut = i
                    GoTo GetOut
                End If
            Next

        End If

        If iOut < 0 Then
            If pQueryIfNotInList = True Then
                ' The query uses the name, already upper-cased if the scans ran, together with the
                ' ID. Only the first result is used.
                Dim tPaymentMethodL As List(Of Intuit.Ipp.Data.PaymentMethod) = QBAPIPaymentMethodQuerySub(pName, Nothing, pId, pOutReason)
                If tPaymentMethodL Is Nothing = False AndAlso tPaymentMethodL.Count > 0 Then
                    ' Adding to PaymentMethodCollection does not depend on the array add, so a
                    ' method can enter the collection without receiving an index.
                    If pAddToCollection Then
                        If PaymentMethodCollection Is Nothing Then
                            PaymentMethodCollection = New Collection
                        Else
                        End If
                        PaymentMethodCollection.Add(tPaymentMethodL(0))
                    End If
                    If pAddToARBol = True Then
                        If AddToPaymentMethodToArrayFromRet(tPaymentMethodL(0), True, False, -3, pOutReason) = False Then
                            i = i
                        Else
                            ' The new entry is assumed to be the last filled slot,
                            ' PaymentMethodNdx - 1.
                            iOut = PaymentMethodNdx - 1
                        End If
                    End If
                End If
            End If
        End If
GetOut:
        Return iOut
    End Function
    ' --------------------------------------------------------------------------- GetVendorNdx -----------------------------------------------------------
    Public Function GetVendorNdx2(pName As String,
    Optional pDoQueryAlways As Boolean = False,
    Optional pDoQueryIfNotInNdx As Boolean = True,
    Optional ByRef pOutReason As String = "") As Integer

        GetVendorNdx2 = 0
    End Function

    '--------------------------------------- Get Vendor Ndx----------------------------------------
    Public Shared Function GetVendorNdx(ByVal pName As String,
                             Optional ByVal pDoQueryAlways As Boolean = False,
                             Optional ByVal pDoQueryIfNotInNdx As Boolean = True,
                             Optional ByRef pOutId As String = "",
                             Optional ByRef pOutSyncToken As String = "",
                             Optional ByRef pOutVendorIfQueried As Intuit.Ipp.Data.Vendor = Nothing,
                             Optional pId As String = "",
                             Optional ByRef pOutName As String = "",
                             Optional ByRef pOutReason As String = "") As Integer

        Dim i As Integer
        Dim MyVendorL As List(Of Intuit.Ipp.Data.Vendor) = Nothing
        ' -20 is the result for a blank name and ID. The outputs are cleared below so that stale
        ' values never survive a failed lookup.
        GetVendorNdx = -20

        Dim UName As String
        Dim ST As String

        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutName = ""
        pOutVendorIfQueried = Nothing

        Try
            ST = "Get Vendor Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx & " Vendor Ndx=" & VendorNdx & " id=" & pId
            fnDebug(ST, 5, False, True, True, False, False)

            UName = UCase(pName)
            If pName = "" AndAlso pId = "" Then
                pOutReason = "Blank Name and id"
                GoTo GetOut
            End If
            If VendorFNAR Is Nothing = True Then
                CheckVendorBounds(True, 20, 1000, -33, False, False, pOutReason)
            End If

            ' The ID is tried first. After that, the name is tried against both VendorFNAR and
            ' VendorNameAR, each time exactly, then upper-cased, then by a case-insensitive scan
            ' of the first VendorNdx slots.
            If pId <> "" Then GetVendorNdx = Array.IndexOf(VendorIDAR, pId)
            If GetVendorNdx < 0 Then GetVendorNdx = Array.IndexOf(VendorFNAR, pName)
            If GetVendorNdx < 0 Then i = Array.IndexOf(VendorFNAR, UName)
            If GetVendorNdx < 0 Then
                For i = 0 To VendorNdx - 1
                    If UName = UCase(VendorFNAR(i)) Then
                        GetVendorNdx = i
                        Exit For
                    End If
                Next
            End If
            If GetVendorNdx < 0 Then GetVendorNdx = Array.IndexOf(VendorNameAR, pName)
            If GetVendorNdx < 0 Then GetVendorNdx = Array.IndexOf(VendorNameAR, UName)
            If GetVendorNdx < 0 Then
                For i = 0 To VendorNdx - 1
                    If UCase(VendorNameAR(i)) = UName Then
                        GetVendorNdx = i
                        Exit For
                    End If
                Next
            End If

            ' pDoQueryAlways queries even when the arrays already match. An empty result overrides
            ' any array hit and returns ListLookedUpAndFailedCon with "Not Found".
            If pDoQueryAlways = True Then
                MyVendorL = QBAPIVendorQuerySub(pName, pId, "", "", "", "", "", "", Nothing, pOutReason)
                If aIsNothingOrEmpty(MyVendorL, "") = True Then
                    GetVendorNdx = ListLookedUpAndFailedCon
                    pOutReason = "Not Found "
                    GoTo GetOut
                End If
                pOutVendorIfQueried = MyVendorL(0)
            End If

            ' When nothing was found in the arrays and querying is allowed, the first vendor
            ' returned is added, its index is taken as VendorNdx - 1, and it is flagged in
            ' VendorConfirmedAR.
            If GetVendorNdx < 0 Then
                If pDoQueryIfNotInNdx Then
                    ' A given id goes to the query as well; it wins over the name there.
                    MyVendorL = QBAPIVendorQuerySub(pName, pId, "", "", "", "", "", "", Nothing, pOutReason)
                    If aIsNothingOrEmpty(MyVendorL, "") = True Then
                        GetVendorNdx = ListLookedUpAndFailedCon
                        GoTo GetOut
                    End If
                    pOutVendorIfQueried = MyVendorL(0)
                    If AddVendorToArray(MyVendorL(0), True, True, GetVendorNdx, pOutReason) = False Then
                        pOutReason = "Could not add vendor to array " & pName & " " & pOutReason
                        GoTo GetOut
                    Else
                        GetVendorNdx = VendorNdx - 1
                        VendorConfirmedAR(GetVendorNdx) = True
                    End If
                Else
                    i = i
                End If
            Else
                ' An array hit combined with a query result rewrites that slot from the query, so
                ' IDs and sync tokens stay current. Either way, the slot is marked as confirmed.
                If aIsNothingOrEmpty(MyVendorL, "") = False Then
                    pOutVendorIfQueried = MyVendorL(0)
                    If AddVendorToArray(MyVendorL(0), True, True, GetVendorNdx, pOutReason) = False Then
                        i = i
                    End If

                End If
                VendorConfirmedAR(GetVendorNdx) = True
            End If

        Catch ex As Exception
            ' Errors are reported through DoErrorsNoReturn. Execution then continues to GetOut,
            ' where the index set so far still fills the outputs.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Vendor Ndx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
GetOut:
        ' The outputs prefer the queried vendor's values. Otherwise they are read from the arrays
        ' at the found index.
        If GetVendorNdx > -1 Then
            If pOutVendorIfQueried Is Nothing = False Then
                pOutId = pOutVendorIfQueried.Id
                pOutSyncToken = pOutVendorIfQueried.SyncToken
                pOutName = pOutVendorIfQueried.FullyQualifiedName
            Else
                pOutId = VendorIDAR(GetVendorNdx)
                pOutSyncToken = VendorSyncTokenAR(GetVendorNdx)
                pOutName = VendorFNAR(GetVendorNdx)
            End If

        End If

        ST = "Get Vendor Ndx exit " & GetVendorNdx & " " & pOutReason
        fnDebug(ST, 5, False, True, True, False, False)
    End Function


End Class
