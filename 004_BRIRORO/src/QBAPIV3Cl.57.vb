' Creates tax rates through the QuickBooks Online data service and keeps an in-memory cache of tax
' rates and tax agencies. The cache is a set of shared parallel arrays (name, id, sync token,
' timestamp, confirmed flag) plus a keyed collection. Adding a rate resolves its agency through
' GetTaxAgencyNdx, which searches the cached agency arrays and then runs QBAPITaxAgencyQuerySub.
' That query pages through the service and pushes each agency it returns into the cache through
' AddTaxAgencyToArray. Failures are mostly reported through ByRef reason strings. Option Compare
' Text makes the = and <> string comparisons here case-insensitive, while Array.IndexOf still
' compares exactly.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Linq
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.DataService

Partial Public Class QBAPIV3Cl

  ''' <summary>
  ''' Returns True only when the service hands back an object. The id, sync token and created object
  ''' come back through ByRef outputs, which are cleared first so a failed call never leaves a
  ''' caller's earlier values in them.
  ''' </summary>
  Public Shared Function QBAPITaxRateAddSub(pTaxRate As String, pRate As String, Optional ByRef pOutInTaxAgency As String = "", Optional ByRef pOutInTaxAgencyId As String = "", Optional pDesc As String = "", Optional ByRef pOutRetObj As TaxRate = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutWasAdded As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
    Dim Ret As Boolean
    pOutReason = ""
    pOutRetObj = Nothing
    pOutSyncToken = ""
    pOutId = ""
    pOutWasAdded = False
    Dim Ndx As Integer
    Dim TR As New TaxRate
    ' Sparse plus the Specified flags mean only the fields set here are sent to the service.
    TR.sparse = True
    TR.Active = True
    TR.ActiveSpecified = True
    TR.Name = pTaxRate
    Dim RateVal As Decimal
    ' An agency id supplied by the caller is used as is. Only when it is blank is the name looked
    ' up, and the found id and cached name are written back to the caller's ByRef arguments.
    If pOutInTaxAgencyId = "" Then
      If pOutInTaxAgency = "" Then
        pOutReason = "Agency missing"
        GoTo ExitSub
      End If
      Ndx = GetTaxAgencyNdx(pOutInTaxAgency, False, True, "", "", Nothing, "", pOutReason)
      If Ndx >= 0 Then
        pOutInTaxAgencyId = TaxAgencyIDAR(Ndx)
        pOutInTaxAgency = TaxAgencyNameAR(Ndx)
      End If
    End If
    TR.AgencyRef = New ReferenceType() With {.name = pOutInTaxAgency, .Value = pOutInTaxAgencyId}
    ' Parsing uses the current culture. A rate that doesn't parse skips the service call and
    ' returns False; "8.25" becomes 8.25D, while "abc" ends here.
    If Not Decimal.TryParse(pRate, RateVal) Then
      pOutReason = "Rate invalid " & pTaxRate
    Else
      TR.RateValue = RateVal
      TR.RateValueSpecified = True
      With TR
        QBSetVal(.Description, pDesc, False, False, False, True, False, -4, "")
      End With
      Try
        pOutRetObj = TheDataService.Add(Of TaxRate)(TR)
        Ret = pOutRetObj IsNot Nothing
        If Ret Then
          pOutId = pOutRetObj.Id
          pOutSyncToken = pOutRetObj.SyncToken
        End If
      Catch ex As Exception
        pOutReason = "QB API Tax Rate Add sub Err=" & ex.Message
        If ex.InnerException IsNot Nothing Then
          pOutReason = pOutReason & ex.InnerException.Message
        End If
        If MyTesting Then
          Stop
        End If
      End Try
    End If
' Every path, including the missing-agency jump, ends here, so each call leaves one debug line.
ExitSub:
    CommonStubNew.fnDebug("QB API Tax Rate Add Sub Exit " & CStr(Ret) & " " & pOutReason & " name=" & pTaxRate & "/" & pOutId & " rate=" & pRate & " Agency=" & pOutInTaxAgency & "/" & pOutInTaxAgencyId, 5, False, True, True, False, False)
    Return Ret
  End Function

  ''' <summary>
  ''' Copies a tax rate into the shared tax-rate arrays. It writes at the next free slot,
  ''' TaxRateNdx, or, when pNdx is 0 or more, over that slot. Any negative pNdx, including the
  ''' default -3, appends.
  ''' </summary>
  Public Shared Function AddTaxRateToArray(pTaxRateObj As TaxRate, Optional pConfirm As Boolean = True, Optional pAddToCollection As Boolean = True, Optional pNdx As Integer = -3, Optional ByRef pOutReason As String = "") As Boolean
    Dim Ndx As Integer = TaxRateNdx
    If pNdx > -1 Then
      Ndx = pNdx
    End If
    On Error GoTo ErrHandler
    If pTaxRateObj Is Nothing Then
      pOutReason = "TaxRate is nothing "
    Else
      CheckTaxRateBounds(False, 20, 20, -33, False, False, "")
      TaxRateNmAR(Ndx) = pTaxRateObj.Name
      TaxRateIdAR(Ndx) = pTaxRateObj.Id
      TaxRateSyncTokenAR(Ndx) = pTaxRateObj.SyncToken
      TaxRateValAR(Ndx) = pTaxRateObj.RateValue
      ' Both timestamps land in the same array slot, so a specified last-updated time replaces the
      ' creation time.
      If pTaxRateObj.MetaData.CreateTimeSpecified Then
        TaxRateDateTimeCreatedStrAR(Ndx) = pTaxRateObj.MetaData.CreateTime
      End If
      If pTaxRateObj.MetaData.LastUpdatedTimeSpecified Then
        TaxRateDateTimeCreatedStrAR(Ndx) = pTaxRateObj.MetaData.LastUpdatedTime
      End If
      TaxRateConfirmedAR(Ndx) = pConfirm
      If pAddToCollection Then
        ' The collection is keyed by name. A duplicate name keeps the first object and only sets
        ' the reason, and the function still returns True.
        If Not TaxRateCollection.Contains(TaxRateNmAR(Ndx)) Then
          TaxRateCollection.Add(pTaxRateObj, TaxRateNmAR(Ndx))
        Else
          pOutReason = "TaxRate already in collection " & TaxRateNmAR(Ndx)
        End If
      End If
      ' Only an append moves the counter; overwriting a given slot leaves TaxRateNdx unchanged.
      If pNdx < 0 Then
        TaxRateNdx += 1
      End If
      AddTaxRateToArray = True
    End If
    ' pOutReason is not cleared on entry, so a reason the caller already holds also triggers this
    ' log line.
    If Not AddTaxRateToArray OrElse pOutReason <> "" Then
      CommonStubNew.fnDebug("Add TaxRate To AR exit " & CStr(AddTaxRateToArray) & " " & pOutReason, 5, False, True, True, False, False)
    End If
    Exit Function
