' Adds or updates inventory, non-inventory, service and assembly item records, choosing the item
' type from a settings-form combo or from the type already held in the form's item arrays.
' PreAddModTheItem is the entry point: if the lookup for the current item fails it hands off to
' PreAddTheItem, and otherwise it calls the modify routine that matches the item's type.
' PreAddTheItem settles the final item name and the tax code, and it returns early if the name is
' already in the item arrays. If not, it calls AddTheItem, which sends the add request for that
' type, stores the returned ListID and EditSequence in globals, counts the addition and records
' the item in the arrays and collection. All three share form-level globals such as Item,
' ThisItemNdx, Desc, ListID, EditSequence and retB.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Data.OleDb
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports Interop
Imports Interop.QBFC16
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports QBOAuthAppLib
Imports Newtonsoft.Json
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Data
Imports System.Web.UI
Imports RestSharp
Imports BRIRORO

Partial Public Class frmMain
    Inherits Form

    Function MakeAddrArray() As Boolean


    End Function
    Function PreAddModTheItem(Optional ByRef pName As String = "", Optional ByRef pTaxable As String = "") As Boolean


        Dim ThisItemListID As String
        Dim EditSeq As String
        Dim SettingsForm As frmSettings = FormSettings
        On Error GoTo ErrorHandler

        ' When ItemQuerySub returns False, the item is treated as absent and the whole add path in
        ' PreAddTheItem runs instead. ThisItemListID and EditSeq from this call are the values
        ' later handed to whichever modify routine is chosen.
        If ItemQuerySub(Item, "", "", "", "",
                     "", "", Nothing, Nothing, Nothing,
                     "", False, ThisItemListID, EditSeq, "",
                     "", True, 100, Nothing, True, False, "") = False Then

            Return PreAddTheItem(pName, pTaxable, "")
        End If

        ' GetThisItemNdx gives -1 when pName is not in the item arrays, and that sends control to
        ' the settings-based branch below.
        ThisItemNdx = GetThisItemNdx(pName, "", True)
        Dim rc As Boolean

        If ThisItemNdx > -1 Then
            ' Only inventory, non-inventory and service types get a modify call. Any other type,
            ' such as an assembly, leaves rc False, so the function returns False.
            If ItemXITypeAR(ThisItemNdx) = ENORItemRet.orirItemInventoryRet Then
                rc = ItemInventoryModSub(ThisItemListID, EditSeq, "", "", "", "", "",
                                  Nothing, "",
                                  "", "")
            Else
                If ItemXITypeAR(ThisItemNdx) = ENORItemRet.orirItemNonInventoryRet Then
                    rc = ItemNonInventoryModSub(ThisItemListID, EditSeq)
                Else
                    If ItemXITypeAR(ThisItemNdx) = ENORItemRet.orirItemServiceRet Then

                        rc = ItemServiceModSub(ThisItemListID, EditSeq, "", "")
                    End If
                End If
            End If
        Else ' the item is not in AR - need  to add it to QBo


            'now add the item to QBo 
            If Strings.Left(SettingsForm.cboTempInvItemType.Text, 1) = "I" Then
                ' The first letter of cboTempInvItemType selects the routine here, for example
                ' "Service" gives S. A blank or unrecognised letter leaves rc False.
                rc = ItemInventoryModSub(ThisItemListID, EditSeq, "", "", "",
                                  "", "", Nothing, "", "", "")
            Else
                If Strings.Left(SettingsForm.cboTempInvItemType.Text, 1) = "N" Then

                    rc = ItemNonInventoryModSub(ThisItemListID, EditSeq)

                Else
                    If Strings.Left(SettingsForm.cboTempInvItemType.Text, 1) = "S" Then

                        rc = ItemServiceModSub(ThisItemListID, EditSeq, "", "")
                    End If
                End If
            End If
        End If

ExitHere:
        PreAddModTheItem = rc
        SettingsForm = Nothing
        Exit Function
