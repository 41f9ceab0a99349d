' Converts date text in several layouts to MM/DD/YYYY, returning it through a ByRef argument plus
' a Boolean flag. FixDate first tries IsDate on the text before the first space. It then falls
' back to hand parsing of yyyy-mm-dd, month-name and eight-digit forms, using the module-level sAR
' array and the MonthsAR names. FixEuroDate returns a string and sends any runtime error to the
' module's error list.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32
Imports System.Xml

Partial Module CommonM

#Region "FixDate"
    Public Function FixDate(ByRef pTo As String, ByRef pFrom As String, Optional ByRef pEuro As Boolean = False) As Boolean
        'outputs: pTo = MM/DD/YYYY
        'input: M/d/yyyy or yyyy-mm-dd or April 19, 1999 or 20130512
        Dim i As Short, n As String, s As String, y As String, DQ As Short
        Dim x As String

        Dim j As Short, k As Short
        Dim h As Short
        Dim Month4 As Object, Year4 As Object, Day2 As Object

        FixDate = False
        pTo = ""
        ' Empty input leaves pTo empty and returns False.
        If Len(pFrom) = 0 Then Exit Function
        i = InStr(pFrom, " ")
        s = pFrom
        pTo = s
        x = pTo
        ' Only the text before the first space is kept for the IsDate and dash checks; the
        ' month-name branch rereads the full pFrom.
        If i > 0 Then
            'has day of week in txt
            s = Trim(Left(s, i - 1))
        End If
        x = s  'typ is m/d/yy
        If IsDate(x) Then
            Dim jDate As Date
            jDate = x
            y = CStr(Year(jDate))
            If Len(y) = 2 Then y = "20" & y
            x = Format(Month(jDate), "00") & "/" & Format(DateAndTime.Day(jDate), "00") & "/" & y
            pTo = x
            Return True
        End If
        i = InStr(s, "-")
        If i > 0 Then
            ' A dash at position 5 means a four-digit year comes first, e.g. 2013-5-12 gives
            ' 05/12/2013.
            If i = 5 Then
                'probably a yyyy-mm-dd
                sAR = Split(s, "-")
                DQ = UBound(sAR)
                Year4 = Trim(sAR(0))
                Month4 = Format(Val(sAR(1)), "00")
                Day2 = Format(Val(sAR(2)), "00")
                x = Month4 & "/" & Day2 & "/" & Year4
            End If
        Else
            Dim MoS As Object = -1 'Month nbr
            If Not IsNumeric(Left(s, 1)) Then
                n = pFrom
                For i = 1 To 12
                    ' Only the first three letters are compared, ignoring case, so Apr and APRIL
                    ' both give 4.
                    If UCase(Left(s, 3)) = UCase(Left(MonthsAR(i), 3)) Then
                        MoS = i
                        Exit For
                    End If
                Next
                If MoS > -1 Then
                    Month4 = Format(MoS, "00")
                    ' Without a comma, one is inserted before the last space, so April 19 1999
                    ' becomes April 19, 1999; text with a single space is left as is.
                    If InStr(n, ",") = 0 Then
                        n = Trim(n)
                        j = InStrRev(n, " ")
                        If j > InStr(n, " ") Then n = Left(n, j - 1) & "," & Mid(n, j)
                    End If
                    sAR = Split(n, ",")
                    DQ = UBound(sAR)
                    If DQ > 0 Then
                        For i = 0 To DQ
                            sAR(i) = Trim(sAR(i))
                        Next
                    End If
                    If Len(sAR(1)) = 2 Then sAR(1) = "20" & sAR(1)
                    ' The day is the text between the first space and the comma: in April 19, 1999
                    ' the space is at 6 and the comma at 9, so Mid takes 19, giving 04/19/1999.
                    i = InStr(n, " ")
                    DQ = InStr(i, n, ",")
                    n = Trim(Mid(n, i + 1, DQ - i - 1))
                    Day2 = Format(Val(n), "00")
                    Year4 = Format(Val(sAR(1)), "0000")
                    x = Month4 & "/" & Day2 & "/" & Year4
                End If
            Else
                ' Eight characters are read by position as yyyymmdd, e.g. 20130512 gives
                ' 05/12/2013.
                If Len(s) = 8 Then
                    'probably a 20130512
                    Year4 = Left(s, 4)
                    Month4 = Mid(s, 5, 2)
                    Day2 = Mid(s, 7, 2)
                    x = Month4 & "/" & Day2 & "/" & Year4
                End If
            End If
        End If
        pTo = x
        If Len(x) > 0 Then FixDate = True
    End Function
#End Region

#Region "FixEuroDate"
    Public Function FixEuroDate(ByRef pFrom) As String

        Dim x As String

        On Error GoTo ErrorHandler

        FixEuroDate = ""
        FixEuroDate = x

        Exit Function

ErrorHandler:
        ' When MyTesting is set, Stop breaks into the debugger and Resume retries the failing
        ' line; otherwise the message, with customer name and document number, goes to
        ' QBAddToErrorAR.
        Ern = Err.Number : Erd = Err.Description
        QBMsg = "qb Open XML err=" & Err.Number & " " & Erd & NL & WhereAT
        If MyTesting Then
            Stop
            Resume
        End If
        Call QBAddToErrorAR("ERROR" & t & QBCommonBoth.CustomerNm & t & QBCommonBoth.sDocNum & t & QBMsg)
    End Function
#End Region


End Module
