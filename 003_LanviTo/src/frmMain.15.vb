' Merges two consecutive records that share a serial number: if the current fields and the nxtFlds
' fields carry the same serial, the usage fields are combined into the current fields, and the
' next record is marked to be ignored and skipped. The later of the two invoice period end dates
' decides which record's begin and end dates survive.
Imports BillingData
Imports System.Runtime.InteropServices
Imports MiscSupport.CommonConstants

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    '========================================================
    '========================================================
    Private Function DoMergeRecords(Optional ByRef pOutReason As String = "") As Boolean
        '
        Dim Sn1 As String = ""
        Dim Sn2 As String = ""
        Dim TheSerial As String = ""
        Dim iFld As Integer
        '
        On Error GoTo L1
        '
        iFld = pgmFSerialNo
        GetFldIfThere(Sn1, iFld)
        iFld = pgmFSerialNo
        GetFldIfThere(Sn2, iFld, , , nxtFlds)
        ' Returns False without changes when the serials differ.
        If Sn1 <> Sn2 Then Exit Function
        TheSerial = Sn1
        '--- for the time-ending, keep the later date
        iFld = pgmFInvoicePeriodEnd
        GetFldIfThere(Sn1, iFld, , , nxtFlds)
        GetFldIfThere(Sn2, iFld)
        WhereAT = "DMR, Date check s/ss=" & Sn1 & "/" & Sn2
        Dim Date1Greater As Boolean
        ' CDate raises an error on non-date text, which reaches L1 and makes the function return
        ' False.
        If CDate(Sn1) > CDate(Sn2) Then Date1Greater = True
        For Idx As Integer = 0 To 4
            ' Each of the five passes moves one field set further along, to offset Idx times
            ' pgmFNoInFileSetCon.
            Dim FldOffset As Integer = Idx * pgmFNoInFileSetCon
            iFld = pgmFMonoBeg + FldOffset
            GetFldIfThere(Sn1, iFld, , , nxtFlds)
            GetFldIfThere(Sn2, iFld)
            ' When the nxtFlds period ends later, the current begin is kept; otherwise the nxtFlds
            ' begin replaces it.
            If Date1Greater Then Sn1 = Sn2
            PutFldIfThere(Sn1, iFld)
            iFld = pgmFMonoEnd + FldOffset
            GetFldIfThere(Sn1, iFld, , , nxtFlds)
            GetFldIfThere(Sn2, iFld)
            ' When the nxtFlds period ends later, its end replaces the current end.
            If Date1Greater Then Sn2 = Sn1
            PutFldIfThere(Sn2, iFld)
            iFld = pgmFMonoOverage + FldOffset
            GetFldIfThere(Sn1, iFld)
            GetFldIfThere(Sn2, iFld, , , nxtFlds)
            ' Val turns blank text into 0, so 12.5 plus blank is written as "15.50"... or 12.5
            ' plus 3 is written as "15.50".
            D1 = Val(Sn1)
            D2 = Val(Sn2)
            D1 = D1 + D2
            PutFldIfThere(Format(D1, "0.00"), iFld)
            '
            iFld = pgmFMonoUsage + FldOffset
            GetFldIfThere(Sn1, iFld)
            GetFldIfThere(Sn2, iFld, , , nxtFlds)
            D1 = Val(Sn1)
            D2 = Val(Sn2)
            D1 = D1 + D2
            PutFldIfThere(Format(D1, "0.00"), iFld)
            '
        Next
        iFld = pgmFInvoicePeriodBegin
        GetFldIfThere(Sn1, iFld)
        GetFldIfThere(Sn2, iFld, , , nxtFlds)
        ' A blank nxtFlds date falls back to the saved period string.
        If Sn2 = "" Then Sn2 = ThePeriodBeginSavedStr
        If Not Date1Greater Then PutFldIfThere(Sn2, iFld)
        iFld = pgmFInvoicePeriodEnd
        GetFldIfThere(Sn1, iFld)
        GetFldIfThere(Sn2, iFld, , , nxtFlds)
        If Sn2 = "" Then Sn2 = ThePeriodEndSavedStr
        If Date1Greater Then PutFldIfThere(Sn2, iFld)

        ' Marking the next record's model with "---IGNORE---" and setting SkipNextRecord together
        ' keep the merged record from being processed a second time.
        PutIfThere("---IGNORE---", TheNdxAR, pgmFModel, nxtFlds)
        SkipNextRecord = True
        WriteLog("INFO" & vbTab & Row & vbTab & TheSerial & vbTab & "Records combined for ser#=" & TheSerial)
        DoMergeRecords = True
        '
L0:
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Merge Records  err=" & Ern & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' Resuming at L0 returns False, because DoMergeRecords was never set.
        Resume L0
    End Function       'DoMergeRecords
    '========================================================
End Class
