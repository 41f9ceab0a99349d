' Fills the form's class, template and terms combo boxes with names read from the accounting
' company file, through either the QBFC desktop interface or the Intuit IPP online API when
' DoingQBOE is set. Class and template names come from qbCommon query helpers that fill shared
' parallel arrays, while terms come from a TermsCollection that must already be loaded. Each list
' starts with a blank entry so that no real value is chosen by default. Progress and results are
' logged through fnDebug, and failures are reported through DoErrorsNoReturn with a Yes/No
' continue prompt.
Option Explicit On


Imports System.ComponentModel
Imports Intuit.Ipp.Data
Imports BRIRORO
Imports Interop.QBFC16
Imports System.Web
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Provider
Imports DevDefined.OAuth.Framework

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True as an Object once the lists are filled. Class names are queried only when
    ''' ClassFNAR or ClassCollection is Nothing, so later calls reuse the cached arrays and make no
    ''' new request.
    ''' </summary>
    Function GetAndPopulateCBOClassSales() As Object
        Dim I As Integer = 0
        Dim N As Integer = 0
        Dim O As Integer = 0
        Dim S As String = ""
        Dim T As String = ""
        Dim X As String = ""

        On Error GoTo ErrHandler
        Dim Ok As Boolean
        fnDebug("Get And Populate CBO Class Sales Entered ", 5, False, True, True, False)

        ' Only the dynamic class boxes are cleared first; the sales and purchase boxes keep their
        ' existing items and get one more blank entry appended.
        cboClassSales.Items.Add("")
        cboClassPurchase.Items.Add("")
        For Each CBO In cboDynaTrnsClass
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next

        ' The splash message is best-effort, so any error while updating it is ignored before
        ' normal error handling is restored.
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting Classes from " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ErrHandler

        If ClassFNAR Is Nothing OrElse ClassCollection Is Nothing Then
            Ok = qbCommon.ClassQuerySub("", "", ClassCollection, ClassFNAR, "", ClassNameAR, "")
        Else
            Ok = True
        End If

        If Ok Then
            ' The first empty name ends the loop, while Nothing entries are skipped without
            ' stopping it; for example {"A", Nothing, "B", "", "C"} adds only A and B.
            For I = 0 To UBound(ClassFNAR)
                If ClassFNAR(I) IsNot Nothing Then
                    S = ClassFNAR(I)
                    If Len(S) = 0 Then Exit For
                    cboClassSales.Items.Add(S)
                    cboClassPurchase.Items.Add(S)
                    cboClassOther.Items.Add(S)
                    For Each CBO In cboDynaTrnsClass
                        CBO.Items.Add(S)
                    Next
                End If
            Next I
            ' A count of 1 means only the blank entry exists because no classes were found, so the
            ' blank is selected.
            If cboClassSales.Items.Count = 1 Then cboClassSales.SelectedIndex = 0
            If cboClassPurchase.Items.Count = 1 Then cboClassPurchase.SelectedIndex = 0
        End If

        ' For the desktop connection, queued requests are cleared from the shared message set so
        ' that the next query begins with an empty request list.
        If Not DoingQBOE Then
            qbCommon.RequestMsgSet.ClearRequests()
        End If

        GetAndPopulateCBOClassSales = True
        fnDebug("Get And Populate CBO Class Sales " & GetAndPopulateCBOClassSales, 5, False, True, True, False)
        Exit Function

' In testing, Stop breaks into the debugger and Resume retries the failing line. Errors 438 and
' 1030 skip the failing statement and continue; any other error goes to the Yes/No prompt.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get And Populate CBO Class Sales Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = ErrFunctionNotSupported438 Or Ern = 1030 Then
            Resume Next
        End If
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    Function GetAndPopulateCBOTemplate() As Boolean
        Dim I As Integer = 0
        Dim N As Integer = 0
        Dim O As Integer = 0
        Dim S As String = ""
        Dim T As String = ""
        Dim X As String = ""

        On Error GoTo ErrHandler
        Dim SalesText, PurchaseText As String
        fnDebug("Get And Populate CBO Template Entered ", 5, False, True, True, False)

        SalesText = cboTemplateSales.Text
        PurchaseText = cboTemplatePurchase.Text
        cboTemplateSales.Items.Add("")
        cboTemplatePurchase.Items.Add("")
        For Each CBO In cboDynaTemplate
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next

        ' TemplateQuerySub fills TemplateAR with names and TemplateTypeAR with type strings as
        ' parallel arrays, so the same index K pairs a name with its type.
        If qbCommon.TemplateQuerySub(True, TemplateCollection, TemplateAR, TemplateTypeAR) Then
            For K As Short = 0 To UBound(TemplateAR)
                S = TemplateTypeAR(K)
                T = TemplateAR(K)
                ' Dynamic entries show the name, padding and "~" followed by the type, whereas the
                ' sales and purchase boxes receive only the bare name.
                X = T & "       ~" & S
                ' Types starting with "P" go only to dynamic box 5; every other type goes to all
                ' dynamic boxes except 5. This code needs at least six dynamic template boxes.
                If Strings.Left(S, 1) = "P" Then
                    cboDynaTemplate(5).Items.Add(X)
                Else
                    For N = 0 To cboDynaTemplate.Count - 1
                        If Not N = 5 Then
                            cboDynaTemplate(N).Items.Add(X)
                        End If
                    Next N
                End If

                If Strings.Left(S, 1) = "I" Or Strings.Left(S, 1) = "S" Or Strings.Left(S, 1) = "E" Then
                    If Strings.Left(S, 1) = "I" Then
                        cboDynaTemplate(0).Items.Add(X)
                        cboTemplateSales.Items.Add(T)
                    ElseIf Strings.Left(S, 1) = "E" Then
                        cboDynaTemplate(3).Items.Add(X)
                    ElseIf Strings.Left(S, 6) = "SalesO" Then
                        cboDynaTemplate(2).Items.Add(X)
                    ElseIf Strings.Left(S, 6) = "SalesR" Then
                        cboDynaTemplate(1).Items.Add(X)
                    End If
                Else
                    If Strings.Left(S, 7) = "CreditM" Then
                        cboDynaTemplate(4).Items.Add(X)
                    ElseIf Strings.Left(S, 1) = "P" Then
                        cboTemplatePurchase.Items.Add(T)
                    End If
                End If
            Next K
        End If

        GetAndPopulateCBOTemplate = True
        fnDebug("Get And Populate CBO Template Exit " & GetAndPopulateCBOTemplate, 5, False, True, True, False)
        Exit Function

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get And Populate CBO Template Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = ErrFunctionNotSupported438 Or Ern = 1030 Then
            Resume Next
        End If
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

#Region "Terms"

    ''' <summary>
    ''' Each box in pCBOCOL is cleared and then filled with a blank, any extras from pExtra, and the
    ''' names of active terms. Without a loaded TermsCollection it returns False with pOutReason set
    ''' to "Collection is nothing".
    ''' </summary>
    Function PopulateCBOTerms(ByRef pCBOCOL As List(Of ComboBox), Optional ByRef pExtra As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim J As Short
        Dim Lst As String
        Dim Obj As Object

        Try
            pOutReason = ""
            fnDebug("Populate CBO Terms Entered ", 5, False, True, True, False)

            If TermsCollection Is Nothing Then
                pOutReason = "Collection is nothing"
                Exit Try
            End If

            Dim Ret As Object = Nothing
            For Each CBO In pCBOCOL
                CBO.Items.Clear()
                CBO.Items.Add("")

                If IsNothing(pExtra) = False Then
                    If IsArray(pExtra) Then
                        ' When pExtra is an array, it is read from index 0 through its upper
                        ' bound, so each element becomes its own entry after the blank.
                        For J = 0 To UBound(pExtra)
                            CBO.Items.Add(pExtra(J))
                        Next J
                    Else
                        CBO.Items.Add(pExtra)
                    End If
                End If

                Try
                    For Each Obj In TermsCollection
                        Exit For
                    Next
                Catch ex As Exception
                    J = J
                End Try

                For Each Obj In TermsCollection
                    Ret = Nothing
                    ' B starts as True, so a term whose active value comes back empty is still
                    ' listed; only a value that converts to False hides it.
                    B = True
                    ' Online terms are matched by comparing their type case-insensitively with the
                    ' DATE_DRIVEN and STANDARD names; any other type leaves Ret as Nothing and is
                    ' skipped.
                    If DoingQBOE Then
                        If Obj.Type.ToUpper = SalesTermTypeEnum.DATE_DRIVEN.ToString.ToUpper Then
                            Ret = Obj
                            Lst = Obj.Type
                            QBAPIV3Cl.QBGetVal(Obj.Active, Lst, False, False, False)
                            If Lst <> "" Then B = CBool(Lst)
                        ElseIf Obj.Type.ToUpper = SalesTermTypeEnum.STANDARD.ToString.ToUpper Then
                            Ret = Obj
                            QBAPIV3Cl.QBGetVal(Obj.Active, Lst, False, False, False)
                            If Lst <> "" Then B = CBool(Lst)
                        End If

                        If Ret IsNot Nothing Then
                            If B = True Then
                                Lst = Obj.Name
                                CBO.Items.Add(Lst)
                            End If
                        End If
                    Else
                        ' Desktop terms are branched on ortype, and the selected ret is also
                        ' stored in the shared StandardTermsRet or DateDrivenTermsRet field.
                        If Obj.ortype = ENORTermsRet.orTermsRet_StandardTermsRet Then
                            Ret = Obj.StandardTermsRet
                            StandardTermsRet = Obj.StandardTermsRet
                            QBGetVal(StandardTermsRet.IsActive, Lst, False, False, False)
                            If Lst <> "" Then B = CBool(Lst)
                        ElseIf Obj.ortype = ENORTermsRet.orTermsRet_DateDrivenTermsRet Then
                            Ret = Obj.DateDrivenTermsRet
                            DateDrivenTermsRet = Obj.DateDrivenTermsRet
                            QBGetVal(DateDrivenTermsRet.IsActive, Lst, False, False, False)
                            If Lst <> "" Then B = CBool(Lst)
                        End If
                        If Ret IsNot Nothing Then
                            If B = True Then
                                Lst = Ret.Name.getValue
                                CBO.Items.Add(Lst)
                            End If
                        End If
                    End If
                Next
            Next
            PopulateCBOTerms = True

        Catch ex As Exception
            ' The reason includes the inner exception message when one exists, and the report
            ' carries InCntWorkingOn and TheName. The function result stays False.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Populate CBO Terms  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Lst = Strings.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

        ' Because this line sits after End Try, the result and reason are logged on every path,
        ' including the early Exit Try for an empty collection.
        fnDebug("Populate CBO Terms Exit " & PopulateCBOTerms & " " & pOutReason, 5, False, True, True, False)
    End Function

#End Region

End Class
