' Wraps two QuickBooks Online lookups, items and employees, behind a common signature of out
' parameters, a Collection and a string array. Each function resets its outputs, opens the session
' with QBOpen, and hands the search to a QBAPIV3Cl query function. It then copies each returned
' object into pCol and its name into pAR, and sets pOutRetObj to the last object. Results also
' stay in shared fields (QBAPIV3Cl.ItemServiceRetList, EmployeeRetList), so each later call
' replaces them. Errors go to an Err_ handler that logs them, fills pOutReason and reports through
' DoErrorsNoReturn.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Web
Imports Intuit.Ipp.GlobalTaxService
Partial Public Class QBCommonCL


    ''' <summary>
    ''' Rebuilt on each EmployeeQuerySub call from the Id or name criteria, but the API call itself
    ''' receives pName and pListID directly.
    ''' </summary>
    Public EmployeeQuery As Employee 'QBO Employee Object used by all Employee Query procedures
    ''' <summary>
    ''' Holds the list from the most recent employee query; because it is shared, each call replaces
    ''' it.
    ''' </summary>
    Public EmployeeRetList As List(Of Employee)


    Public Function ItemServiceQuerySub(Optional ByRef pItem As Object = "", Optional ByRef pActive As Object = 1, Optional ByRef pFromModDate As Object = "",
    Optional ByRef pToModDate As Object = "", Optional ByRef pFromCreatedDate As Object = "", Optional ByRef pToCreatedDate As Object = "",
    Optional ByRef pItemType As Object = "", Optional ByRef pListIDAR As Object = "",
    Optional ByRef pListID As Object = "", Optional ByRef pReportErr As Object = False,
    Optional ByRef pCol As Collection = Nothing,
    Optional ByRef pAR As Object = Nothing,
    Optional ByRef pOutRetObj As Object = Nothing,
    Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_
        ' Outputs are reset first, so a failed or empty search leaves pCol empty, pOutRetObj
        ' Nothing and pAR with one empty slot.
        pOutReason = ""
        fnDebug("Item Service QuerySub entered " & pItem, 5, False, True, True, False, False)
        CollectionClear(pCol)
        pOutRetObj = Nothing
        Dim Itemcnt As Integer = 0
        Dim ItemIndx As Integer = 0
        ReDim pAR(Itemcnt)

        Call QBOpen("", True, False, "", False, True, "XML", "")
        Dim ItemServiceQuery As New Intuit.Ipp.Data.Item

        Dim I As Integer = Len(pItem)


        ' Only pItem, pListID and pOutReason come from the caller; every other argument is a fixed
        ' value. The result lands in the shared ItemServiceRetList.
        QBAPIV3Cl.ItemServiceRetList = QBAPIV3Cl.QBAPIItemQuerySub(pItem, pListID, "",
                                               False, -1, "",
                                                Nothing,
                                                True, True, False,
                                                -4, "", "", False,
                                               "", False, Nothing,
                                                0,
                                               -33, -3, Nothing,
                                                Nothing, False,
                                               "", "", "", "", "", "", "", "", "", "", False, "", pOutReason)

        Response = ResponseMsgSetD.ResponseList(0)

        ' A non-Nothing list returns True even when it holds zero items.
        If Not (QBAPIV3Cl.ItemServiceRetList Is Nothing) Then
            ItemServiceQuerySub = True

            Itemcnt = QBAPIV3Cl.ItemServiceRetList.Count
            ' ReDim takes an upper bound, so Count items give Count+1 slots: with 3 items, pAR(0)
            ' to pAR(2) hold names and pAR(3) stays empty.
            ReDim pAR(Itemcnt)
            ' The loop variable is the shared QBAPIV3Cl.ItemServiceRet, so after the loop it holds
            ' the last item, as pOutRetObj does. pCol must be an instance here, or Add raises and
            ' the handler runs.
            For Each QBAPIV3Cl.ItemServiceRet In QBAPIV3Cl.ItemServiceRetList
                pCol.Add(QBAPIV3Cl.ItemServiceRet)
                pAR(ItemIndx) = QBAPIV3Cl.ItemServiceRet.FullyQualifiedName
                ItemIndx = ItemIndx + 1
                pOutRetObj = QBAPIV3Cl.ItemServiceRet

            Next
        End If
ExitIQ:
        fnDebug("Item Service Query Sub Exit " & ItemServiceQuerySub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
Err_:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item Service Query sub err=" & Ern & " hex (" & Hex(Ern) & ") " & Erd


        ' In testing mode, Stop breaks into the debugger and Resume retries the failing statement.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If

        ' This error is ignored and execution continues with the next statement.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        Select Case Ern

            Case Else
                fnDebug(Msg, 5, False, True, True, False, False)
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Select
        ' Leaves through ExitIQ so the exit is logged; the result stays False unless the list had
        ' already been found.
        Resume ExitIQ

    End Function

    Public Function EmployeeQuerySub(Optional pName As String = "", Optional pMatchCriterion As Object = "",
    Optional ByVal pListID As String = "",
    Optional pActive As ENActiveStatus = ENActiveStatus.asAll,
    Optional ByRef pCol As Collection = Nothing,
    Optional ByRef pAR() As String = Nothing,
    Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 100,
    Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "",
    Optional ByVal pToModDate As String = "",
    Optional ByVal pToModTime As String = "",
    Optional ByRef pOutRetObj As Employee = Nothing,
    Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim EmployeeCount, I, J, ECount As Integer
        Dim Emp As Employee

        Dim Nam As String

        On Error GoTo Err_
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        pOutRetObj = Nothing

        fnDebug("Employee Query Sub Entered" & pName, 5, False, True, True, False, False)
        WhereAt = "VQS INIT"
        Dim Iter As Boolean = False

        If pUseIteration Then
            If Not DoingQBOE Then
                If pIterationMax <> 0 Then
                    If pName = "" Then
                        If pListID = "" Then
                            Iter = True
                        End If
                    End If
                End If
            End If
        End If
        CollectionClear(pCol)
        ReDim pAR(0)
        Call QBOpen("", True, False, "", False, True, "XML", "")

        EmployeeQuery = New Employee

        ' An Id takes precedence over a name, and a non-empty pMatchCriterion leaves the name
        ' unset.
        If pListID <> "" Then  'if pListID is there just use it
            EmployeeQuery.Id = pListID

        Else
            If pName <> "" Then
                If Len(pMatchCriterion) > 0 Then
                    'Not Implemented
                Else

                    EmployeeQuery.FullyQualifiedName = pName

                End If
            End If
        End If

        ' Clearing Iter makes both exit checks fire, so the While loop runs exactly once, whatever
        ' pUseIteration and pIterationMax say.
        Iter = False
        Dim FirstIndx As Integer = 1

        If (Len(pName) = 0) Then
            If (pListID = "") Then
            End If
        End If
6:
        Dim EmployeeCntr As Integer = 0
        Dim EmployeeRet As Intuit.Ipp.Data.Employee

        Dim Let_right As Boolean


        While FirstIndx <> 0
            EmployeeRetList = QBAPIV3Cl.QBAPIEmployeeQuerySub(pName, pListID, "", Nothing, "", pOutReason)

            If Not EmployeeRetList Is Nothing AndAlso EmployeeRetList.Count > 0 Then
                ' Count items give Count+1 slots in pAR, and the last slot stays empty.
                ReDim pAR(EmployeeRetList.Count)
                For Each EmployeeRet In EmployeeRetList
                    EmployeeCntr = EmployeeCntr + 1
                    EmployeeQuerySub = True


                    ' J starts at 0 and advances once per pass, so this re-reads the same item For
                    ' Each just yielded, in the same order.
                    EmployeeRet = EmployeeRetList.Item(J)


                    ' Errors from reading CompanyName are swallowed; Nam is then overwritten with
                    ' FullyQualifiedName, so pAR receives the full name.
                    On Error Resume Next
                    Nam = EmployeeRet.FullyQualifiedName
                    If Not (EmployeeRet.CompanyName Is Nothing) Then
                        Nam = EmployeeRet.CompanyName
                    End If


                    On Error GoTo Err_

                    Nam = EmployeeRet.FullyQualifiedName
                    pCol.Add(EmployeeRet)
                    pAR(J) = Nam
                    ' Id and SyncToken are overwritten on each pass, so they come from the last
                    ' employee; with a single match by Id or name, they describe that employee.
                    pOutListID = EmployeeRet.Id
                    pOutEditSequence = EmployeeRet.SyncToken


                    pOutRetObj = EmployeeRet
                    J = J + 1

                Next
                If Iter Then
                Else
                    Exit While
                End If
            Else
                fnDebug("Employee Query Sub nothing from QuickBooks", 5, False, True, True, False, False)
            End If
            If Iter = False Then
                Exit While
            End If
        End While
        fnDebug("Employee Query Sub sub exit " & EmployeeQuerySub & " " & pOutReason & " Count=" & EmployeeCntr, 5, False, True, True, False, False)

        Exit Function
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Employee Query Sub Err=" & Ern & " " & Erd
        ' This error is skipped, so the loop continues before any logging.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        If QBAPIV3Cl.MyTesting Then
            Stop
            If Ern = qbErrNotInVer Then
                Resume Next
            End If
            ' In testing mode, Resume retries the statement that failed.
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False, False)

        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        pOutReason = Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        ' Let_right is never assigned, so an error returns False even if employees were already
        ' collected.
        Return Let_right

    End Function


End Class
