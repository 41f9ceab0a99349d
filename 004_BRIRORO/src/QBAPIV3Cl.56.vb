' Loads and looks up QuickBooks Online tax rates and tax codes, keeping them in shared lists,
' parallel name/id arrays and collections on the class. LoadTaxRates resets the rate and code
' lists, runs a full rate query through QBAPITaxRateQuerySub and sorts the active rates into zero
' and non-zero groups. On a full query, the query routines also append each active item to the
' name and id arrays at TaxCodeNdx or TaxRateNdx and to TaxCodeCollection or TaxRateCollection.
' GetTaxCodeNdx and GetTaxRateNdx then search those arrays, and GetTaxCodeNdx can pull a missing
' code from QuickBooks into the next free slot. QBAPITaxAgencyAddSub creates a tax agency through
' TheDataService. Under Option Compare Text, "=" between strings ignores case, while Array.IndexOf
' still compares exactly.
Option Compare Text

Partial Public Class QBAPIV3Cl

    'Tax rates

    'Called at start
    Public Shared Function LoadTaxRates(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim LCnt As Integer
        Dim lb As Boolean
        Dim ltaxratename As String = ""
        Dim ltaxRateLO As Intuit.Ipp.Data.TaxRate
        pOutReason = ""
        Try
            ' When pDoUS is False and the company country is "US" (in any letter case, because of
            ' Option Compare Text), the method returns True at once and leaves every list as it
            ' was. Any other country, or pDoUS True, rebuilds the lists below.
            If Not pDoUS _
            AndAlso QBCountry = "US" Then
                LoadTaxRates = True
                GoTo ExitProc
            Else
                ' Each call replaces the tax code lists with empty ones. None of them is filled
                ' here, so code data loaded into them earlier is dropped.
                TaxCodeLO = New List(Of Intuit.Ipp.Data.TaxCode)
                TaxCodeZeroLO = New List(Of Intuit.Ipp.Data.TaxCode)
                TaxCodeNonZeroLO = New List(Of Intuit.Ipp.Data.TaxCode)
                TaxCodeZeroNameLO = New List(Of String)
                TaxCodeNonZeroNameLO = New List(Of String)
                TaxCodeZeroIdLO = New List(Of Integer)
                TaxCodeNoneZeroIdLO = New List(Of Integer)
                TaxCodeIdLO = New List(Of Integer)

                'Leave tax codes to load at will

                'not sure if rates can be simple query all
                TaxRateLO = New List(Of Intuit.Ipp.Data.TaxRate)
                TaxRateZeroLO = New List(Of Intuit.Ipp.Data.TaxRate)
                TaxRateNonZeroLO = New List(Of Intuit.Ipp.Data.TaxRate)
                TaxRateZeroNameLO = New List(Of String)
                TaxRateNonZeroNameLO = New List(Of String)
                TaxRateZeroIdLO = New List(Of Integer)
                TaxRateNonZeroIdLO = New List(Of Integer)
                TaxRateIDLo = New List(Of Integer)

                ' The full query returns only active rates. It also appends them to TaxRateNmAR,
                ' TaxRateIdAR, TaxRateValAR and TaxRateCollection starting at the current
                ' TaxRateNdx, which is not reset here, so a second load adds them again after the
                ' first set. If the query fails, it reports through pOutReason and returns what it
                ' had gathered, and the loop below still runs over that list.
                TaxRateLO = QBAPITaxRateQuerySub("", Nothing, pOutReason)

                For Each ltaxRateLO In TaxRateLO
                    ' Every returned rate's id goes into TaxRateIDLo before the activity check,
                    ' converted to Integer for this list.
                    TaxRateIDLo.Add(ltaxRateLO.Id)
                    If ltaxRateLO.ActiveSpecified AndAlso
                    ltaxRateLO.Active Then

                        ' lb becomes True only once an active rate is met. A query that yields no
                        ' active rates, or an empty list, therefore makes the method return False
                        ' even without an exception.
                        lb = True

                        'Current
                        ltaxratename = ltaxRateLO.Name
                        ' An active rate whose RateValue is not specified lands in neither group
                        ' and stays only in TaxRateLO and TaxRateIDLo. For example, rates A at 5,
                        ' B at 0 and C with no value give non-zero {A} and zero {B}, while C is in
                        ' neither.
                        If ltaxRateLO.RateValueSpecified Then
                            If ltaxRateLO.RateValue <> 0 Then
                                TaxRateNonZeroNameLO.Add(ltaxratename)
                                TaxRateNonZeroLO.Add(ltaxRateLO)
                                TaxRateNonZeroIdLO.Add(ltaxRateLO.Id)
                                fnDebug("Load Tax Code AndAlso Rates Non Rate Zero name=" & ltaxratename & " id=" & ltaxRateLO.Id & " Rate=" & ltaxRateLO.RateValue, 5, False, True, True, False, False)
                            Else
                                TaxRateZeroNameLO.Add(ltaxratename)
                                TaxRateZeroLO.Add(ltaxRateLO)
                                TaxRateZeroIdLO.Add(ltaxRateLO.Id)
                                fnDebug("Load Tax Code AndAlso Rates Rate Zero name=" & ltaxratename & " id=" & ltaxRateLO.Id & " Rate=" & ltaxRateLO.RateValue, 5, False, True, True, False, False)
                            End If
                        End If
                    Else
                        LCnt = LCnt
                    End If  'active
                Next ltaxRateLO

            End If
        Catch ex As Exception
            lb = False
            pOutReason = "Load Tax Rates Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                Stop
            End If
            ' After an error the result is False, so a partly built rate list is not taken as loaded.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' The name variable is reused to build a count summary for the exit log. The counts are
        ' taken even after an error, so they show how far the load got.
        ltaxratename = ""
        If TaxRateLO IsNot Nothing Then
            ltaxratename = " TaxRates Cnt=" & TaxRateLO.Count & " "
        End If
        If TaxRateZeroNameLO IsNot Nothing Then
            ltaxratename = ltaxratename & " TaxRateZeroName cnt=" & TaxRateZeroNameLO.Count
        End If
        If TaxRateNonZeroNameLO IsNot Nothing Then
            ltaxratename = ltaxratename & " TaxRateNonZeroName cnt=" & TaxRateNonZeroNameLO.Count
        End If
        fnDebug("Load Tax Rates Exit " & lb & " " & pOutReason & ltaxratename & ltaxratename, 5, False, True, True, False, False)
        LoadTaxRates = lb
' The US early exit jumps here past the exit log, so that path returns True without logging.
ExitProc:


    End Function

    'Searches tax code table for name, returns matching index, negative if not found
    Public Shared Function GetTaxCodeNdx(pName As String, Optional ByVal pDoQuery As Boolean = False, Optional pId As String = "", Optional ByRef pOutReason As String = "") As Integer
        Dim lcnt As Integer = 0
        Dim lnameupper As String = ""
        Dim ltaxcodearval As String = ""
        ' -34 stays the result only when the method leaves before searching: blank name and id, or
        ' no array while pDoQuery is False. Once Array.IndexOf has run, a miss returns -1, so
        ' callers should test for any negative value.
        Dim retval As Integer = -34
        pOutReason = ""

        ' Trimming makes a name made only of spaces count as blank.
        pName = Trim(pName)
        If pName = "" AndAlso pId = "" Then
            pOutReason = "Name / id blank"
            GoTo ExitProc

        ElseIf TaxCodeAR Is Nothing AndAlso Not pDoQuery Then
            pOutReason = "Array nothing "
            GoTo ExitProc
        End If

        'Look up name
        Dim lb As Boolean = False
        Dim li As Integer = 10
        CheckTaxCodeBounds(lb, li, 10, -33, False, False, "")
        ' An id match wins over the name. When pId is found in TaxCodeIDAR, the method returns
        ' that slot without checking pName.
        If pId <> "" Then
            retval = Array.IndexOf(TaxCodeIDAR, pId)
            If retval > -1 Then
                GoTo ExitProc
            End If
        End If

        ' Array.IndexOf compares exactly, so the name is tried as given and then upper-cased,
        ' since the full query stores names upper-case. For example, with "GST" stored and pName
        ' "gst", the first search gives -1 and the second finds it. The loop below is a last
        ' case-insensitive pass.
        retval = Array.IndexOf(TaxCodeAR, pName)
        lnameupper = pName.ToUpper
        If retval < 0 Then
            retval = Array.IndexOf(TaxCodeAR, lnameupper)
        End If
        If retval < 0 AndAlso pName <> "" Then
            li = TaxCodeAR.Length - 1
            ' Empty trailing slots hold Nothing and cannot match here, because this pass only runs
            ' for a non-blank name.
            For lcnt = 0 To li
                ltaxcodearval = UCase(TaxCodeAR(lcnt))
                If lnameupper = ltaxcodearval Then
                    retval = lcnt
                    Exit For
                End If
            Next lcnt
        End If
        'Found?
        If retval < 0 Then
            ' The code is fetched by name only, stored upper-case with its id at TaxCodeNdx and
            ' added to TaxCodeCollection, and TaxCodeNdx advances. retval is not updated, so this
            ' call still returns the negative value; a repeat call finds the new slot.
            If pDoQuery Then
                'Need to retrieve Tax Code from QB?
                Dim lcodelo As List(Of Intuit.Ipp.Data.TaxCode) = QBAPITaxCodeQuerySub(pName, Nothing, pOutReason)
                If aIsNothingOrEmpty(lcodelo, "") Then
                    pOutReason = "Tax Code Not found in QuickBooks " & pName
                    GoTo ExitProc
                End If
                lb = False
                CheckTaxCodeBounds(lb, 10, 10, -33, False, False, "")
                TaxCodeAR(TaxCodeNdx) = pName.ToUpper
                ' A name lookup asks for MaxResults 1, so lcodelo(0) is the single match.
                TaxCodeIDAR(TaxCodeNdx) = lcodelo(0).Id

                If TaxCodeCollection Is Nothing Then
                    TaxCodeCollection = New Collection
                End If

                TaxCodeCollection.Add(lcodelo(0))
                TaxCodeNdx += 1
            End If  'Do Query
        End If

ExitProc:
        ' The exit log also runs on the early-return paths, because they jump to this label.
        fnDebug("Get Tax Code Ndx Exit " & retval & " " & pOutReason, 5, False, True, True, False, False)
        GetTaxCodeNdx = retval
    End Function    'GetTaxCodeNdx

    'Searches tax rate table for name, returns matching index, negative if not found
    Public Shared Function GetTaxRateNdx(pName As String, Optional pDoQuery As Boolean = False, Optional ByRef pOutReason As String = "") As Integer
        Dim lcnt As Integer = 0
        Dim lnameupper As String = ""
        Dim Lhold As String = ""
        Dim retval As Integer = -34

        ' Unlike the code lookup, the name is not trimmed, there is no id search, and pOutReason
        ' is written only on these two early exits.
        If pName = "" Then
            pOutReason = "Name blank"
            GoTo ExitProc

        ElseIf TaxRateNmAR Is Nothing Then
            pOutReason = "Array nothing "
            GoTo ExitProc
        End If

        'Look up name
        retval = Array.IndexOf(TaxRateNmAR, pName)
        lnameupper = pName.ToUpper
        If retval < 0 Then
            retval = Array.IndexOf(TaxRateNmAR, lnameupper)
        End If
        If retval < 0 Then
            Dim li As Integer = TaxRateNmAR.Length - 1
            For lcnt = 0 To li
                Lhold = UCase(TaxRateNmAR(lcnt))
                If lnameupper = Lhold Then
                    retval = lcnt
                    Exit For
                End If
            Next lcnt
        End If
        'Found?
        If retval < 0 Then
            If pDoQuery Then
                lcnt = lcnt
            End If  'Do Query
        End If

ExitProc:
        GetTaxRateNdx = retval
    End Function    'GetTaxRateNdx

    'QBAPITaxCodeQuerySub
    'Purpose: Querys taxcode, returns collection of taxntity accounts
    'Param: P id = tax code id, pname = tax code name
    Public Shared Function QBAPITaxCodeQuerySub(Optional pName As String = "", Optional pId As String = Nothing, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.TaxCode)
        Dim lcnt As Integer = 0
        Dim lquery As String = Nothing
        Dim lhold As String = ""
        Dim lholdall As String = ""
        Dim lcodelo As New List(Of Intuit.Ipp.Data.TaxCode)
        Dim lservice As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxCode)(theContext)
        Dim ltaxcodecol As Object = Nothing
        Dim ldetailcnt As Integer = 0
        Dim ldetailndx As Integer = 0
        Dim ltaxcode As Intuit.Ipp.Data.TaxCode

        Try
            ' A first call allocates six slots (0 to 5) for names and ids, and the full query
            ' grows them as needed.
            If TaxCodeAR Is Nothing Then
                ReDim TaxCodeAR(5)
                ReDim TaxCodeIDAR(5)
            End If
            If TaxCodeCollection Is Nothing Then
                TaxCodeCollection = New Collection
            End If
            fnDebug("AB API Tax Code Query Sub Entered " & pName & "/" & pId, 5, False, True, True, False, False)
            ' A call with no name or id fetches up to 1000 codes. An id wins over a name; a name
            ' containing ":" is matched against FullyQualifiedName, and any other name against
            ' Name. A pId left as Nothing counts as blank, because VB treats Nothing as equal to
            ' "".
            If pName = "" AndAlso pId = "" Then
                lquery = "SELECT * FROM TaxCode  MaxResults 1000 "
                If ThisIsAWebApp Then
                    'may change this at various times depending on structure of database
                End If
            ElseIf pId <> "" Then
                lquery = "SELECT * FROM TaxCode WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 1"
            ElseIf pName.Contains(":") Then
                lquery = "SELECT * FROM TaxCode WHERE FullyQualifiedName" & " = '" & EscapeQBOFld(pName) & "' MaxResults 1"
            Else
                lquery = "SELECT * FROM TaxCode WHERE Name" & " = '" & EscapeQBOFld(pName) & "' MaxResults 1"
            End If


            ltaxcode = Nothing
            ' A single lookup only fills the returned list. The shared arrays, the collection and
            ' TaxCodeNdx are changed only by the full query below.
            If pName <> "" OrElse pId <> "" Then
                ltaxcode = lservice.ExecuteIdsQuery(lquery, Intuit.Ipp.QueryFilter.QueryOperationType.query).FirstOrDefault()
                If ltaxcode IsNot Nothing Then
                    lcodelo.Add(ltaxcode)
                Else
                    pOutReason = "Tax Code not found " & pName & "/" & pId
                End If
            Else
                ltaxcodecol = lservice.ExecuteIdsQuery(lquery, Intuit.Ipp.QueryFilter.QueryOperationType.query)
                If ltaxcodecol IsNot Nothing Then
                    lcnt = 0
                    lholdall = ""
                    For Each ltaxcode In ltaxcodecol

                        ' Inactive codes are skipped, so lcnt counts only active codes.
                        ' TaxCodeTaxDefaultNdx and TaxCodeNonDefaultNdx are therefore positions in
                        ' the returned list, not in TaxCodeAR. For example, codes [X inactive, Y
                        ' default, Z] give TaxCodeTaxDefaultNdx 0, while Y goes into TaxCodeAR at
                        ' whatever TaxCodeNdx was.
                        If ltaxcode.Active Then
                            TaxCodeCollection.Add(ltaxcode)
                            If ltaxcode.Name.ToUpper = TaxCodeTaxDefault.ToUpper Then
                                TaxCodeTaxDefaultNdx = lcnt
                            ElseIf ltaxcode.Name.ToUpper = TaxCodeNonDefault.ToUpper Then
                                TaxCodeNonDefaultNdx = lcnt
                            End If
                            ' With slots 0 to 5 full, TaxCodeNdx 6 triggers a ReDim to 0..11, so
                            ' six more writes fit before the next growth.
                            If TaxCodeNdx >= TaxCodeAR.Length Then
                                ReDim Preserve TaxCodeAR(TaxCodeNdx + 5)
                                ReDim Preserve TaxCodeIDAR(TaxCodeNdx + 5)
                            End If
                            TaxCodeAR(TaxCodeNdx) = ltaxcode.Name.ToUpper
                            TaxCodeIDAR(TaxCodeNdx) = ltaxcode.Id

                            lcodelo.Add(ltaxcode)

                            lholdall = lholdall & ltaxcode.Name & " id=" & ltaxcode.Id & " hidden=" & ltaxcode.Hidden & " status=" & ltaxcode.status & " Grp=" & ltaxcode.TaxGroup & "|||"
                            ' For a tax group, the trailing "|||" is cut so that the group's rate
                            ' names and ids follow on the same log entry, and then the separator
                            ' is restored.
                            If ltaxcode.TaxGroup Then
                                lholdall = Left(lholdall, lholdall.Length - 3)
                                ldetailcnt = ltaxcode.SalesTaxRateList.TaxRateDetail.Count - 1
                                For ldetailndx = 0 To ldetailcnt
                                    lholdall = lholdall & " Rate=" & ltaxcode.SalesTaxRateList.TaxRateDetail(ldetailndx).TaxRateRef.name & "/" & ltaxcode.SalesTaxRateList.TaxRateDetail(ldetailndx).TaxRateRef.Value
                                Next ldetailndx
                                lholdall = lholdall & "|||"
                            End If

                            TaxCodeNdx += 1
                            lcnt += 1
                        Else
                            lcnt = lcnt
                        End If
                    Next
                    fnDebug("Taxcodes=" & lholdall, 5, False, True, True, False, False)
                    'Leave this empty to support non-shared add of accounts from QB during execution
                    ReDim Preserve TaxCodeAR(TaxCodeNdx)
                    ReDim Preserve TaxCodeIDAR(TaxCodeNdx)
                End If
            End If

            ' This rebuilds the log string from every stored name, replacing the per-code detail
            ' gathered above.
            If TaxCodeAR IsNot Nothing Then
                lholdall = ""
                For Each lhold In TaxCodeAR
                    lholdall = lholdall & lhold & "|||"
                Next
            End If
            If lcodelo IsNot Nothing Then
                If lcodelo.Count = 0 Then
                    lcnt = lcnt
                End If
            End If
        Catch ex As Exception
            ' Ern and Erd keep the error number and message. The returned list holds whatever
            ' codes were added before the failure.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Tax Code Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            lhold = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        lhold = " none "
        If lcodelo IsNot Nothing Then
            lhold = " cnt=" & lcodelo.Count
        End If
        fnDebug("AB API Tax Code Query Sub exit " & lhold & " ndx=" & TaxCodeNdx & " codes=" & lholdall, 5, False, True, True, False, False)
        Return lcodelo
    End Function

    'QBAPITaxRateQuerySub
    'Purpose: Querys taxrate, returns collection of taxentity accounts
    'Param: P id = tax rate id, pname = tax rate name
    Public Shared Function QBAPITaxRateQuerySub(Optional pName As String = "", Optional pId As String = Nothing, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.TaxRate)
        Dim lcnt As Integer = 0
        Dim lquery As String = Nothing
        Dim lhold As String = ""
        Dim lholdall As String = ""
        Dim lratelo As New List(Of Intuit.Ipp.Data.TaxRate)
        Dim lservice As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.TaxRate)(theContext)
        Dim lratecol As Object = Nothing
        Dim ldetailcnt As Integer = 0
        Dim ltaxrate As Intuit.Ipp.Data.TaxRate
        ' The row limit is appended after the WHERE clause: 1000 for the full query, and 1 for an
        ' id or name lookup.
        Dim lsupressoutput As String = " MaxResults 1000"

        Try
            Dim lb As Boolean = True
            Dim li As Integer = 10
            ' CheckTaxRateBounds is called before the query and again before each write at
            ' TaxRateNdx in the loop below.
            CheckTaxRateBounds(lb, li, 20, -33, False, False, pOutReason)
            If TaxRateNmAR Is Nothing Then
                lb = False
                li = 20
                CheckTaxRateBounds(lb, li, 20, -33, False, False, "")
            End If

            If TaxRateCollection Is Nothing Then
                TaxRateCollection = New Collection
            End If
            If pName = "" AndAlso pId = "" Then
                lquery = "SELECT * FROM TaxRate "
                If ThisIsAWebApp Then
                    'may change this at various times depending on structure of database
                End If
                'can not use type false
            ElseIf pId <> "" Then
                lquery = "SELECT * FROM TaxRate WHERE Id = '" & EscapeQBOFld(pId) & "' "
                lsupressoutput = " MaxResults 1 "
            ElseIf pName.Contains(":") Then
                lquery = "SELECT * FROM TaxRate WHERE FullyQualifiedName" & " = '" & EscapeQBOFld(pName) & "' "
                lsupressoutput = " MaxResults 1 "
            Else
                lquery = "SELECT * FROM TaxRate WHERE Name" & " = '" & EscapeQBOFld(pName) & "' "
                lsupressoutput = " MaxResults 1 "
            End If
            If lsupressoutput <> "" Then
                lquery = lquery & lsupressoutput
            End If


            ltaxrate = Nothing

            If TaxRateNmAR Is Nothing Then
                lb = True
                li = 30
                CheckTaxRateBounds(lb, li, 20, -33, False, False, pOutReason)
            End If
            If pName <> "" OrElse pId <> "" Then
                ltaxrate = lservice.ExecuteIdsQuery(lquery, Intuit.Ipp.QueryFilter.QueryOperationType.query).FirstOrDefault()
                ' A lookup by name or id adds FirstOrDefault's result even when it is Nothing, so
                ' a miss returns a one-entry list holding Nothing rather than an empty list. This
                ' path does not touch the shared arrays.
                lratelo.Add(ltaxrate)
            Else

                lratecol = lservice.ExecuteIdsQuery(lquery, Intuit.Ipp.QueryFilter.QueryOperationType.query)
                If lratecol IsNot Nothing Then
                    lhold = ""
                    lholdall = ""
                    lcnt = 0

                    For Each ltaxrate In lratecol

                        If ltaxrate.Active Then
                            TaxRateCollection.Add(ltaxrate)

                            lb = False
                            li = 20
                            CheckTaxRateBounds(lb, li, 20, -33, False, False, pOutReason)

                            TaxRateNmAR(TaxRateNdx) = ltaxrate.Name.ToUpper
                            TaxRateIdAR(TaxRateNdx) = ltaxrate.Id

                            ' QBGetVal puts RateValue as text in lhold. An empty result leaves
                            ' TaxRateValAR at that slot unchanged, while the name and id are still
                            ' stored.
                            QBGetVal(ltaxrate.RateValue, lhold, False, False, False)
                            If lhold <> "" Then
                                TaxRateValAR(TaxRateNdx) = CType(lhold, Decimal)
                            End If

                            lholdall = lholdall & ltaxrate.Name & " id=" & ltaxrate.Id & " Rate=" & lhold & "|||"
                            lratelo.Add(ltaxrate)

                            ' TaxRateNdx is shared and only grows here, so a later full query
                            ' appends after earlier entries.
                            TaxRateNdx += 1
                            lcnt += 1
                        Else
                            lcnt = lcnt
                        End If
                    Next
                    fnDebug("Taxrates=" & lholdall, 5, False, True, True, False, False)
                End If
            End If

        Catch ex As Exception
            ' On error, the list returned holds the active rates stored before the failure, and
            ' the shared arrays keep those entries too.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Tax Rate Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            lhold = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        If lratelo IsNot Nothing Then
            lhold = lhold & lratelo.Count
        Else
            lhold = DeliverMethodNoneCon
        End If

        fnDebug("QB API Tax Rate Query Sub Exit Count=" & lhold & " " & pOutReason, 5, False, True, True, False, False)
        Return lratelo
    End Function    'QBAPITaxRateQuerySub

    'Add a new Tax Agency
    Public Shared Function QBAPITaxAgencyAddSub(ByVal pTaxAgencyName As String, Optional ByRef pOutTaxAgencyID As String = "", Optional ByRef pOutTaxAgency As Intuit.Ipp.Data.TaxAgency = Nothing, Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' All out values are cleared first, so after a failure the caller sees an empty id and
        ' token and a Nothing agency.
        pOutReason = ""
        pOutTaxAgencyID = ""
        pOutSyncToken = ""
        pOutTaxAgency = Nothing
        ' Only FullyQualifiedName is set on the new agency before it is sent.
        Dim ltaxagency As New Intuit.Ipp.Data.TaxAgency With {
            .FullyQualifiedName = pTaxAgencyName
            }

        Try
            pOutTaxAgency = TheDataService.Add(ltaxagency)
            If pOutTaxAgency IsNot Nothing Then
                pOutTaxAgencyID = pOutTaxAgency.Id
                pOutSyncToken = pOutTaxAgency.SyncToken
            End If
        Catch ex As Exception
            pOutReason = "QB API Tax Agency Add sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
        End Try
        ' The result is True on both paths, so an error shows only as a non-empty pOutReason and
        ' an empty id. Unlike the query routines, no error dialog is raised here.
        QBAPITaxAgencyAddSub = True
    End Function    'QBAPITaxAgencyAddSub
End Class
