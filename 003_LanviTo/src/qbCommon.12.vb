' Fills in a QuickBooks charge request through the QBFC library and, when asked, sends it. The
' charge header is built by ChargeAddSub, and this routine then sets the item fields on the shared
' ChargeAdd request. A module-level Doing flag marks a pending line, so a later call with pClear
' False keeps that header. The bUseQBFC switch, the WhereAT progress markers and the error state
' are also module-level.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16
Imports System.Xml
Imports ErrorMsgProcessing
Imports MiscSupport
Partial Module qbCommon


    Public Function ChargeLineAddSub(pName As String, ByRef pItem As String,
        ByRef pQty As String, Optional ByRef pPrice As String = "",
        Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "",
        Optional ByRef pDate As Object = "", Optional ByRef pBilledDate As String = "",
        Optional ByRef pMemo As Object = "", Optional ByRef pPending As Object = "",
        Optional ByRef pListID As Object = "", Optional ByRef pTemplate As Object = "",
        Optional ByRef pTemplateListid As Object = "", Optional ByRef pClass As Object = "",
        Optional ByRef pToPrint As Object = "", Optional ByRef pToEmail As Object = "",
        Optional ByRef pMsg As Object = "", Optional ByRef pBAddrAR As Object = Nothing,
        Optional ByRef pSAddrAR As Object = Nothing, Optional ByRef pPO As Object = "",
        Optional ByRef pRefNo As Object = "", Optional ByRef pShipMethod As Object = "",
        Optional ByRef pFOB As Object = "", Optional ByRef pTerms As Object = "",
        Optional ByRef pDueDate As Object = "", Optional ByRef pAccntAR As Object = "",
        Optional ByRef pAccnt As String = "", Optional ByRef pClear As Boolean = True,
        Optional ByRef pDoNow As Boolean = True, Optional ByRef pUOM As String = "",
        Optional ByRef pUOMListID As String = "") As Boolean

        On Error GoTo ErrHandler
        Dim FromDateStr As String
        Dim pPendingObj As Object

        fnDebug("Charge Add Sub Entered ", 5, False, True, True, False)
        WhereAT = "IAS, 111"
        ' Without QBFC the function exits at once and returns False, so nothing is built or sent.
        If bUseQBFC = False Then
            fnDebug("FINDME FINDME - DOING XML", 5, False, True, True, False)
            Exit Function
        End If
        pPendingObj = pPending
        WhereAT = "IAS, 1222"

        ' A new header is built when pClear is True or when the last step was not a line add; if
        ' that fails, the function returns False.
        If pClear = True Or Doing <> "L" Then
            If ChargeAddSub(pName, Item, QtyStr, PriceStr, LineAmtStr, "", pDate, pBilledDate, pMemo, pPending, pListID, "", "", pClass, "", "", pMsg, Nothing, Nothing, "", pRefNo, "", "", "", pDueDate, pAccntAR, "", True, False, "", "") = False Then
                Exit Function
            End If
        End If

        ' Setting Doing to "L" lets the next call with pClear False reuse the current header.
        Doing = "L"
        QBSetVal(ChargeAdd.DueDate, pDueDate, False, False, False, "")

        QBSetVal(ChargeAdd.Quantity, pQty, False, False, False, "")
        QBSetVal(ChargeAdd.Amount, pAmt, True, False, False, "")
        QBSetVal(ChargeAdd.Rate, pPrice, False, False, False, "")
        QBSetVal(ChargeAdd.UnitOfMeasure, pUOM, False, False, False, "")
        QBSetValFN(ChargeAdd.ItemRef, pItem)
        QBSetValFN(ChargeAdd.OverrideItemAccountRef, pAccnt)
        FromDateStr = ""
        ' The billed date is passed through QBFixDate only when one is given; an empty string
        ' leaves the field unset.
        If pBilledDate <> "" Then
            FromDateStr = QBFixDate(pBilledDate)
            QBSetVal(ChargeAdd.BilledDate, FromDateStr, False, False, False, "")
        End If
        ' With pDoNow False, the filled request stays unsent and True is returned, so a later call
        ' can send it.
        If pDoNow = False Then
            Return True
        End If

        ' The request's success becomes this function's result.
        ChargeLineAddSub = qbDoRequest("Charge Add", False, Nothing, Nothing, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")

        Exit Function

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Charge Add Sub Err=" & Ern & " " & Erd

        ' Errors for fields that are unsupported or missing in the SDK version are only logged,
        ' and Resume Next skips that field.
        If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then
            fnDebug(Msg, 5, False, True, True, False)
            Resume Next
        End If

        ' In testing mode, execution stops in the debugger and Resume retries the failing line.
        ' Other errors go to DoErrorsNoReturn.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, ErrorToString(), "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function

End Module