ErrorHandler:
        ' The function result is never assigned on this path, so after the dialog it returns
        ' False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Pre Add Mod Item Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting = True Then
            ' In testing mode the code stops in the debugger, and Resume then retries the line
            ' that failed.
            Stop
            Resume
        End If
        DoErrorsNoReturnStd(Msg, ErrorToString(),
          "Click YES to continue, NO to terminate", vbYesNo, 7, False,
           False, True, 1, True)

        Exit Function
    End Function

    Function PreAddTheItem(Optional ByRef pName As String = "", Optional ByRef pTaxable As String = "",
                           Optional ByRef pFrom As String = "") As Boolean

        Dim i As Integer
        Dim ItemOrig As String
        Dim TempStr As String, ClassType As String = ""
        Dim TaxCode As String
        Dim ItemXType As Object = Nothing
        Dim ItemXDItem As Object = Nothing
        Dim AI As String
        Dim AC As String, AA As String
        Dim AC1 As String
        Dim SettingsForm As frmSettings = FormSettings
        On Error GoTo ErrorHandler
        ClassType = ""
        ' The name comes from the global Item unless pName is given. An empty result exits with
        ' False and nothing is added.
        ItemOrig = Item
        If pName <> "" Then ItemOrig = pName
        Call fnDebug("Pre Add the Item item=" & ItemOrig & "/" & pTaxable, 5, False, True, True, False)
        If ItemOrig = "" Then GoTo ExitHere


        ' When option 3 is checked and a parent is chosen, ParentItemGlobal is prefixed once to
        ' the name, for example "P-" and "Bolt" give "P-Bolt". The new name is also written back
        ' to the globals Item and UseItem.
        If FormSettings.lstOptFrmSettingsItem.GetItemChecked(3) = True And (SettingsForm.cboItemsParent.Text <> "") Then
            If Strings.Left(ItemOrig, Len(ParentItemGlobal)) <> ParentItemGlobal And ParentItemGlobal <> "" Then
                ItemOrig = ParentItemGlobal & ItemOrig
                Item = ItemOrig
                UseItem = Item
                TempStr = UCase(ItemOrig)
                ClassType = ParentItemGlobalOrTypeCodeStr
                ' A case-insensitive linear scan over entries 0 to ItemXndx-1 of ItemXFNAR. A
                ' match returns True with ThisItemNdx set, and no add request is sent.
                For i = 0 To ItemXndx - 1
                    If TempStr = UCase(ItemXFNAR(i)) Then
                        PreAddTheItem = True
                        ThisItemNdx = i
                        ClassType = Strings.Left(ParentItemGlobalOrTypeStr, 1)
                        If ParentItemGlobalOrType = 4 Then ' assm
                            ClassType = "A"
                        End If
                        GoTo ExitHere
                    End If
                Next

            End If
        End If
        TaxCode = DefaultNonTaxableSalesTaxCode
        ' An item is taxable when PaySalesTax is above -1 and pTaxable is blank or starts with T or Y.
        If PaySalesTax > -1 And (pTaxable = "" Or UCase(Strings.Left(pTaxable, 1)) = "T" Or UCase(Strings.Left(pTaxable, 1)) = "Y") Then
            TaxCode = DefaultTaxableSalesTaxCode
        Else
            TaxCode = DefaultNonTaxableSalesTaxCode
        End If

        ' This checkbox overrides the taxable choice made just above.
        If FormSettings.chkItemIsNotTaxable.Checked = True Then
            TaxCode = DefaultNonTaxableSalesTaxCode
        End If
        ' Outside the "QB" path, a non-empty value from GetIfThereEither column 6 replaces the tax
        ' code, even after the not-taxable checkbox. The order is default, then checkbox, then
        ' column value.
        If pFrom <> "QB" Then
            GetIfThereEither(TempStr, 6, False, SettingsForm.cboCol, Nothing, False, False, "")
            If TempStr <> "" Then
                TaxCode = TempStr
            End If
        End If

        ' add item
        ListID = ""
        EditSequence = ""
        Call fnDebug("Add the Item Entered ", 5, False, True, True, False)

        ' Each account combo's text goes through B4DLM. AC is the same value as AC1 and is passed
        ' to AddTheItem as both pAC and pAE.
        AI = B4DLM(FormSettings.cboAccntIncome.Text, "", "", Nothing)
        AC1 = B4DLM(FormSettings.cboAccntCOGS.Text, "", "", Nothing)
        AA = B4DLM(FormSettings.cboAccntAsset.Text, "", "", Nothing)
        AC = AC1
        GetIfThereEither(TempStr, 3, False, Nothing, Nothing, False, False, "")

        ' With "ask when not found" checked, nothing is added and PreAddTheItem stays False.
        If FormSettings.chkItemNotFoundAsk.Checked = True Then

        Else

            ' ClassType, when set by the parent option, replaces the combo's letter. An empty
            ' letter skips the add and returns False.
            TempStr = Strings.Left(FormSettings.cboTempInvItemType.Text, 1) ' "" is allowed
            If ClassType <> "" Then
                TempStr = ClassType

            End If
            If TempStr <> "" Then

                ' PriceStr and CostStr are globals filled elsewhere, and they supply the new
                ' item's price and cost.
                PreAddTheItem = AddTheItem(ItemOrig, TempStr, ItemXType, ItemXDItem, AI, AC, AA, AC, PriceStr, CostStr, TaxCode, "", "")
            End If
        End If
        SettingsForm = Nothing

