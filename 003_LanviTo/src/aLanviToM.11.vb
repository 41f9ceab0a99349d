' Fills every combo box in a collection with a blank entry, optional extras and term names from
' TermsCollection. Desktop terms come through QBFC and online terms through Intuit.Ipp.Data,
' selected by DoingQBOE. Errors are recorded in Ern, Erd and pOutReason and reported through
' DoErrorsNoReturn. The file also declares enums whose final Max member equals the count of the
' members before it.
Partial Module aLanviToM

    Public Function PopulateCBOTerms(ByRef pCBOCol As Object,
                                Optional ByRef pExtra As Object = Nothing,
                                Optional ByRef pOutReason As String = "") As Boolean

        PopulateCBOTerms = False
        Dim myTerms As String
        Dim I As Short
        Dim jj As Integer
        Dim termToCheck As Object
        Try
            CommonM.fnDebug("Populate CBO Terms Entered ", 5, False, True, True, False)

            If TermsCollection IsNot Nothing Then
                ' The shared CommonM.CBO variable is the loop variable, so after the loop it still
                ' refers to the last combo filled. Each combo receives the same list.
                For Each CommonM.CBO In pCBOCol
                    CommonM.CBO.Items.Clear()
                    CommonM.CBO.Items.Add("")
                    ' An array adds elements 0 through UBound. A scalar is added unless it equals
                    ' "", and the default Nothing compares equal to "" and adds nothing.
                    If IsArray(pExtra) Then
                        For I = 0 To UBound(pExtra)
                            CommonM.CBO.Items.Add(pExtra(I))
                        Next
                    Else
                        If pExtra = "" Then
                        Else
                            CommonM.CBO.Items.Add(pExtra)
                        End If
                    End If

                    ' Item is indexed from 1 to Count.
                    For jj = 1 To TermsCollection.Count
                        ' IsActive is assigned only in the standard and date-driven branches.
                        Dim IsActive As Boolean
                        If Not DoingQBOE Then
                            Dim zORTerms As Interop.QBFC16.IORTermsRet = TermsCollection.Item(jj)
                            termToCheck = zORTerms
                            ' qbCommon keeps the last standard or date-driven record seen, and
                            ' only active terms reach the combo.
                            If zORTerms.ortype = Interop.QBFC16.ENORTermsRet.ortrStandardTermsRet Then
                                termToCheck = zORTerms.StandardTermsRet
                                qbCommon.StandardTermsRet = zORTerms.StandardTermsRet
                                IsActive = qbCommon.StandardTermsRet.IsActive.GetValue()
                            Else
                                If zORTerms.ortype = Interop.QBFC16.ENORTermsRet.ortrDateDrivenTermsRet Then
                                    termToCheck = zORTerms.DateDrivenTermsRet
                                    qbCommon.DateDrivenTermsRet = zORTerms.DateDrivenTermsRet
                                    IsActive = qbCommon.DateDrivenTermsRet.IsActive.GetValue()
                                End If
                            End If
                            If termToCheck Is Nothing Then
                            Else
                                ' B becomes True for every non-Nothing term, whether or not it is
                                ' active.
                                B = True
                                If IsActive Then
                                    myTerms = termToCheck.name
                                    CommonM.CBO.Items.Add(myTerms)
                                End If
                            End If
                        Else 'Using QBOE
                            Dim zORTerms As Intuit.Ipp.Data.Term = TermsCollection.Item(jj)
                            termToCheck = zORTerms
                            ' Both branches are empty, so every online term is added regardless of
                            ' type or active state.
                            If zORTerms.Type.ToUpper = Intuit.Ipp.Data.SalesTermTypeEnum.STANDARD.ToString.ToUpper Then
                            Else
                            End If
                            If termToCheck Is Nothing Then
                            Else
                                B = True
                                myTerms = termToCheck.name
                                CommonM.CBO.Items.Add(myTerms)
                            End If
                        End If
                    Next
                Next
                ' This is reached only when TermsCollection exists and nothing threw. Otherwise
                ' the result stays False.
                PopulateCBOTerms = True
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The reason text gathers the error number, the message and any inner message before
            ' it is reported.
            pOutReason = "Populate CBO Terms Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim z As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

        fnDebug("Populate CBO Terms Exit " & PopulateCBOTerms & " " & pOutReason, 5, False, True, True, False)
    End Function
    ''' <summary>
    ''' Max is 8 here.
    ''' </summary>
    Public Enum DoingFileTypeEn
        XPPS
        PageConnect
        ColorQube
        SuppliesNetwork
        PrintAudit
        Assesment
        Axess
        DistributionManagement
        Max
    End Enum
    ''' <summary>
    ''' NA = -1 makes Xerox 0 and DistributionManagement 5.
    ''' </summary>
    Public Enum InFileType
        NA = -1
        Xerox
        Accessments
        SuppliesNetwork
        PrintAudit
        Axess
        DistributionManagement
    End Enum
    ''' <summary>
    ''' Max is 5 in TTA and 3 in TTD and TTQ.
    ''' </summary>
    Public Enum TTA
        Total
        Base
        Over
        Lease
        Other
        Max
    End Enum
    Public Enum TTD
        Total
        Allow
        Over
        Max
    End Enum
    Public Enum TTQ
        Total
        Allow
        Over
        Max
    End Enum
End Module
