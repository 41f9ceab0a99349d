' Writes caller-supplied values into late-bound target objects, either by direct assignment,
' through SetAsString, or through a FullyQualifiedName or value member. Before writing, the
' setters ask the target for GetMaxLength and cut longer data to that length; when that call fails
' the limit becomes -3, which disables truncation. Failures are recorded in the class-wide Ern,
' Erd and Msg fields and passed to fnDebug, DoErrorsNoReturn or fnErr. Option Compare Text makes
' string comparisons here, such as the empty-string test in QBAddVal, ignore case.
Option Compare Text

Imports System.Windows.Forms
Imports System.Web
Imports Intuit.Ipp.Data
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL


    ''' <summary>
    ''' Only ever assigned to itself inside catch blocks, so it keeps whatever value it already had.
    ''' </summary>
    Public iNop As Integer

    ''' <summary>
    ''' Returns True when the value was written or deliberately skipped, and False (the unset
    ''' default) only when an exception reaches the outer handler, where pOutReason receives the
    ''' tab-separated error line. Nothing input, and empty input with pBlanksOK False, both return
    ''' True without touching pObj.
    ''' </summary>
    Public Overloads Function QBSetVal(ByRef pObj As Object, ByVal pDat As Object, Optional ByVal pBlanksOK As Boolean = False,
                                       Optional ByVal pAsString As Boolean = False, Optional ByVal pFormatAmt As Boolean = False,
                                       Optional ByVal pCheckLen As Boolean = True, Optional ByVal pFormatPrice As Boolean = False,
                                       Optional ByRef pOutReason As String = "") As Boolean
        Dim s As String
        Dim sVarType As VariantType
        Dim iMaxLen As Integer
        Dim sX As String = ""
        Dim sOut As String
        Dim sVarTypeName As String

        Try
            s = pDat
            sVarTypeName = VarType(pDat).ToString
            sVarType = VarType(pDat)
            If IsNothing(pDat) Then Return True
            If Len(pDat) = 0 Then
                If pBlanksOK = False Then Return True
            End If
            s = pDat

            iMaxLen = 0
            If pCheckLen = True Then

                Ern = 0
                Erd = ""
                If iMaxLen <= 0 Then
                    If Not pObj Is Nothing Then
                        Try
                            ' Late-bound call; if the target has no GetMaxLength the catch sets
                            ' -3, so the truncation step below is skipped.
                            iMaxLen = pObj.GetMaxLength
                        Catch ex As Exception
                            Ern = Err.Number
                            Erd = Err.Description
                            iMaxLen = -3
                        End Try

                    End If
                End If

            End If
            If iMaxLen > 0 Then
                ' Example: with a limit of 5, the data ABCDEFG is logged as a warning and reduced
                ' to ABCDE.
                If Len(pDat) > iMaxLen Then
                    Msg = "Length Exceeded Maximum - truncating " & pDat
                    fnDebug(Msg, 5, False, True, True, False, False)
                    pDat = Left$(pDat, iMaxLen)
                End If
            End If
            sOut = pDat
            If (pFormatAmt) Then
                ' Val turns non-numeric text into 0, so such input is formatted as a zero amount.
                sOut = Format$(Val(pDat), CurrencyPurchaseFormat)
            ElseIf (pFormatPrice) Then
                ' Example: 12.5 becomes 12.50 and 1.234567 becomes 1.23457.
                sOut = Format$(Val(pDat), "0.00###")
            End If
            ' Only this path uses the formatted sOut. A failed SetAsString is reported and
            ' returns False.
            If (pAsString) Then
                Try
                    pObj.SetAsString(sOut)
                    GoTo L0
                Catch ex As Exception
                    iNop = iNop
                    Throw
                End Try
            End If
            Try
                ' Assigns the possibly truncated but unformatted pDat; an error here is caught
                ' locally, so the function still returns True.
                pObj = pDat
            Catch ex As Exception
                iNop = iNop
            End Try
L0:
            s = sX

            iMaxLen = iMaxLen
            QBSetVal = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "QB Set VAL Err=" & Err.Number & " " & ex.Message
            If Not (ex.InnerException Is Nothing) Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim sSomeText As String = ex.StackTrace
            s = Microsoft.VisualBasic.Right(sSomeText, 10)

            Msg = "Error - data (" & Convert.ToString(pDat) & ") is not acceptable to " & AccntAp & ", rec=" & InCntWorkingOn & vbCrLf &
                                        CStr(Ern) & " " & Erd & " type=" & sX & " vartype=" & sVarTypeName & " " & CStr(sVarType)

            fnDebug(Msg, 5, False, True, True, False, False)
            pOutReason = Msg

            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            ' RetB is read after the first dialog, and a Cancel answer sets the shared bStop flag.
            If RetB = MsgBoxResult.Cancel Then
                bStop = True
            End If
            ' pOutReason is rebuilt as ERROR, record count, name and message separated by tabs,
            ' then shown in a second dialog.
            pOutReason = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try
    End Function
    Overloads Sub QBAddVal(ByRef pObj As Object, ByRef pDat As Object, Optional ByRef pAsString As Boolean = False,
                                Optional ByRef pOutReason As String = "")


        ' pDat is ByRef, so the caller's variable is trimmed too; whitespace-only input becomes
        ' empty and is skipped.
        pDat = Trim$(pDat)
        If pDat = "" Then Exit Sub
        On Error GoTo L0
        pObj = pDat
        Exit Sub

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Add Val Err=" & Ern & " " & Erd
        ' For this one error number, the offending data is put in front of the message.
        If Ern = &H80020006 Then
            Msg = "Invalid Trans string " & pDat & vbCrLf & Msg
        End If
        pOutReason = Msg
        fnErr(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, , 4, 7)
    End Sub
   ''' <summary>
   ''' Uses the same length handling as QBSetVal, but against the target's FullyQualifiedName
   ''' member; because pDat is ByRef, the caller's value is also truncated.
   ''' </summary>
   Overloads Sub QBSetValFN(ByRef pObj As Object, ByRef pDat As Object, Optional ByRef pBlanksOK As Boolean = False)
        Dim sVal As Double
        If Len(pDat) = 0 And pBlanksOK = False Then Exit Sub
        On Error Resume Next
        sVal = pObj.FullyQualifiedName.GetMaxLength
        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then
            sVal = -3
        End If
        ' Error trapping is switched off again, so a failure in the final assignment propagates to
        ' the caller.
        On Error GoTo 0
        If Len(pDat) > Val(sVal) And Val(sVal) > 0 Then
            pDat = Left(pDat, sVal)
        End If
        pObj.FullyQualifiedName = pDat

    End Sub
    ''' <summary>
    ''' Works like QBSetValFN, but for the value member; an empty string is skipped unless pBlanksOK
    ''' is True.
    ''' </summary>
    Overloads Sub QBSetValRV(ByRef pObj As Object, ByRef pDat As String, Optional ByRef pBlanksOK As Boolean = False)
        Dim sVal As Double
        If Len(pDat) = 0 And pBlanksOK = False Then Exit Sub
        On Error Resume Next
        sVal = pObj.value.GetMaxLength
        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then
            sVal = -3
        End If
        On Error GoTo 0
        If Len(pDat) > Val(sVal) And Val(sVal) > 0 Then
            pDat = Left(pDat, sVal)
        End If
        pObj.value = pDat
    End Sub


End Class
