' Builds QuickBooks Online Line objects from the Intuit IPP data types and appends each one to a
' list the caller owns. Each call adds one line, for either a sales document or a purchase order.
' The sales routine finds the item from a passed Item object, the shipping constant, or the shared
' item cache arrays. It then fills either a GroupLineDetail or a SalesItemLineDetail and returns
' resolved names, ids and the group flag through its ByRef parameters. The purchase order routine
' builds its own service context through QBAPIHouseKeeper and looks up the item and class with
' name queries instead of the cache. Option Compare Text makes every = and <> string test here
' ignore case, and a Nothing string compares equal to an empty one.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

#Region "Class Lookups"
    ''----------------------------------------------   

#End Region

#Region "QBAPI Lines add"
    '--------------------------------------------------------------------
    '-- US QBAPIAddSalesLine() - MODIFIED 20170522
    '-- Treat = Nothing as not submitted
    '-- Always take price first
    '-- If GROUP item , AND DetailType=SalesItemLineDetail  then treate as GroupLineDetail
    Public Shared Function QBAPIAddSalesLine(ByRef pItemObj As Intuit.Ipp.Data.Item, ByRef plineAR As List(Of Intuit.Ipp.Data.Line), _
                                                 Optional ByVal pItemName As String = "", Optional ByRef pOutInItemId As String = "", Optional ByVal pDesc As String = "", _
                                                  Optional ByVal pUnitPrice As String = "", Optional ByVal pQty As String = Nothing, _
                                                   Optional ByVal pAmt As String = Nothing, Optional ByVal pRatePercentNotUsed As String = Nothing, _
                                                  Optional ByVal pTaxCode As String = "", Optional ByRef pOutInTaxCodeId As String = "", Optional ByVal pTaxableStr As String = "", _
                                                  Optional ByVal pServiceDate As String = Nothing, Optional ByVal pClass As String = Nothing, Optional ByVal pClassID As String = Nothing, _
                                                   Optional ByVal pMarkUpPercentBase As String = Nothing, Optional ByVal pMarkUpValue As String = Nothing, _
                                                   Optional ByVal pMarkUpPC As String = Nothing, Optional ByVal pMarkUpPriceLevel As String = Nothing, _
                                                   Optional ByVal pClear As Boolean = False, _
                                                   Optional ByVal pSKU As String = "", Optional ByRef pOutInIsGroup As Boolean = False, _
                                                  Optional ByVal pAmtIncludesTax As Boolean = False, _
                                                 Optional ByRef pOutReason As String = "") As Boolean

        ' RetBool stays False until a line is appended, so each GoTo ExitFunc that does not set it
        ' first reports failure.
        Dim RetBool As Boolean = False
        ' taxct is reused as a scratch index for both the tax code lookup and the class lookup
        ' below.
        Dim taxct As Integer = 0
        Dim DoingTaxes As Boolean = False
        Dim dateval As DateTime
        ''
        Dim realmId As String = ""
        Dim accessToken As String = ""
        Dim AccessTokenSecret As String = ""
        Dim ConsumerKey As String = ""
        Dim ConsumerKeySecret As String = ""
        ''
        Dim dataSvc As DataService = Nothing
        ''
        pOutReason = ""
        ''----------------------------
        ''-- NEW CODE
        Dim xQty, xPrice, xAmt As Decimal
        ' One Line and both detail objects are created up front; only one detail is attached at
        ' the end, chosen by the final value of pOutInIsGroup.
        Dim oLine As New Line
        Dim oItemLineDetail As New SalesItemLineDetail
        Dim oGroupLineDetail As New GroupLineDetail
        Dim WhatCalled As String
        ''----------------------------
        Try
            ''----------------------------
            WhatCalled = "AB API Add Sales Line Entered item=" & pItemName & " id=" & pOutInItemId & " Desc=" & pDesc & " TaxCode=" & pTaxCode & " Taxable=" & pTaxableStr & " class=" & pClass & "///" & pClassID & " IncTax=" & pAmtIncludesTax
            CommonStubNew.fnDebug(WhatCalled, 5, False, True, True, False, False)
            ''----------------------------

            ''----------------------------
            If (ThisIsAWebApp = True) Then
                ''----------------------------
                realmId = GetMyRestProfile().RealmId
                ' In a web app the shared theContext is built by QBAPIHouseKeeper on first use and
                ' reused afterwards; if that fails, the call returns False with the housekeeper's
                ' reason.
                If (theContext Is Nothing) Then If (QBAPIHouseKeeper(realmId, accessToken, AccessTokenSecret, ConsumerKey, ConsumerKeySecret, theContext, dataSvc, False, Nothing, pOutReason) = False) Then GoTo ExitFunc
            End If

            ''-----------------------------
            If (pClear Or plineAR Is Nothing) Then
                WhatCalled = "pLinear was nothing - creating now "
                CommonStubNew.fnDebug(WhatCalled, 5, False, True, True, False, False)
                ' pClear starts a fresh list and drops lines added by earlier calls; because the
                ' list is ByRef, the caller's variable now refers to the new list.
                plineAR = New List(Of Intuit.Ipp.Data.Line)()
            End If
            ''--------------------------------------
            ''-- set up accumulators
            xQty = 0
            xPrice = 0 ''-- this is the UNIT PRICE
            xAmt = 0 ''-- this is gonna hava dollar total 

            ''----------------------------
            oLine.Description = pDesc

            ''----------------------------
            ''-- Do prior lookup for item
            If (pItemObj IsNot Nothing) Then
                ''-- ABAPI 20180309 - we can be a group now UNLESS group detail - then it is the group
                If (pOutInIsGroup) Then ''-- set item ref as a group
                    ' A passed Item object takes priority over every other identifier; its Id is
                    ' used, but the reference name comes from pItemName, and ThisItemNdx is not
                    ' updated on this path.
                    oGroupLineDetail.GroupItemRef = New ReferenceType() With {.name = pItemName, .Value = pItemObj.Id}
                Else
                    oItemLineDetail.ItemRef = New ReferenceType() With {.name = pItemName, .Value = pItemObj.Id}
                End If
                CommonStubNew.WhereAt = "Item Obj used "
            ElseIf (UCase(pItemName) = SHIPPING_ITEM_ID) Then
                ' The shipping constant serves as both the name test and the item id, with no
                ' cache lookup; pOutInItemId carries it back to the caller.
                oLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                pOutInItemId = SHIPPING_ITEM_ID
                oItemLineDetail.ItemRef = New ReferenceType() With {.name = pItemName, .Value = SHIPPING_ITEM_ID}
            ElseIf (pOutInItemId <> "" Or pItemName <> "" Or pDesc <> "" Or pAmt <> "" Or pUnitPrice <> "" Or pSKU <> "") Then
                Dim qs1 As New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
                ' This holds when only a description was given, because string concatenation
                ' treats Nothing as empty. The result is a description-only line and True.
                If (Trim(pItemName + pOutInItemId + pAmt + pUnitPrice + pSKU) = "") Then
                    Dim oDescLine2 As New DescriptionLineDetail()
                    oLine.Description = pDesc
                    If (pOutInIsGroup) Then
                        oLine.DetailType = LineDetailTypeEnum.GroupLineDetail
                    Else
                        oLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                    End If
                    oLine.AnyIntuitObject = oDescLine2
                    ' The final DetailType is DescriptionLineDetail, which matches the
                    ' DescriptionLineDetail object attached; the group or sales choice just above
                    ' is replaced.
                    oLine.DetailType = LineDetailTypeEnum.DescriptionLineDetail
                    oLine.DetailTypeSpecified = True
                    Call plineAR.Add(oLine)
                    RetBool = True
                    GoTo ExitFunc
                End If
                If (pItemName <> "" Or pOutInItemId <> "") Then
                    ' Looks the item up by name or id in the shared ItemCollection cache. The
                    ' returned index addresses the parallel ItemX arrays and stays in ThisItemNdx
                    ' for the service quantity rule below.
                    ThisItemNdx = GetThisItemNdx(pItemName, -4, pOutInItemId, False, Nothing, Nothing, Nothing, True, ItemCollection, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, True)
                    If (ThisItemNdx < 0) Then  ''---- OK NOW WHAT
                        ' An unknown item returns False without adding any line.
                        pOutReason = "Item Not found " & pItemName
                        GoTo ExitFunc
                    Else ''---- We found the SKU in cache 
                        ' A cached group item turns the call into a group line even if the caller
                        ' passed False, and the caller sees this through the ByRef flag.
                        If (ItemXTypeAR(ThisItemNdx) = ItemTypeEnum.Group) Then pOutInIsGroup = True
                        ' The cached full name and id replace the passed values, so the caller
                        ' gets these values back.
                        pItemName = ItemXFNAR(ThisItemNdx)
                        pOutInItemId = ItemXIDAR(ThisItemNdx)
                        If (pOutInIsGroup) Then
                            oGroupLineDetail.GroupItemRef = New ReferenceType() With {.name = pItemName, .Value = pOutInItemId}
                        Else
                            oItemLineDetail.ItemRef = New ReferenceType() With {.name = pItemName, .Value = pOutInItemId}
                        End If
                        ''-- fix 20120918
                        Call QBSetVal(oLine.Description, pDesc, False, False, False, True, False, -4, "")
                    End If
                End If
            ElseIf (pAmt <> "" And pUnitPrice <> "") Then
                Dim oDescLine2 As New DescriptionLineDetail()
                oLine.Description = pDesc
                If (pOutInIsGroup) Then
                    oLine.DetailType = LineDetailTypeEnum.GroupLineDetail
                Else
                    oLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                End If
                oLine.AnyIntuitObject = oDescLine2
                oLine.DetailType = LineDetailTypeEnum.DescriptionLineDetail
                oLine.DetailTypeSpecified = True
                Call plineAR.Add(oLine)
                RetBool = True
                pOutReason = "QAASL, No data desc line created"
                GoTo ExitFunc
            ElseIf (pAmt <> "") Then
                Dim oDescLine2 As New DescriptionLineDetail()
                oLine.Description = pDesc
                If (pOutInIsGroup) Then
                    oLine.DetailType = LineDetailTypeEnum.GroupLineDetail
                Else
                    oLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                End If
                oLine.AnyIntuitObject = oDescLine2
                oLine.DetailType = LineDetailTypeEnum.DescriptionLineDetail
                oLine.DetailTypeSpecified = True
                Call plineAR.Add(oLine)
                RetBool = True
                pOutReason = "QAASL, No data desc line created"
                GoTo ExitFunc
            Else
                ' Every identifying field is empty in this branch, so the test holds and an empty
                ' description line is still appended with True.
                If (Trim(pItemName + pOutInItemId + pAmt + pUnitPrice) = "") Then
                    Dim oDescLine2 As New DescriptionLineDetail()
                    oLine.Description = pDesc
                    oLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                    oLine.AnyIntuitObject = oDescLine2
                    oLine.DetailType = LineDetailTypeEnum.DescriptionLineDetail
                    oLine.DetailTypeSpecified = True
                    Call plineAR.Add(oLine)
                    RetBool = True
                    GoTo ExitFunc
                End If
            End If

            ''----------------------------
            ''-- Set up the line as a sale
            CommonStubNew.WhereAt = "Doing Invoice line add item=" & pItemName & " Have item "

            ''-----------------------------
            ''-- Set up the line as a sale
            If (pOutInIsGroup) Then
                ' Only lines backed by an item reach this point; the detail type must match the
                ' detail object attached at the end.
                oLine.DetailType = LineDetailTypeEnum.GroupLineDetail
            Else
                oLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
            End If
            oLine.DetailTypeSpecified = True

            ''-----------------------------
            ''---- IF Item is service then QTY is 1 if nothing is given
            If (ThisItemNdx > -1) Then
                If (ItemXTypeAR(ThisItemNdx) = ItemTypeEnum.Service) Then
                    If (pQty = "") Then
                        WhatCalled = "AB API Add Sales Line qty blank " & pItemName & "/" & pOutInItemId
                        CommonStubNew.fnDebug(WhatCalled, 5, False, True, True, False, False)
                        pQty = "1"
                    End If
                End If
            End If

            ''-----------------------------
            If (pOutInIsGroup) Then
                ''-----------------------------
                If (Not String.IsNullOrEmpty(pQty) AndAlso Decimal.TryParse(pQty, xQty)) Then
                    ' Group lines carry only a quantity. A parsed pUnitPrice is not stored on the
                    ' group detail but still sets xPrice, which is used for the amount below.
                    oGroupLineDetail.Quantity = xQty
                    oGroupLineDetail.QuantitySpecified = True
                End If

                ''-----------------------------
                ''-- Unit Price - does NOT apply to groups
                If (Not String.IsNullOrEmpty(pUnitPrice) AndAlso Decimal.TryParse(pUnitPrice, xPrice)) Then
                End If
            Else
                ''-----------------------------
                ''-- Quantity - does NOT apply to groups
                If (Not String.IsNullOrEmpty(pQty) AndAlso Decimal.TryParse(pQty, xQty)) Then
                    ' A quantity that fails to parse leaves xQty at 0 and sets no Qty on the
                    ' detail.
                    oItemLineDetail.Qty = xQty
                    oItemLineDetail.QtySpecified = True
                End If

                ''-----------------------------
                ''-- Unit Price - does NOT apply to groups
                If (Not String.IsNullOrEmpty(pUnitPrice) AndAlso Decimal.TryParse(pUnitPrice, xPrice)) Then
                    ' The unit price goes into the AnyIntuitObject choice slot, and
                    ' ItemElementName marks which choice that slot holds.
                    oItemLineDetail.AnyIntuitObject = xPrice
                    oItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice
                End If
            End If

            ''-----------------------------
            If (pQty = "") Then
                ' A blank quantity defaults to 1 for the amount calculation only; Qty on the
                ' detail stays unset unless the service rule above already supplied it.
                pQty = "1"
                xQty = 1
            End If

            ''-----------------------------
            ''-- Amount, use input amount else calculate 
            If (pAmt = "") Then
                ' With neither an amount nor a price there is nothing to compute, so this returns
                ' False at once and skips the exit log.
                If (pAmt = "" And pUnitPrice = "") Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                ' Example: pQty "3" and pUnitPrice "2.50" give Amount 7.50. A blank pQty with
                ' price "4" gives 4.00. An unparsable pQty gives 0.
                xAmt = xQty * xPrice
                oLine.Amount = xAmt
                oLine.AmountSpecified = True
                '-- ELSE IF NOT PARSED - then set @ price
            ElseIf (Decimal.TryParse(pAmt, xAmt)) Then
                ' An explicit amount takes priority over quantity times price, even if they
                ' differ: qty 2 at 5 with pAmt "12" gives 12.
                oLine.Amount = xAmt
                oLine.AmountSpecified = True
            Else
                taxct = 2  ''-- no @ price
                ' The line is still built and added without an Amount; later steps may replace
                ' this reason text.
                pOutReason = "Invalid Amt " + pAmt
            End If
            ''-----------------------------

            ''-----------------------------
            If (pAmtIncludesTax = True) Then
                ' The amount worked out above is used. This is set on the item detail
                ' only, so group lines drop it.
                oItemLineDetail.TaxInclusiveAmt = xAmt
                ' If pAmt failed to parse, TryParse has left xAmt at 0, so the tax-inclusive
                ' amount is 0.
                oItemLineDetail.TaxInclusiveAmtSpecified = True
            End If

            ''-----------------------------
            CommonStubNew.WhereAt = "Invoice Do Taxes"
            ''-----------------------------
            ''-- Handle taxes, either TaxCode
            If (pTaxCode <> "" Or pOutInTaxCodeId <> "") Then
                ' Outside the US the tax code name and id are resolved from cached arrays. In the
                ' US only the passed code string is sent as the reference value.
                If (QBCountry <> "US") Then
                    '-- call is made for the value
                    taxct = GetTaxCodeNdx(pTaxCode, False, pOutInTaxCodeId, pOutReason)
                    If (pOutInTaxCodeId = "") Then ''
                        If (TaxCodeNdx < 0) Then
                            Dim ss As List(Of TaxCode) = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
                            If (Not CommonStubNew.aIsNothingOrEmpty(ss, "")) Then
                                ''-- wow wut, probly other than what call asks for
                                taxct = taxct
                            Else
                                taxct = taxct
                            End If
                        End If
                        If (taxct > -1) Then
                            ' Both the id and the name are written back, and the id reaches the
                            ' caller through the ByRef parameter.
                            pOutInTaxCodeId = TaxCodeIDAR(taxct)
                            pTaxCode = TaxCodeAR(taxct)
                        Else
                            ' A tax code that cannot be resolved returns False and adds no line.
                            pOutReason = "Tax Code not found " & pTaxCode
                            GoTo ExitFunc
                        End If
                    End If
                    If (pOutInTaxCodeId <> "") Then
                        ' Group lines get no tax reference; the tax code, class and service date
                        ' are set only on the item detail.
                        If (Not pOutInIsGroup) Then oItemLineDetail.TaxCodeRef = New ReferenceType() With {.name = pTaxCode, .Value = pOutInTaxCodeId}
                    End If
                Else
                    ''-- Well this works for complex - don't know about auth so will require another call
                    If (Not pOutInIsGroup) Then oItemLineDetail.TaxCodeRef = New ReferenceType() With {.Value = pTaxCode}
                    ''-- HOWEVER - some things require that both name and id are present so maybe this later
                    ''--   THIS MEANS a taxcode query and define
                End If
            End If
            ''-----------------------------

            ''-----------------------------
            If (pTaxableStr <> "") Then
            End If
            ''-----------------------------

            ''-----------------------------
            ''-- NOTE - NOT a SERVICE TYPE
            If (Not String.IsNullOrEmpty(pServiceDate) AndAlso DateTime.TryParse(pServiceDate, dateval)) Then
                pOutReason = "Invoice Do Service Date"
                ' The service date lives only on the item detail. pOutReason serves as a progress
                ' marker here, so a successful call can return this text.
                oItemLineDetail.ServiceDate = dateval
                oItemLineDetail.ServiceDateSpecified = True
            End If

            ''-----------------------------
            CommonStubNew.WhereAt = "Do Class"
            ''-- 20180117 - retain passed value
            If (pClass <> "" Or pClassID <> "") Then
                If (pClass = "" Or pClassID = "") Then
                    ' When only the class name or only the class id is given, the other is filled
                    ' from the class cache arrays. When both are given, they are used as passed
                    ' without a check.
                    taxct = GetClassNdx(pClass, pClassID, True, pOutReason)
                    If (taxct < 0) Then
                        pOutReason = "Line Class not found " + pClass + "/" + pClassID
                        ' An unknown class returns False and adds no line.
                        GoTo ExitFunc
                    End If
                    pClass = ClassFNAR(taxct)
                    pClassID = ClassIDAR(taxct)
                    WhatCalled = "QB API Add Sales Line found class=" & pClass & "///" & pClassID
                    CommonStubNew.fnDebug(WhatCalled, 5, False, True, True, False, False)
                End If
                WhatCalled = "QB API Add Sales Line B4 set class=" & pClass & "///" & pClassID
                CommonStubNew.fnDebug(WhatCalled, 5, False, True, True, False, False)
                If pClassID <> "" Then
                    ' The reference needs an id, and a class given by name alone gets its id from
                    ' the lookup above.
                    If (Not pOutInIsGroup) Then oItemLineDetail.ClassRef = New ReferenceType() With {.name = pClass, .Value = pClassID}
                End If
            End If
            WhatCalled = "QB API Add Sales Line b4 sline class=" & pClass & "///" & pClassID
            CommonStubNew.fnDebug(WhatCalled, 5, False, True, True, False, False)

            If (pOutInIsGroup) Then
                ' The attached detail follows the final group flag, which the cache lookup may
                ' have changed.
                oLine.AnyIntuitObject = oGroupLineDetail
            Else
                oLine.AnyIntuitObject = oItemLineDetail
            End If
            ' The line is appended and success set only here. Every earlier exit that does not add
            ' a description line leaves the list unchanged.
            Call plineAR.Add(oLine)
            RetBool = True
