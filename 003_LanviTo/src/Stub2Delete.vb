''' <summary>
''' Converts date strings into the form a store or database query expects, and holds shared cart and
''' indicator constants. ConvertToStoreDateTime picks a format from the forced argument, then a
''' stored option, then the default. It either applies that format with Format or dispatches to
''' named conversions, some of which build SQL Convert expressions. ConvertToUTC supplies the
''' epoch-seconds value for the UTC case. A non-date input to most named conversions is reported
''' through DoErrorsNoReturnStdCancel, and the function then exits early.
''' </summary>
Module Stub2Delete
    Public Const osCommerce As String = ""
    Public Const Miva As String = ""
    ''' <summary>
    ''' Opening character common to every indicator token declared below.
    ''' </summary>
    Public Const IndCon As String = "{"
    Public Const EmailInd As String = "{Email}"
    Public Const ODBCInd As String = "{ODBC}"
    Public Const DownloadInd As String = "{Download}"
    Public bDownloadItemsOnly As Boolean
    Public CartProfile As String = ""
    Public ProductCart As String = ""
    Public Function ConvertToStoreDateTime(pDt As String, Optional pForceFormat As String = "",
                                           Optional pDefaultFormat As String = "",
                                           Optional pDoDate As Boolean = True) As String
        Dim iii, iv As Integer
        Dim TempCHar, strRet As String
        Dim DateToSave As Date
        Dim LongMsg As Boolean
        iv = 0
        strRet = pDt
        iii = 0
        ' Any runtime error, such as a failed date conversion, jumps to ErrorHandler, which
        ' normally returns an empty string.
        On Error GoTo ErrorHandler
        TempCHar = pForceFormat
        ' Format precedence is an explicit pForceFormat first, then the stored pgmfDBDateTime
        ' option, then pDefaultFormat.
        If TempCHar = "" Then

            TempCHar = GetOptIfThere(pgmfDBDateTime)
        End If
        If TempCHar = "" Then
            TempCHar = pDefaultFormat
        End If
        ' A leading quote marks a literal Format pattern; the quotes are stripped, and a non-date
        ' input is passed through unchanged.
        If Left(TempCHar, 1) = """" Then
            TempCHar = Replace(TempCHar, """", "")
            If IsDate(pDt) = True Then
                strRet = Format(CDate(pDt), TempCHar)
            Else
                strRet = pDt
            End If
        Else
            Select Case TempCHar
                ' With no format found, strRet keeps pDt, so the input comes back as given.
                Case "" 'Default depending on where you are at (server, browser, local database)

                Case "yyyyMMdd"
                    ' Exit Function here returns Nothing rather than pDt, unlike the UTC case,
                    ' which returns the input.
                    If pDoDate = False Then
                        Exit Function
                    End If
                    If IsDate(pDt) = True Then
                        DateToSave = pDt
                        LongMsg = False
                        strRet = YYYYmmDD(DateToSave, LongMsg)

                    Else

                        ' After the report, Exit Function leaves the result as Nothing.
                        Msg = "The date field is not a date for YYYYmmDD conversion" & pDt
                        DoErrorsNoReturnStdCancel(Msg, "ERROR")
                        Exit Function
                    End If
                Case "yyyyMMddHHmmss"
                    If pDoDate = False Then
                        Exit Function
                    End If
                    If IsDate(pDt) = True Then

                        DateToSave = pDt
                        strRet = YYYYmmDDTime(DateToSave)

                    Else
                        Msg = "The date field is not a date for YYYYmmDD Time conversion" & pDt
                        DoErrorsNoReturnStdCancel(Msg, "ERROR")
                        Exit Function
                    End If
                Case "UUTC"
                    If pDoDate = False Then
                        Exit Function
                    End If
                    If IsDate(pDt) = True Then

                        DateToSave = pDt
                        ' The timestamp uses T as its separator and is placed unquoted inside the
                        ' SQL Convert text.
                        strRet = YYYYmmDDTime(DateToSave, , "T")
                        strRet = "Convert (smalldatetime, " & strRet & ")"

                    Else
                        Msg = "The date field is not a date for UTC conversion pDT=" & pDt
                        DoErrorsNoReturnStdCancel(Msg, "ERROR")
                        Exit Function
                    End If
                Case "UTC"
                    ' The result is the seconds count from ConvertToUTC, which becomes text on
                    ' return.
                    If pDoDate = False Then Return strRet
                    If IsDate(pDt) = True Then
                        strRet = ConvertToUTC(pDt)

                    Else
                        Msg = "The date field is not a date for UTC conversion pDT=" & pDt
                        DoErrorsNoReturnStdCancel(Msg, "ERROR")
                        Exit Function
                    End If
                Case "VAR"
                    ' When pDoDate is False, pDt is treated as an SQL expression and wrapped
                    ' unquoted; otherwise it is wrapped as a quoted literal.
                    If pDoDate = False Then
                        strRet = "Convert (smalldatetime, " & pDt & ") "
                        Return strRet
                    End If
                    If IsDate(pDt) = True Then
                        strRet = " Convert (smalldatetime, '" & pDt & "') "
                    Else
                        Msg = "The date field is not a date for UTC conversion pDT=" & pDt
                        DoErrorsNoReturnStdCancel(Msg, "ERROR")
                        Exit Function
                    End If

                Case "DBF" ' Database format
                    ' Unlike the other named cases, an invalid date is reported but the function
                    ' does not exit, so pDt is returned unchanged.
                    If IsDate(pDt) = True Then
                        strRet = GetDateTimeDBFormat(pDt)
                    Else

                        Msg = "The date field is not a date for DB Date conversion pDT=" & pDt
                        DoErrorsNoReturnStdCancel(Msg, "ERROR")

                    End If


                Case Else
                    ' Any other value is used as a Format pattern, with stray quotes removed, for
                    ' example yyyy-MM-dd.
                    TempCHar = Replace(TempCHar, """", "")
                    If IsDate(pDt) = True Then
                        DateToSave = pDt
                        Msg = ""
                        Dim tmpmsg As String
                        Dim iz As Integer
                        iz = 0
                        strRet = Format(DateToSave, TempCHar)
                        iz = 0
                    Else
                        strRet = pDt
                    End If
            End Select
        End If
        Return strRet
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Convert To Store Date Time Err=" & CStr(Ern) & " " & Erd & " " & WhereAT
        ' In test mode, execution halts and Resume retries the failing statement; otherwise the
        ' error is logged and an empty string is returned.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & Msg)
        Return ""
    End Function
    ''' <summary>
    ''' Returns whole seconds between the 1970 epoch and pDate, or -3 when pDate is not a date; for
    ''' example, one minute past the epoch gives 60.
    ''' </summary>
    Function ConvertToUTC(pDate As String) As Integer
        Dim msg, mgs As String
        msg = ""
        Dim iz As Integer
        Dim grtr As Long

        iz = -3

        If IsDate(pDate) = False Then

        Else
            iz = DateDiff("s", "01/01/1970 00:00", pDate)

        End If

        Return iz
    End Function
#Region "Product Chart"

#End Region
End Module