ExitHere:
        Call fnDebug("Pre Add the Item exit " & PreAddTheItem, 5, False, True, True, False)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add The mItem Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturnStd(Msg, "ERROR",
            "Click YES to continue, NO to terminate", vbYesNo, 7, False,
             False, True, 1, True)
        ' Resuming at ExitHere lets the exit debug line log the result, which is False unless the
        ' lookup loop had already matched.
        Resume ExitHere

    End Function
    Function AddTheItem(ByRef pItem As String, ByRef pItemType As String, ByRef pOutOrItemType As ENORItemRet,
                         ByRef pOutObj As Object, ByRef pAI As String, ByRef pAC As String, ByRef pAA As String, ByRef pAE As String, ByRef pPrice As String, ByRef pCost As String, ByRef pTaxCode As String, Optional ByRef pTaxable As String = "", Optional ByRef pMfgNo As String = "") As Boolean
        ' make sure item has a proper type and is reg or sub
        ' on  entry we need fully qualified item name
        Dim rc As String, thisdata As String
        Dim rc1 As Boolean
        Dim oListId As String
        Dim ThisMfgNo As String
        Dim TaxCode As String
        Dim ItemRet As Object
        Dim AccountCollectionName As Object
        Call fnDebug("Pre Add The Item/Type/pTaxCode/Taxable " & pItem & "/" & pItemType & "/" & pTaxCode & "/" & pTaxable, 5, False, True, True, False)
        ' The global MfgNo is used unless pMfgNo is given.
        ThisMfgNo = MfgNo
        If pMfgNo <> "" Then ThisMfgNo = pMfgNo

        thisdata = pItem
        oListId = ""
        sAR = Split(pItem, "")
        sarCnt = UBound(sAR)
        TaxCode = pTaxCode
        ' A tax code is worked out only when none was passed, pTaxable is given and PaySalesTax is
        ' above -1. For example "yes" gives the taxable default and "No" the non-taxable one.
        ' Otherwise pTaxCode is kept, even if it is empty.
        If pTaxCode = "" And pTaxable <> "" Then
            If PaySalesTax > -1 Then
                If UCase(Strings.Left(pTaxable, 1)) = "T" Or UCase(Strings.Left(pTaxable, 1)) = "Y" Then
                    TaxCode = DefaultTaxableSalesTaxCode
                Else
                    TaxCode = DefaultNonTaxableSalesTaxCode
                End If
            End If
        End If
        ' As in PreAddTheItem, the not-taxable checkbox wins over every choice above.
        If FormSettings.chkItemIsNotTaxable.Checked = True Then
            TaxCode = DefaultNonTaxableSalesTaxCode
        End If
        ' construct the description
        On Error GoTo ErrorHandler
        rc = pCost
        rc1 = False
        pOutObj = Nothing

        ' The global Desc is changed only when option 1 is checked, and then option 0 picks the
        ' item name over DescOrig. Otherwise whatever Desc already held is sent.
        If FormSettings.lstOptFrmSettingsItem.GetItemChecked(1) = True Then
            If FormSettings.lstOptFrmSettingsItem.GetItemChecked(0) = True Then
                Desc = pItem
            Else
                Desc = DescOrig
            End If
        End If
        ' The type letter is matched case-insensitively among I, A, N and S. Each branch sets
        ' pOutOrItemType, calls its add routine and copies Response.Detail into both a
        ' type-specific global and pOutObj.
        If UCase(Strings.Left(pItemType, 1)) = "I" Then
            pOutOrItemType = ENORItemRet.orirItemInventoryRet
            rc1 = ItemInventoryAddSub(thisdata, "", Desc, pPrice, pAI, pAC, pAA, TaxCode, pCost, ThisMfgNo)
            ' A False result with retB equal to vbCancel ends the function at once with False, and
            ' the failure dialog below is skipped.
            If rc1 = False And retB = vbCancel Then Exit Function
            ItemInventoryRet = Response.Detail
            pOutObj = ItemInventoryRet
        Else
            If UCase(Strings.Left(pItemType, 1)) = "A" Then
                pOutOrItemType = ENORItemRet.orirItemInventoryAssemblyRet
                rc1 = ItemInventoryAssemblyAddSub(thisdata, oListId, Desc, pPrice, pAI, pAC, pAA, TaxCode,
                                           pCost, True, True, False)
                If rc1 = False And retB = vbCancel Then Exit Function
                ItemInventoryAssemblyRet = Response.Detail
                pOutObj = ItemInventoryAssemblyRet
            Else
                If UCase(Strings.Left(pItemType, 1)) = "N" Then
                    pOutOrItemType = ENORItemRet.orirItemNonInventoryRet
                    ' Non-inventory and service adds receive pAE, while inventory and assembly
                    ' adds receive pAC.
                    rc1 = ItemNonInventoryAddSub(thisdata, oListId, Desc, pPrice, pAI, pAE, TaxCode, pCost, ThisMfgNo)
                    If rc1 = False And retB = vbCancel Then Exit Function
                    ItemNonInventoryRet = Response.Detail
                    pOutObj = ItemNonInventoryRet
                Else
                    If UCase(Strings.Left(pItemType, 1)) = "S" Then
                        pOutOrItemType = ENORItemRet.orirItemServiceRet
                        rc1 = ItemServiceAddSub(thisdata, Desc, pPrice, pAI, pAE, oListId, TaxCode, pCost)
                        If rc1 = False And retB = vbCancel Then Exit Function
                        ItemServiceRet = Response.Detail
                        pOutObj = ItemServiceRet
                    Else
                        Msg = "Unknown Item Type in Pre Add The Item=" & pItemType
                        ' For an unknown letter the user can continue or cancel, but either way
                        ' rc1 is False, so the failure handling below also runs.
                        DoErrorsNoReturnStdCancel(Msg, ErrorToString(),
                     "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False,
                      False, True, 1, True)
                        If retB = vbCancel Then
                            lblMsg.Text = "Operation Canceled (DTIA5332)"
                        End If
                        rc1 = False
                    End If
                End If
            End If
        End If
        If rc1 = False Then

            If rc1 = False And retB = vbCancel Then Exit Function
            ' The message includes the record number being worked on and the service's StatusCode
            ' and StatusMessage. Every exit from this branch returns False.
            Msg = "Add Item failed rec#=" & InCntWorkingOn & " " & pItem & vbCrLf & StatusCode & " " & StatusMessage
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & pItem & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False,
                             True,
                             False)
            If retB = vbCancel Then
                lblMsg.Text = "Operation Stopped (DTIA5341)"
                Exit Function
            End If
            Exit Function
        Else
            If rc1 = True Then
                rc = ""
                If pOutObj Is Nothing Then
                    lblMsg.Text = "Do The Item Add - pOutObj Is nothing " & pItem
                    fnDebug(lblMsg.Text, 5, False, True, True, False)
                Else
                    ' rc is reused here to hold the new ListID read from the returned object.
                    rc = pOutObj.ListID.getValue

                End If
                ' The added-items counter is increased even when pOutObj is Nothing.
                TheCountsAR(ItemsAddedEn) = TheCountsAR(ItemsAddedEn) + 1
                ItemRet = Response.Detail ' item returns
                If ItemRet IsNot Nothing Then
                    ' The globals ListID and EditSequence are set from Response.Detail before the
                    ' item is recorded in the arrays and collection. DoWriteLog then logs whatever
                    ' ListID holds.
                    ListID = ItemRet.ListID.getValue
                    EditSequence = ItemRet.EditSequence.getValue

                    rc1 = AddItemToARandCollection(pItem, AccountCollectionName, pOutObj, pOutOrItemType, -9999)
                End If

                DoWriteLog(thisdata, "", "", "", "Item", ListID, Nothing, "Added")
            End If
        End If
ExitHere:
        ' Only a successful add reaches this line with True.
        AddTheItem = rc1
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Pre Add The Item Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(),
            "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False,
             False, True, 1, True)
        ' The result is never assigned on this path, so the function returns False whatever the
        ' user clicks.
        If retB = vbCancel Then
            lblMsg.Text = "Operation Stopped(5359)"
        End If
    End Function
End Class
