' Shared helpers for a QuickBooks Online connection through the Intuit IPP SDK, kept in one part
' of the partial class QBAPIV3Cl. They size the class-level parallel arrays that hold exchange
' rates, build and run item queries against theContext, and sort tax codes into zero-rate and
' non-zero-rate lists. All of them work on shared class fields rather than instance state, and
' they report errors through the shared Ern, Erd and Msg fields. When MyTesting is set they Stop
' in the debugger and let L pick how to continue. Tax codes can only be sorted after LoadTaxRates
' has filled TaxRateLO and TaxRateIDLo, so LoadTaxCodeAndRates runs the two loads in that order.
Option Compare Text

Imports System.Collections.Generic

#Const QBOOn = 1
Imports System
Imports System.Web
Imports System.Math
Imports System.Security.Cryptography
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.LinqExtender
Imports OAuthBase = DevDefined.OAuth.Framework


Partial Public Class QBAPIV3Cl

    'US, CA, GB, AU

    Public Shared Function CheckExchangeRateBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 50, Optional ByRef pIncrVal As Integer = 20, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Boolean = False, Optional pMakeNothing As Boolean = False) As Boolean
        On Error GoTo ErrorHandler

        Dim pNewVal As Integer
        Dim pOldVal As Integer

        ' The array that gets grown is the one at ExchangeRateNdx, unless the caller passes a
        ' positive pVal to use instead; the default of -33 keeps the current index.
        pOldVal = ExchangeRateNdx
        If pVal > 0 Then pOldVal = pVal

        ' A Nothing source-code array is taken to mean nothing has been set up yet. In that case
        ' the method resets all shared exchange-rate state even when pNew is False.
        If pNew OrElse ExchangeRateSourceCodeAR Is Nothing Then
            ExchangeRateNdx = 0
            ThisExchangeRateNdx = -9
            pNewVal = pInitVal
            ' ReDim takes an upper bound, so the default pInitVal of 50 gives 51 slots, indexed 0
            ' to 50, in each of the four parallel arrays.
            ReDim ExchangeRateSourceCodeAR(pNewVal)
            ReDim ExchangeRateRateDecAR(pNewVal)
            ReDim ExchangeRateAsOfDateAR(pNewVal)
            ReDim ExchangeRateKeyAR(pNewVal)
            ExchangeRateLO = New List(Of Intuit.Ipp.Data.ExchangeRate)
            ExchangeRateDict = New Dictionary(Of String, Double)
        ElseIf pOldVal >= UBound(ExchangeRateSourceCodeAR) OrElse pForceReDim Then
            pNewVal = pOldVal + pIncrVal
            ' A forced ReDim resizes to exactly pOldVal instead of adding the increment. A
            ' negative pIncrVal that would shrink below pOldVal is also held at pOldVal.
            If pForceReDim OrElse pOldVal > pNewVal Then
                pNewVal = pOldVal
            End If
            ' A forced call with 0 < pVal < ExchangeRateNdx shrinks the arrays. For example, pVal
            ' = 10 with ExchangeRateNdx = 30 cuts every array to upper bound 10, drops the entries
            ' above it, and moves the index back to 10.
            If pForceReDim AndAlso pVal > 0 AndAlso pVal < ExchangeRateNdx Then ' this shrinks it forcereditim
                ExchangeRateNdx = pVal
            End If
            ' All four arrays are resized together so that one index keeps addressing the same
            ' rate in each of them.
            ReDim Preserve ExchangeRateSourceCodeAR(pNewVal)
            ReDim Preserve ExchangeRateRateDecAR(pNewVal)
            ReDim Preserve ExchangeRateAsOfDateAR(pNewVal)
            ReDim Preserve ExchangeRateKeyAR(pNewVal)
        End If

        ' Teardown runs after any resize above, so combining pMakeNothing with pNew builds fresh
        ' arrays and then throws them away.
        If pMakeNothing Then
            If ExchangeRateSourceCodeAR IsNot Nothing Then ReDim ExchangeRateSourceCodeAR(-1)
            If ExchangeRateRateDecAR IsNot Nothing Then ReDim ExchangeRateRateDecAR(-1)
            If ExchangeRateAsOfDateAR IsNot Nothing Then ReDim ExchangeRateAsOfDateAR(-1)
            If ExchangeRateDict IsNot Nothing Then ExchangeRateDict.Clear()
            If ExchangeRateKeyAR IsNot Nothing Then ReDim ExchangeRateKeyAR(-1)

            ExchangeRateSourceCodeAR = Nothing
            ExchangeRateRateDecAR = Nothing
            ExchangeRateAsOfDateAR = Nothing
            ExchangeRateDict = Nothing
            ExchangeRateKeyAR = Nothing
            ' A value of -999 marks the state as torn down, as opposed to -9, which marks it as
            ' freshly initialised.
            ThisExchangeRateNdx = -999
        End If

        Return True
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Check ExchangeRate Bounds Err=" & Ern & " " & Erd
        ' In test mode execution halts here, and L chooses whether to retry the failing line, skip
        ' it, or return False.
        If MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return False
        End If
        ' Outside test mode the error is shown to the user and the method returns False. Callers
        ' only get True when no error occurred.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True)
        Return False

    End Function

    Public Shared Function QBAPIItemQuerySubOld(ByVal pName As String, Optional pId As String = Nothing,
                                                 Optional pSQL As String = "",
                                                 Optional pFirstOrDefault As Boolean = False,
                                                 Optional pType As Intuit.Ipp.Data.ItemTypeEnum = Nothing,
                                                 Optional ByRef pCol As Collection = Nothing,
                                                 Optional ByVal pDoAddColBol As Boolean = True, Optional pDoCol As Boolean = True,
                                                 Optional pClearBaseCols As Boolean = False,
                                               Optional pMatchCriteria As ENMatchCriterion = ENMatchCriterion.enDefault,
                                               Optional pNameStartsWith As String = "", Optional pNameEndsWith As String = "",
                                               Optional pSubnameMatch As Boolean = False, Optional pForceClearColBase As Boolean = False,
                                                Optional pOrTypeAR As Intuit.Ipp.Data.ItemTypeEnum() = Nothing,
                                               Optional ByRef pOutCnt As Integer = 0,
                                               Optional ByRef pOutItemNdx As Integer = -33,
                                               Optional ByRef pOutOrType As Intuit.Ipp.Data.ItemTypeEnum = -3,
                                                 Optional ByRef pOutObj As Intuit.Ipp.Data.Item = Nothing,
                                                 Optional ByRef pOutOrObj As Intuit.Ipp.Data.Item = Nothing,
                                                 Optional ByVal pAddToARAndCollection As Boolean = False,
                                               Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Item)

        Dim pRetLO As List(Of Intuit.Ipp.Data.Item) = New List(Of Intuit.Ipp.Data.Item)

        Dim pSQLx As String = pSQL
        ' Item queries run through the shared service context theContext, so that context must be
        ' set up before this method is called.
        Dim pQueryService = New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
        Dim pItemLX As Object = Nothing
        Dim pLimit As String = QBOGetLimit

        Dim pDoCollection As Boolean

        On Error GoTo ErrorHandler

        ' All ByRef outputs are reset up front so a caller never sees values left over from an
        ' earlier call.
        pOutReason = ""
        pOutItemNdx = 0 '-33
        pOutOrType = -3
        pOutCnt = 0
        pOutObj = Nothing
        pOutOrObj = Nothing
        ' Option Compare Text makes these comparisons case-insensitive, and it treats a Nothing
        ' string as equal to "". Because pDoCol defaults to True, collection handling is on unless
        ' the caller turns it off.
        pDoCollection = (pDoCol OrElse pDoAddColBol OrElse ((pName = "") AndAlso pId = "") OrElse pCol IsNot Nothing)

        ' An empty name and an empty Id means a full item load, so the shared item collections are
        ' cleared before the reload.
        If pClearBaseCols = True OrElse (pName = "" AndAlso pId = "") Then
            If pDoCollection Then
                ItemCollection = New Collection ' clears out ALL collections

                CollectionClear(ItemCollection)
                CollectionClear(ItemInventoryAssemblyCollection)
                CollectionClear(ItemInventoryCollection)
                CollectionClear(ItemNonInventoryCollection)
                CollectionClear(ItemServiceCollection)
                CollectionClear(ItemOtherChargeCollection)
                CollectionClear(ItemGroupCollection)
                CollectionClear(ItemDiscountCollection)
                CollectionClear(ItemPaymentCollection)
                CollectionClear(ItemSalesTaxCollection)
                CollectionClear(ItemSalesTaxGroupCollection)


            End If
        End If

        ' A query is built only when the caller passes no SQL. A caller-supplied pSQL keeps its
        ' own pFirstOrDefault and still gets the QBOGetLimit MaxResults clause appended.
        If pSQLx = "" Then
            pLimit = QBOGetLimit
            pFirstOrDefault = True
            If pName = "" AndAlso pId = "" Then
                pSQLx = "SELECT * FROM Item "
                pLimit = QBOGetLimit
                pFirstOrDefault = False
            ElseIf pId <> "" Then
                ' A lookup by Id returns at most one row. For example, pId = "42" gives "SELECT *
                ' FROM Item WHERE Id = '42'   MaxResults 1 ".
                pSQLx = "SELECT * FROM Item WHERE Id = '" & EscapeQBOFld(pId) & "'  "
                pLimit = "1"
                pFirstOrDefault = True
            ElseIf pName.Contains(":") Then
                ' The query service filters on the short Name only. For "Parts:Bolts" it asks for
                ' Name = 'Bolts' in list mode, and the loop below keeps only the rows whose
                ' FullyQualifiedName matches the full path.
                sAR = pName.Split(":")
                pSQLx = "SELECT * FROM Item WHERE Name = '" & EscapeQBOFld(sAR(sAR.Length - 1)) & "'  "
                pLimit = QBOGetLimit
                pFirstOrDefault = False
            ElseIf pName <> "" Then
                ' A plain name is treated as unique, so only the first match is returned.
                pSQLx = "SELECT * FROM Item WHERE Name = '" & EscapeQBOFld(pName) & "' "
                pLimit = "1"
                pFirstOrDefault = True
            Else
                pSQLx = "SELECT * FROM Item  MaxResults "
                pLimit = QBOGetLimit
                pFirstOrDefault = False
            End If
        End If

        ' The clause is appended after the WHERE clause built above. It uses the limit chosen by
        ' the branch: "1" for single lookups and QBOGetLimit otherwise.
        If pLimit <> "" Then
            pSQLx = pSQLx & " MaxResults " & pLimit & " "
        End If

        CheckItemXBounds(False, 200, 100, -33, False, False, "")

        Dim pLO As Intuit.Ipp.Data.Item
        pLO = Nothing

        ' In single-row mode only the first result, if there is one, goes into the returned list
        ' and the ByRef outputs.
        If pFirstOrDefault Then
            pLO = pQueryService.ExecuteIdsQuery(pSQLx).FirstOrDefault
            If pLO IsNot Nothing Then
                pRetLO.Add(pLO)
                pOutObj = pLO
                pOutOrObj = pLO

                If pAddToARAndCollection Then
                    If AddItemToARandCollection(pLO.Name, pLO, pLO.Type, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) = False Then
                        ' When adding to the array and collection fails and RetB holds vbCancel,
                        ' the method returns at once with what it has collected so far.
                        If RetB = vbCancel Then GoTo ExitReturn
                    End If
                End If

            End If
        Else
            ' List mode walks every row the query returned.
            pItemLX = pQueryService.ExecuteIdsQuery(pSQLx)
            Dim pNameUC As String = UCase(pName)
            For Each pLO In pItemLX
                If pLO IsNot Nothing Then
                    ' Rows are filtered only when the name holds a colon. The case-insensitive
                    ' full-path match tells apart same-named items under different parents.
                    ' pOutObj ends up holding the last row that passed the filter.
                    If (pName = "") OrElse (pName.Contains(":") = False) OrElse (pNameUC = pLO.FullyQualifiedName.ToUpper) Then
                        pRetLO.Add(pLO)
                        pOutObj = pLO
                        pOutOrObj = pLO
                        pOutOrType = pLO.Type
                    End If

                    ' This call sits outside the name filter, so it runs for every non-null row,
                    ' including rows the filter left out of the returned list.
                    If pAddToARAndCollection Then
                        If AddItemToARandCollection(pLO.Name, pLO, pLO.Type, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) = False Then
                            If RetB = vbCancel Then GoTo ExitReturn
                        End If
                    End If
                End If
            Next
        End If
