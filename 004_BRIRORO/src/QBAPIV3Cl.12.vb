' Builds a QuickBooks Online Attachable that links either a text note or a local file to one
' transaction, identified by its ID and entity type. The caller can stop at the built object,
' upload the file first, and/or create the attachable through the DataService. A housekeeping call
' supplies the service context and DataService when either action flag is set. Failures and
' results come back as a readable reason in pOutReason rather than as exceptions.
Option Compare Text

Imports System.IO
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when validation passes and either pDoFunction is False (the object is
    ''' built locally and handed back unsaved) or the Add call returns an entity; in every other
    ''' case it returns False with pOutReason explaining why.
    ''' </summary>
    Public Shared Function QBAPIAttach(pTxnID As String, pTransType As String,
                                        Optional ByVal pNote As String = "", Optional ByVal pFFn As String = "",
                                        Optional ByVal pUpLoadFile As Boolean = False, Optional ByVal pAttachTextType As String = "",
                                        Optional ByVal pIncludeOnSend As Boolean = True,
                                        Optional ByRef pOutAttachable As Attachable = Nothing,
                                        Optional ByRef pOutAttachId As String = "",
                                        Optional ByVal pDoFunction As Boolean = False, Optional ByVal pDoUploadFunction As Boolean = False,
                                        Optional ByVal pDesktop As Boolean = True,
                                        Optional ByRef pOutUploadRet As Attachable = Nothing, Optional ByRef pOutUploadID As String = "", Optional ByRef pUploadID As String = "",
                                        Optional ByRef pOutReason As String = "") As Boolean
        Dim lastpg As Integer
        Dim Success As Boolean
        Dim dataService As DataService = Nothing
        Dim serviceContext As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim pCompanyID As String = ""
        Dim pBaseUrl As String = ""
        Dim pAppToken As String = ""
        Dim pConsKey As String = ""
        Dim pConsSecret As String = ""
        ' Output parameters are cleared first so an early exit never hands back values left over
        ' from a previous call.
        pOutReason = ""
        pOutAttachable = Nothing
        pOutAttachId = ""
        pOutUploadRet = Nothing
        pOutUploadID = ""

        Dim attachArray As AttachableRef()
        Dim attachableRef As AttachableRef
        Dim tmpStr As String
        Try
            tmpStr = "QB API Attach Entered TxnID=" & pTxnID & " Type-" & pTransType
            CommonStubNew.fnDebug(tmpStr, 5, False, True, True, False, False)
            If pDoFunction Or pDoUploadFunction Then
                If dataService Is Nothing Then
                    ' dataService is a fresh local, so this check always passes and the
                    ' housekeeper rebuilds the service context on every call that has pDoFunction
                    ' or pDoUploadFunction set.
                    If QBAPIHouseKeeper(pCompanyID, pBaseUrl, pAppToken, pConsKey, pConsSecret, serviceContext, dataService, pDesktop, _ippRealmOAuthProfile, pOutReason) = False Then
                        GoTo EarlyExit
                    End If
                End If
            End If
            ' Inputs are trimmed before validation, so whitespace-only values count as missing.
            pTxnID = Trim(pTxnID) : pTransType = Trim(pTransType)
            pNote = Trim(pNote) : pFFn = Trim(pFFn)
            ' Every failed check is appended rather than stopping at the first one, e.g. a blank
            ' ID with a type of "Invoice" and a note gives "ID missing, ", and any reason jumps to
            ' EarlyExit with Success still False.
            If pTxnID = "" Then pOutReason = pOutReason & "ID missing, "
            If pTransType = "" Then pOutReason = pOutReason & "Type missing, "
            If pNote = "" And pFFn = "" Then pOutReason = pOutReason & "Note and file name missing, "
            If pFFn <> "" And pAttachTextType = "" Then pOutReason = pOutReason & "Attached Text but type missing, "
            If pOutReason <> "" Then GoTo EarlyExit
            pOutAttachable = New Attachable
            ' A note is used only when no file name is given; if both are supplied, the file
            ' branch runs and the note is dropped.
            If pNote <> "" And pFFn = "" Then
                pOutAttachable.Note = pNote
            ElseIf pFFn <> "" Then
                pOutAttachable.ContentType = pAttachTextType
                If pFFn <> "" Then
                    If Not File.Exists(pFFn) Then
                        pOutReason = "File does not exists " & pFFn
                        GoTo EarlyExit
                    End If
                    Using fsSource As FileStream = File.OpenRead(pFFn)
                        ' The stored name is the part after the last backslash, e.g.
                        ' "C:\docs\a.pdf" becomes "a.pdf".
                        pOutAttachable.FileName = Split(pFFn, "\").Last
                        If pDoUploadFunction Then
                            ' On upload, the returned Id and SyncToken are copied onto the local
                            ' object so the later Add refers to the uploaded record; if Upload
                            ' returns Nothing, pOutUploadID stays blank.
                            pOutUploadRet = dataService.Upload(pOutAttachable, fsSource)
                            If pOutUploadRet Is Nothing Then
                            Else
                                pOutUploadID = pOutUploadRet.Id
                                pOutAttachable.SyncToken = pOutUploadRet.SyncToken
                            End If
                            fsSource.Close()
                        End If
                    End Using
                End If
            ElseIf pNote = "" Then
                If pFFn <> "" Then
                End If
            End If
            ' A single reference ties the attachable to exactly one transaction.
            attachArray = New AttachableRef(0) {}
            attachableRef = New AttachableRef
            attachableRef.EntityRef = New ReferenceType
            attachableRef.EntityRef.type = pTransType
            attachableRef.EntityRef.Value = pTxnID
            attachableRef.IncludeOnSend = pIncludeOnSend
            ' The Specified flag is set so IncludeOnSend is serialized even when its value is
            ' False.
            attachableRef.IncludeOnSendSpecified = True

            attachArray(0) = attachableRef
            ' This Id is blank unless an upload succeeded.
            pOutAttachable.Id = pOutUploadID
            pOutAttachable.AttachableRef = attachArray
            If pFFn <> "" Then
                If pUpLoadFile Then
                    lastpg = lastpg 'Code relocated
                End If
            End If
            If Not pDoFunction Then
                Success = True
            Else
                If dataService Is Nothing Then
                Else
                    Try
                        ' Add returns the created entity, which replaces the local object, so the
                        ' caller receives the server copy.
                        pOutAttachable = dataService.Add(Of Attachable)(pOutAttachable)
                        Success = (Not pOutAttachable Is Nothing)
                        If Success Then
                            pOutReason = "Attachment created OK "
                        Else
                            pOutReason = "Attachment could not be created "
                        End If
                    Catch ex As Exception
                        Dim moreerr As String = ""
                        ' Service errors are usually wrapped, so the inner IdsException's message
                        ' is appended on a new line when it carries inner exceptions. This path
                        ' returns directly with Success still False and skips the exit debug log.
                        Dim idsex As IdsException = TryCast(ex.InnerException, IdsException)
                        If idsex IsNot Nothing Then
                            If idsex.InnerExceptions IsNot Nothing AndAlso idsex.InnerExceptions.Count > 0 Then
                                moreerr = vbCrLf & idsex.Message
                            End If
                        End If
                        pOutReason = Convert.ToString(" " & ex.Message) & moreerr : Return Success 'goto caller
                    End Try
                End If
            End If

        Catch ex As Exception
            ' Unexpected errors build a reason from the error number and the inner message, plus
            ' the stack trace when MyTesting is set, then report it as CRITICAL and fall through
            ' to the exit log.
            pOutReason = "QB API Attach Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                If ex.StackTrace IsNot Nothing Then
                    pOutReason = pOutReason & " " & ex.StackTrace.ToString
                End If
            End If
            If MyTesting Then Stop
            CommonStubNew.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
EarlyExit:
        ' The exit log records the result and reason on every path except the inner catch's direct
        ' return.
        tmpStr = "QB API Attach Exit " & Success & " " & pOutReason
        CommonStubNew.fnDebug(tmpStr, 5, False, True, True, False, False)
        Return Success
    End Function

End Class