' In testing mode a debugger stop lets L pick retry, skip the failing line or return True.
' Otherwise the error goes to DoErrorsNoReturn and the function normally returns False.
ErrHandler:
    CommonStubNew.Ern = Err.Number
    CommonStubNew.Erd = Err.Description
    CommonStubNew.Msg = "Add TaxRate To AR Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
    If MyTesting Then
      CommonStubNew.L = 0
      Stop
      If CommonStubNew.L = 0 Then Resume
      If CommonStubNew.L = 1 Then Resume Next
      If CommonStubNew.L = 2 Then Return True
      Return CommonStubNew.L <> 0
    End If
    pOutReason = CommonStubNew.Msg
    pOutReason = CommonStubNew.Msg
    CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
  End Function

  ''' <summary>
  ''' Runs a TaxAgency query built from an id or a name plus optional creation and last-update
  ''' ranges. It returns every agency received and appends each one to the cache.
  ''' </summary>
  Public Shared Function QBAPITaxAgencyQuerySub(pName As String, Optional pId As String = Nothing, Optional pDateTimeCreateFromStr As String = "", Optional pDateTimeCreateToStr As String = "", Optional pDateTimeLastUpdatedFromStr As String = "", Optional pDateTimeLastUpdatedToStr As String = "", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.TaxAgency)
    Dim SQL As String = Nothing
    Dim SQLPage As String = ""
    Dim CountStr As String = ""
    Dim RetList As New List(Of Intuit.Ipp.Data.TaxAgency)
    Dim MaxStr As String = QBOGetLimit
    Dim QS As New QueryService(Of Intuit.Ipp.Data.TaxAgency)(theContext)
    Dim QueryResult As Object = Nothing
    ' Paging is used only for an unfiltered listing. A Nothing id counts as blank because VB
    ' compares a Nothing string equal to "".
    Dim DoPaging As Boolean = pName = "" AndAlso pId = ""
    pOutReason = ""
    Dim Conj As String = " WHERE "
    ' A web app never lists all agencies: with no name and no id it returns the empty list at
    ' once.
    If pName = "" AndAlso pId = "" AndAlso ThisIsAWebApp Then
      SQL = "SELECT * FROM TaxAgency "
      If ThisIsAWebApp Then
        Return RetList
      End If
    End If
    ' An id wins over a name, and either one limits the query to one result. Conj switches to AND
    ' so later date filters extend the WHERE clause.
    If pId <> "" Then
      SQL = "SELECT * FROM TaxAgency WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' "
      MaxStr = "1"
      Conj = " AND "
    ElseIf pName <> "" Then
      SQL = "SELECT * FROM TaxAgency WHERE DisplayName = '" & CommonStubNew.EscapeQBOFld(pName) & "' "
      Conj = " AND "
      MaxStr = "1"
    Else
      SQL = "SELECT * FROM TaxAgency "
    End If
    ' Each date bound is parsed with the current culture and written with date and time joined by
    ' T. An unparsable bound ends the call with an empty list and the reason set.
    If pDateTimeCreateFromStr <> "" Then
      If Not DateTime.TryParse(pDateTimeCreateFromStr, CommonStubNew.DT1) Then
        pOutReason = "Invalid Date Time Create From " & pDateTimeCreateFromStr
        GoTo ExitSub
      End If
      SQL = SQL & Conj & " MetaData.CreateTime >='" & Replace(Format(CommonStubNew.DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
      Conj = " AND "
    End If
    If pDateTimeCreateToStr <> "" Then
      If Not DateTime.TryParse(pDateTimeCreateToStr, CommonStubNew.DT1) Then
        pOutReason = "Invalid Date Time Create To " & pDateTimeCreateToStr
        GoTo ExitSub
      End If
      SQL = SQL & Conj & " MetaData.CreateTime <='" & Replace(Format(CommonStubNew.DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
      Conj = " AND "
    End If
    If pDateTimeLastUpdatedFromStr <> "" Then
      If Not DateTime.TryParse(pDateTimeLastUpdatedFromStr, CommonStubNew.DT1) Then
        pOutReason = "Invalid Date Time LastUpdatedTime From " & pDateTimeLastUpdatedFromStr
        GoTo ExitSub
      End If
      SQL = SQL & Conj & " MetaData.LastUpdatedTime >='" & Replace(Format(CommonStubNew.DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
      Conj = " AND "
    End If
    If pDateTimeLastUpdatedToStr <> "" Then
      If Not DateTime.TryParse(pDateTimeLastUpdatedToStr, CommonStubNew.DT1) Then
        pOutReason = "Invalid Date Time LastUpdatedTime To " & pDateTimeLastUpdatedToStr
        GoTo ExitSub
      End If
      SQL = SQL & Conj & " MetaData.LastUpdatedTime <='" & Replace(Format(CommonStubNew.DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
      Conj = " AND "
    End If
    ' The %start% placeholder is filled per page in the loop below. MaxResults comes from
    ' QBOGetLimit unless a single row was asked for.
    If MaxStr <> "" Then
      If DoPaging Then
        SQL &= " STARTPOSITION %start% "
      End If
      SQL = SQL & " MaxResults " & MaxStr & " "
    End If
    ' Val of an empty limit gives 0, but then there is no %start%, so the loop runs once.
    Dim PageSize As Integer = CInt(Val(MaxStr))
    Dim PageNo As Integer = 0
    Do
      ' The page offset is PageNo * PageSize, so page 2 with a size of 1000 starts at 2001.
      SQLPage = SQL.Replace("%start%", Format(PageNo * PageSize + 1, "0"))
      ' Only IdsException is caught; it ends the loop but keeps the agencies gathered so far.
      ' Other exception types reach the caller. QueryResult is an Object, so count and For Each
      ' are late-bound.
      Try
        QueryResult = QS.ExecuteIdsQuery(SQLPage, QueryOperationType.query)
      Catch ex As IdsException
        pOutReason = "AB API TaxAgency Query sub err=" & ex.Message.ToString() & " sql=" & SQLPage & " "
        If ex.InnerException IsNot Nothing Then
          pOutReason = pOutReason & ex.InnerException.Message
        End If
        Exit Do
      End Try
      ' An empty page ends paging, so a listing whose size is an exact multiple of the page size
      ' costs one extra query.
      If QueryResult Is Nothing OrElse Not QueryResult.count > 0 Then
        Exit Do
      End If
      For Each TA As Intuit.Ipp.Data.TaxAgency In QueryResult
        RetList.Add(TA)
        ' Each agency is appended to the cache as it arrives, and this call shares pOutReason with
        ' the query.
        AddTaxAgencyToArray(TA, True, True, -3, pOutReason)
      Next
      ' A query without the placeholder, one filtered by id or name, is fetched only once.
      If Not SQL.Contains("%start%") Then
        Exit Do
      End If
      PageNo += 1
    Loop While PageNo <= 99999
ExitSub:
    CountStr = "return is nothing"
    If RetList IsNot Nothing Then
      CountStr = "Count=" & RetList.Count
    End If
    CommonStubNew.fnDebug("AB API TaxAgency Query Sub Exit " & CountStr & " " & pOutReason, 5, False, True, True, False, False)
    Return RetList
  End Function

  ''' <summary>
  ''' Returns the index of an agency in the cached arrays, or a negative value. A blank name gives
  ''' -20, a missed cache lookup with no query gives -1, and an empty query answer gives
  ''' ListLookedUpAndFailedCon. The id and sync token at a found index come back through ByRef
  ''' outputs.
  ''' </summary>
  Public Shared Function GetTaxAgencyNdx(pName As String, Optional pDoQueryAlways As Boolean = False, Optional pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutTaxAgencyIfQueried As Intuit.Ipp.Data.TaxAgency = Nothing, Optional pId As String = "", Optional ByRef pOutReason As String = "") As Integer
    Dim I As Integer
    On Error GoTo ErrHandler
    Dim UName As String
    Dim QueryList As List(Of Intuit.Ipp.Data.TaxAgency) = Nothing
    GetTaxAgencyNdx = -20
    pOutReason = ""
    pOutId = ""
    pOutSyncToken = ""
    pOutTaxAgencyIfQueried = Nothing
    CommonStubNew.fnDebug("Get TaxAgency Ndx " & pName & " " & CStr(pDoQueryAlways) & " " & CStr(pDoQueryIfNotInNdx) & " TaxAgency Ndx=" & TaxAgencyNdx & " id=" & pId, 5, False, True, True, False, False)
    UName = UCase(pName)
    If pName = "" Then
      pOutReason = "Blank Name"
    Else
      ' The arrays are prepared through CheckTaxAgencyBounds before any IndexOf runs on them.
      If TaxAgencyFNAR Is Nothing Then
        CheckTaxAgencyBounds(True, 20, 1000, -33, False, False, pOutReason)
      End If
      ' Matching order is exact id, exact full name, case-insensitive full name over the used
      ' slots, then exact name. Array.IndexOf compares exactly, so only the loop catches a
      ' different casing.
      If pId <> "" Then
        GetTaxAgencyNdx = Array.IndexOf(TaxAgencyIDAR, pId)
      End If
      If GetTaxAgencyNdx < 0 Then
        GetTaxAgencyNdx = Array.IndexOf(TaxAgencyFNAR, pName)
      End If
      If GetTaxAgencyNdx < 0 Then
        I = Array.IndexOf(TaxAgencyFNAR, UName)
      End If
      If GetTaxAgencyNdx < 0 Then
        ' Only the first TaxAgencyNdx slots are in use, and this = is case-insensitive under
        ' Option Compare Text.
        For I = 0 To TaxAgencyNdx - 1
          If UName = UCase(TaxAgencyFNAR(I)) Then
            GetTaxAgencyNdx = I
            Exit For
          End If
        Next
      End If
      If GetTaxAgencyNdx < 0 Then
        GetTaxAgencyNdx = Array.IndexOf(TaxAgencyNameAR, pName)
      End If
      If GetTaxAgencyNdx < 0 Then
        GetTaxAgencyNdx = Array.IndexOf(TaxAgencyNameAR, UName)
      End If
      If GetTaxAgencyNdx < 0 Then
        For I = 0 To TaxAgencyNdx - 1
          If UCase(TaxAgencyNameAR(I)) = UName Then
            I = GetTaxAgencyNdx
            Exit For
          End If
        Next
      End If
      ' This name query runs on every non-blank call, and the query itself appends each result to
      ' the cache. Its first row is used below to refresh a slot found in the cache.
      QueryList = QBAPITaxAgencyQuerySub(pName, Nothing, "", "", "", "", pOutReason)
      ' With pDoQueryAlways the service is asked again, by id when one is given. An empty answer
      ' returns ListLookedUpAndFailedCon at once.
      If pDoQueryAlways Then
        QueryList = QBAPITaxAgencyQuerySub(pName, pId, "", "", "", "", pOutReason)
        If CommonStubNew.aIsNothingOrEmpty(QueryList, "") Then
          GetTaxAgencyNdx = ListLookedUpAndFailedCon
          pOutReason = "Not Found "
          GoTo ExitSub
        End If
        pOutTaxAgencyIfQueried = QueryList(0)
      End If
      If GetTaxAgencyNdx < 0 Then
        ' A negative index makes AddTaxAgencyToArray append, so the entry just written sits at
        ' TaxAgencyNdx - 1.
        If pDoQueryIfNotInNdx Then
          QueryList = QBAPITaxAgencyQuerySub(pName, Nothing, "", "", "", "", pOutReason)
          If CommonStubNew.aIsNothingOrEmpty(QueryList, "") Then
            GetTaxAgencyNdx = ListLookedUpAndFailedCon
          ElseIf Not AddTaxAgencyToArray(QueryList(0), True, True, GetTaxAgencyNdx, pOutReason) Then
            pOutReason = "Could not add TaxAgency to array " & pName & " " & pOutReason
          Else
            GetTaxAgencyNdx = TaxAgencyNdx - 1
            TaxAgencyConfirmedAR(GetTaxAgencyNdx) = True
          End If
        End If
      Else
        ' A cache hit is overwritten in place with the first queried agency, then marked
        ' confirmed.
        If Not CommonStubNew.aIsNothingOrEmpty(QueryList, "") Then
          AddTaxAgencyToArray(QueryList(0), True, True, GetTaxAgencyNdx, pOutReason)
        End If
        TaxAgencyConfirmedAR(GetTaxAgencyNdx) = True
      End If
    End If
ExitSub:
    ' The outputs are filled only for a real index, so a failed lookup leaves them blank.
    If GetTaxAgencyNdx > -1 Then
      pOutId = TaxAgencyIDAR(GetTaxAgencyNdx)
      pOutSyncToken = TaxAgencySyncTokenAR(GetTaxAgencyNdx)
    End If
    CommonStubNew.fnDebug("Get TaxAgency Ndx exit " & GetTaxAgencyNdx & " " & pOutReason, 5, False, True, True, False, False)
    Exit Function
' In testing mode L picks retry, return 0 or skip the line. Otherwise the error is reported, and
' the function returns the index it held when the error occurred.
ErrHandler:
    CommonStubNew.Ern = Err.Number
    CommonStubNew.Erd = Err.Description
    CommonStubNew.Msg = "Get TaxAgency Ndx Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
    If MyTesting Then
      CommonStubNew.L = 0
      Stop
      If CommonStubNew.L = 0 Then Resume
      If CommonStubNew.L = 1 Then Return 0
      If CommonStubNew.L = 2 Then Resume Next
    End If
    pOutReason = CommonStubNew.Msg
    pOutReason = CommonStubNew.Msg
    CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
  End Function

  ''' <summary>
  ''' Uses the same slot rules as AddTaxRateToArray: it appends at TaxAgencyNdx for a negative pNdx,
  ''' overwrites for 0 or more, and advances the counter only on append.
  ''' </summary>
  Public Shared Function AddTaxAgencyToArray(pTaxAgency As Intuit.Ipp.Data.TaxAgency, Optional pConfirm As Boolean = True, Optional pAddToCollection As Boolean = True, Optional pNdx As Integer = -3, Optional ByRef pOutReason As String = "") As Boolean
    Dim Ndx As Integer = TaxAgencyNdx
    If pNdx > -1 Then
      Ndx = pNdx
    End If
    On Error GoTo ErrHandler
    If pTaxAgency Is Nothing Then
      pOutReason = "TaxAgency is nothing "
    Else
      CheckTaxAgencyBounds(False, 2000, 1000, -33, False, False, "")
      ' The fully qualified name is preferred. Both name arrays get the same text, and that text
      ' keys the collection.
      If pTaxAgency.FullyQualifiedName IsNot Nothing Then
        TaxAgencyNameAR(Ndx) = pTaxAgency.FullyQualifiedName
      Else
        TaxAgencyNameAR(Ndx) = pTaxAgency.DisplayName
      End If
      TaxAgencyFNAR(Ndx) = TaxAgencyNameAR(Ndx)
      TaxAgencyIDAR(Ndx) = pTaxAgency.Id
      TaxAgencySyncTokenAR(Ndx) = pTaxAgency.SyncToken
      ' As for rates, a specified last-update time replaces the creation time in the same slot.
      If pTaxAgency.MetaData.CreateTimeSpecified Then
        TaxAgencyDateTimeCreatedStrAR(Ndx) = CStr(pTaxAgency.MetaData.CreateTime)
      End If
      If pTaxAgency.MetaData.LastUpdatedTimeSpecified Then
        TaxAgencyDateTimeCreatedStrAR(Ndx) = CStr(pTaxAgency.MetaData.LastUpdatedTime)
      End If
      TaxAgencyConfirmedAR(Ndx) = pConfirm
      If pAddToCollection Then
        ' A name already keyed leaves the earlier object in the collection while the arrays take
        ' the new values, and the call still returns True.
        If Not TaxAgencyCollection.Contains(TaxAgencyFNAR(Ndx)) Then
          TaxAgencyCollection.Add(pTaxAgency, TaxAgencyFNAR(Ndx))
        Else
          pOutReason = "TaxAgency already in collection " & TaxAgencyFNAR(Ndx)
        End If
      End If
      If pNdx < 0 Then
        TaxAgencyNdx += 1
      End If
      AddTaxAgencyToArray = True
    End If
    If Not AddTaxAgencyToArray OrElse pOutReason <> "" Then
      CommonStubNew.fnDebug("Add TaxAgency To AR exit " & CStr(AddTaxAgencyToArray) & " " & pOutReason, 5, False, True, True, False, False)
    End If
    Exit Function
' The handler matches AddTaxRateToArray's: in testing mode L picks retry, skip or return True.
' Otherwise the error is reported and the function normally returns False.
ErrHandler:
    CommonStubNew.Ern = Err.Number
    CommonStubNew.Erd = Err.Description
    CommonStubNew.Msg = "Add TaxAgency To AR Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
    If MyTesting Then
      CommonStubNew.L = 0
      Stop
      If CommonStubNew.L = 0 Then Resume
      If CommonStubNew.L = 1 Then Resume Next
      If CommonStubNew.L = 2 Then Return True
      Return CommonStubNew.L <> 0
    End If
    pOutReason = CommonStubNew.Msg
    pOutReason = CommonStubNew.Msg
    CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
  End Function
End Class