ExitHere:
        ' On a normal exit pOutOrObj is made equal to pOutObj. The cancel exit above jumps past
        ' this line.
        pOutOrObj = pOutObj
ExitReturn:
        Return pRetLO
' Outside test mode the error is recorded only in pOutReason. Exit Function then returns the
' function's default value, Nothing, not the partial list.
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "AB API Item Query Sub Exit " & Ern & " " & Erd
        If MyTesting = True Then
            L = 0 : Stop
            If L = 0 Then Resume
            If L = 1 Then Return pRetLO
            If L = 2 Then Resume Next
        End If
        Exit Function
    End Function

    Public Shared Function LoadTaxCodeAndRates(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ErrorHandler

        pOutReason = ""
        ' Rates must load first because LoadTaxCodes resolves each code's rate references against
        ' TaxRateLO. The first False stops the sequence, and the method then returns False.
        If LoadTaxRates(pDoUS, pOutReason) = False Then GoTo ExitHere
        If LoadTaxCodes(pDoUS, pOutReason) = False Then GoTo ExitHere

        Return True

ExitHere:
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Load Tax Codes err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If MyTesting = True Then
            L = 0 : Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        ' After the error is reported, Resume ExitHere leaves the method with its default False
        ' result.
        DoErrorsNoReturnStd(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True)
        Resume ExitHere
    End Function

    Public Shared Function LoadTaxCodes(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim pNam = ""
        Dim pMsg As String

        Dim pRetB As Boolean
        pOutReason = ""
        Try

            ' Without loaded rates nothing is rebuilt, pRetB stays False, and the reason is logged
            ' at ExitHere.
            If TaxRateLO Is Nothing Then
                pOutReason = "Tax Rates is empty "
            Else
                pOutReason = ""
                ' For a US company file the method returns True immediately unless pDoUS asks
                ' otherwise. This skips both the rebuild and the exit log below.
                If pDoUS = False AndAlso QBCountry = "US" Then
                    Return True
                End If
                ' Every list is recreated on each run, so after a load they reflect only the
                ' current company's codes.
                TaxCodeLO = New List(Of TaxCode)
                TaxCodeZeroLO = New List(Of TaxCode)
                TaxCodeNonZeroLO = New List(Of TaxCode)
                TaxCodeZeroNameLO = New List(Of String)
                TaxCodeNonZeroNameLO = New List(Of String)
                TaxCodeZeroIdLO = New List(Of Integer)
                TaxCodeNoneZeroIdLO = New List(Of Integer)

                TaxCodeIdLO = New List(Of Integer)

                TaxCodeLO = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
                Dim pRateNdx As Integer
                Dim pTaxRateAR As TaxRateDetail()
                Dim pSingleTaxRate As TaxRateDetail
                Dim pTaxRateLO As TaxRate

                Dim pNdx2 As Integer
                Dim pTaxCodeObj As TaxCode
                For Each pTaxCodeObj In TaxCodeLO
                    ' The Id of every tax code, active or not, is recorded before the activity
                    ' check.
                    TaxCodeIdLO.Add(pTaxCodeObj.Id)
                    pNam = pTaxCodeObj.Name
                    pRateNdx = -4
                    If pTaxCodeObj.SalesTaxRateList.TaxRateDetail IsNot Nothing Then
                        pRateNdx = pTaxCodeObj.SalesTaxRateList.TaxRateDetail.Count
                    End If
                    If pTaxCodeObj.ActiveSpecified AndAlso pTaxCodeObj.Active AndAlso pTaxCodeObj.SalesTaxRateList.TaxRateDetail IsNot Nothing Then
                        pTaxRateAR = pTaxCodeObj.SalesTaxRateList.TaxRateDetail
                        For Each pSingleTaxRate In pTaxRateAR
                            pNam = pSingleTaxRate.TaxRateRef.name
                            pRateNdx = pSingleTaxRate.TaxRateRef.Value
                            ' TaxRateIDLo and TaxRateLO are used as parallel lists: the position
                            ' of the referenced rate Id in one is the position of the rate object
                            ' in the other. A reference missing from TaxRateIDLo gives an index of
                            ' -1, and the Item call then throws into the Catch below.
                            pNdx2 = TaxRateIDLo.IndexOf(pRateNdx)
                            pTaxRateLO = TaxRateLO.Item(pNdx2)
                            ' pRetB only turns True once a rate detail is reached. With no active
                            ' code carrying details the function returns False without an error,
                            ' and after a later exception it returns False.
                            pRetB = True

                            ' Classification is by rate value. The name stored is the rate
                            ' reference's name and the Id stored is the rate's Id, not the code's.
                            ' A code with several rate details is added once per detail. Rates
                            ' without a specified value are left out of both groups.
                            If pTaxRateLO.RateValueSpecified Then
                                If pTaxRateLO.RateValue <> 0 Then
                                    TaxCodeNonZeroNameLO.Add(pNam) ' add the tax code to arrays
                                    TaxCodeNonZeroLO.Add(pTaxCodeObj) ' add the tax code object to arrays
                                    TaxCodeNoneZeroIdLO.Add(pTaxRateLO.Id)
                                    pMsg = "Load Tax Code AndAlso Rates Non Zero Code name=" & pNam & "/" & pTaxRateLO.Name & " id=" & pTaxRateLO.Id & " Rate=" & pTaxRateLO.RateValue
                                    fnDebug(pMsg, 5, False, True, True, False, False)
                                Else
                                    ' load the zero name lo
                                    TaxCodeZeroNameLO.Add(pNam)
                                    TaxCodeZeroLO.Add(pTaxCodeObj)
                                    TaxCodeZeroIdLO.Add(pTaxRateLO.Id)
                                    pMsg = "Load Tax Code AndAlso Rates Code Zero name=" & pNam & "/" & pTaxRateLO.Name & " id=" & pTaxRateLO.Id & " Rate=" & pTaxRateLO.RateValue
                                    fnDebug(pMsg, 5, False, True, True, False, False)
                                End If
                            End If
                            ' The tax-on-tax order of each detail is copied into the shared field
                            ' D, so after the loop D holds the last value that was specified.
                            If pSingleTaxRate.TaxOnTaxOrderSpecified Then
                                D = pSingleTaxRate.TaxOnTaxOrder
                            End If
                        Next
                    End If
                Next

            End If
        Catch ex As Exception
            ' A failure part-way through leaves the lists holding what was added before the
            ' exception. The method then reports the error and falls through to the summary with
            ' pRetB False.
            Ern = Err.Number : Erd = ex.Message
            pRetB = False
            pOutReason = "Load Tax Code Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            pMsg = Microsoft.VisualBasic.Right$(ex.StackTrace, 20)
            If MyTesting = True Then Stop

            pMsg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, pMsg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True)
        End Try
' The summary lists the size of each code and rate list that exists and sends it to the debug log
' at level 5, together with the result and the reason.
ExitHere:
        pNam = ""
        If TaxCodeLO IsNot Nothing Then
            pNam = " TaxCodes Cnt=" & TaxCodeLO.Count & " "

        End If
        If TaxCodeZeroNameLO IsNot Nothing Then
            pNam = pNam & " TaxCodeZeroName cnt=" & TaxCodeZeroNameLO.Count
        End If
        If TaxCodeNonZeroNameLO IsNot Nothing Then
            pNam = pNam & " TaxCodeNonZeroName cnt=" & TaxCodeNonZeroNameLO.Count
        End If

        If TaxRateLO IsNot Nothing Then
            pNam = pNam & " TaxRates Cnt=" & TaxRateLO.Count & " "
        End If
        If TaxRateZeroNameLO IsNot Nothing Then
            pNam = pNam & " TaxRateZeroName cnt=" & TaxRateZeroNameLO.Count
        End If
        If TaxRateNonZeroNameLO IsNot Nothing Then
            pNam = pNam & " TaxRateNonZeroName cnt=" & TaxRateNonZeroNameLO.Count
        End If

        pMsg = "Load Tax Codes Exit " & pRetB & " " & pOutReason & pNam
        fnDebug(pMsg, 5, False, True, True, False, False)

        Return pRetB
    End Function

End Class