' The label sits inside the Try, so early GoTo exits skip the Catch and reach the exit log below.
ExitFunc:
        Catch e As Exception
            ' The error number and message are also saved in shared CommonStubNew fields, and any
            ' inner exception message is added to the reason.
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = e.Message
            pOutReason = "AB API Add Sales Line Err=" & Err.Number & " " & e.Message
            If e.InnerException IsNot Nothing Then pOutReason &= " " & e.InnerException.Message
            Call Right(e.StackTrace, 10)
            ' The debugger stops here only when MyTesting is set.
            If MyTesting Then Stop
            ' The reason goes to the shared error reporter; RetBool remains False, so the call
            ' still returns failure.
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ''-----------------------------
        Dim WhatMsg As String
        ' The exit log records the result together with the resolved item name, id and tax code
        ' after any cache changes.
        WhatMsg = "AB API Add Sales Line Exit " & RetBool & " " & pOutReason & " Item=" & pItemName & " id=" & pOutInItemId & " Desc=" & pDesc & " TaxCode=" & pTaxCode & " Taxable=" & pTaxableStr
        CommonStubNew.fnDebug(WhatMsg, 5, False, True, True, False, False)
        Return RetBool
        ''-----------------------------
    End Function
    ''---------------------------------------------------------------------------------------------------
    Public Shared Function QBAPIAddPurchaseOrderLine(ByRef pItemObj As Intuit.Ipp.Data.Item, ByRef lineAR As List(Of Intuit.Ipp.Data.Line), ByVal pItemName As String, _
                                                  Optional ByVal pItemId As String = Nothing, Optional ByVal pDesc As String = Nothing, _
                                                  Optional ByVal pUnitPrice As String = Nothing, Optional ByVal pQty As String = Nothing, _
                                                   Optional ByVal pAmt As String = Nothing, Optional ByVal pRatePercentNotUsed As String = Nothing, _
                                                  Optional ByVal pTaxCode As String = Nothing, Optional ByVal pServiceDate As String = Nothing, Optional ByVal pClass As String = Nothing, Optional ByVal pClassID As String = Nothing, _
                                                   Optional ByVal pMarkUpPercentBase As String = Nothing, Optional ByVal pMarkUpValue As String = Nothing, _
                                                   Optional ByVal pMarkUpPC As String = Nothing, Optional ByVal pMarkUpPriceLevel As String = Nothing, _
                                                    Optional ByRef pOutReason As String = "") As Boolean
        ' OutSql holds the last query text and, after an exception, the exception message.
        Dim OutSql As String = ""
        Dim retval As Boolean = False
        Dim dateval As DateTime
        ''
        Dim realmId As String = ""
        Dim accessToken As String = ""
        Dim AccessTokenSecret As String = ""
        Dim ConsumerKey As String = ""
        Dim ConsumerKeySecret As String = ""
        ''
        Dim dataSvc As DataService = Nothing
        ' This local theContext hides the shared one, so each call builds a fresh context through
        ' QBAPIHouseKeeper.
        Dim theContext As Intuit.Ipp.Core.ServiceContext = Nothing

        ''----------------------------
        If (QBAPIHouseKeeper(realmId, accessToken, AccessTokenSecret, ConsumerKey, ConsumerKeySecret, theContext, dataSvc, False, Nothing, pOutReason) = False) Then
            pOutReason = "abapi House Keeper Failed " & pOutReason
            ' Jumps past the Try to ExitFunc, so the call returns False with the housekeeper's
            ' reason.
            GoTo ExitFunc
        End If
        ''----------------------------

        Dim InObj As Intuit.Ipp.Data.Item
        ' InObj starts as the passed Item and can be replaced by the query result below.
        InObj = pItemObj

        Dim xQty, xPrice, xAmt As Decimal

        ' pOutReason is overwritten as a progress marker at each step, so after success it holds
        ' the text of the last step reached.
        pOutReason = "Adding purchaseorder Line for item=" & pItemName
        ''----------------------------
        Try
            Dim oLine As New Line
            Dim oItemLineDetail As New PurchaseOrderItemLineDetail
            ' The item is queried only when neither an id nor an Item object was passed.
            If (String.IsNullOrEmpty(pItemId) AndAlso InObj Is Nothing) Then
                If (pItemName IsNot Nothing Or pItemName = "") Then
                    Dim qs1 As New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
                    OutSql = "Select * From Item StartPosition 1 MaxResults 1"
                    ' The name is escaped with EscapeQBOFld before it goes inside the quotes, and
                    ' MaxResults 1 keeps only the first match.
                    OutSql = "Select * From Item WHERE Name = '" + EscapeQBOFld(pItemName) + "' MaxResults 1"
                    pOutReason = "Adding Invoice Line for item=" & pItemName & " SQL=" & OutSql
                    InObj = qs1.ExecuteIdsQuery(OutSql, QueryOperationType.query).FirstOrDefault()
                    ' With no match FirstOrDefault returns Nothing, so reading Name throws and the
                    ' outer Catch returns False with the exception message.
                    oItemLineDetail.ItemRef = New ReferenceType() With {.name = InObj.Name, .Value = InObj.Id}
                End If
            ElseIf (InObj IsNot Nothing) Then
                oItemLineDetail.ItemRef = New ReferenceType() With {.name = InObj.Name, .Value = InObj.Id}
            End If
            ' A non-empty pItemId replaces any reference set above and is named with pItemName.
            If (Not String.IsNullOrEmpty(pItemId)) Then oItemLineDetail.ItemRef = New ReferenceType() With {.name = pItemName, .Value = pItemId}
            ''----------------------------
            ''-- Set up the line as a sale
            CommonStubNew.WhereAt = "Doing Invoice line add item=" & pItemName & " Have item "
            If (Not String.IsNullOrEmpty(pDesc)) Then _
                oLine.Description = pDesc
            ' Purchase order lines use ItemBasedExpenseLineDetail together with a
            ' PurchaseOrderItemLineDetail object.
            oLine.DetailType = LineDetailTypeEnum.ItemBasedExpenseLineDetail
            oLine.DetailTypeSpecified = True

            ''-----------------------------
            ''-- Quantity
            If (Not String.IsNullOrEmpty(pQty) AndAlso Decimal.TryParse(pQty, xQty)) Then
                oItemLineDetail.Qty = xQty
                oItemLineDetail.QtySpecified = True
            End If

            ''-----------------------------
            ''-- Unit Price
            If (Not String.IsNullOrEmpty(pUnitPrice) AndAlso Decimal.TryParse(pUnitPrice, xPrice)) Then
                oItemLineDetail.AnyIntuitObject = xPrice
                oItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice
            End If
            ''-----------------------------
            ''-- Quantity, make sure not null
            If (String.IsNullOrEmpty(pQty)) Then
                ' A missing quantity defaults to 1 for the amount only; Qty on the detail stays
                ' unset.
                pQty = "1"
                xQty = 1
            End If

            ''-----------------------------
            ''-- Amount 
            If (String.IsNullOrEmpty(pAmt)) Then
                If (String.IsNullOrEmpty(pQty) AndAlso String.IsNullOrEmpty(pUnitPrice)) Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                ' Example: qty "2" at price "10" gives 20, and a blank qty with price "10" gives
                ' 10. With no price xPrice stays 0, so the amount is 0.
                xAmt = xQty * xPrice
                oLine.Amount = xAmt
                oLine.AmountSpecified = True
            ElseIf (Decimal.TryParse(pAmt, xAmt)) Then
                oLine.Amount = xAmt
                oLine.AmountSpecified = True
            Else
                ' The line is still added without an Amount, and the next step overwrites this
                ' reason.
                pOutReason = System.Convert.ToString("Invalid Amt ") + pAmt
            End If

            ''-----------------------------
            pOutReason = "Invoice Do Taxes"
            ' The tax code is sent as the reference value only, with no name and no lookup.
            If (Not String.IsNullOrEmpty(pTaxCode)) Then _
                oItemLineDetail.TaxCodeRef = New ReferenceType() With {.Value = pTaxCode}

            ''-----------------------------
            ''-- NOTE - NOT a SERVICE TYPE
            If (Not String.IsNullOrEmpty(pServiceDate) AndAlso DateTime.TryParse(pServiceDate, dateval)) Then
                pOutReason = "Invoice Do Service Date"
                ' The service date is stored on the purchase order detail when pServiceDate parses
                ' as a date; otherwise it is left unset.
                oItemLineDetail.ServiceDate = dateval
                oItemLineDetail.ServiceDateSpecified = True
            End If
            ''-----------------------------
            CommonStubNew.WhereAt = "Do Markup"


            ''-----------------------------
            CommonStubNew.WhereAt = "Do Class"
            Dim ClassID As String = Nothing
            If (Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pClassID)) Then
                ' A passed class id is used directly; only a name alone triggers a query.
                ClassID = pClassID
                If (String.IsNullOrEmpty(ClassID)) Then
                    OutSql = System.Convert.ToString("SELECT * FROM Class WHERE Name = '") + EscapeQBOFld(pClass) + "' MaxResults 1"
                    Dim classQuery As New QueryService(Of Intuit.Ipp.Data.[Class])(theContext)
                    Try
                        ' A name with no match throws on .Id. The inner Catch records the failure,
                        ' and the line is still added without a class.
                        ClassID = classQuery.ExecuteIdsQuery(OutSql, QueryOperationType.query).FirstOrDefault().Id
                    Catch ex As Exception
                        pOutReason = System.Convert.ToString(" class query failed ") + pClass + " " + ex.Message
                    End Try
                End If
                If (Not String.IsNullOrEmpty(ClassID)) Then
                    ' Only the class id is set on the reference; no name is sent.
                    oItemLineDetail.ClassRef = New ReferenceType()
                    oItemLineDetail.ClassRef.Value = ClassID

                End If
            End If


            oLine.AnyIntuitObject = oItemLineDetail
            ' A Nothing list throws here, and the Catch returns False; otherwise the line joins
            ' the caller's list.
            Call lineAR.Add(oLine)
            retval = True
        Catch ex As Exception
            OutSql = ex.Message
            ' Any exception in the Try ends here with retval False and the message in pOutReason.
            pOutReason = System.Convert.ToString(" Failed to create Tranaction ") + OutSql
        End Try
ExitFunc:
        ' Returns True only when the line was appended; housekeeper and exception failures both
        ' return False.
        Return retval

        ''------------------------------------------------------------------------------------------------------------		
    End Function
#End Region

End Class
