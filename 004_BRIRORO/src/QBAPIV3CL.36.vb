' Helpers for a QuickBooks Online connection: they look up ids by name for customers, vendors,
' employees, items, classes and departments, copy caller values onto an Employee object, and save
' or load the OAuth profile as an encrypted XML file. The profile routines share the class-level
' TheFFn working path, the remembered OAuthProfileFFn path and TheCyberKey. saveProfileToDisk
' writes the UTF-16 bytes of the ciphertext, and readProfileFromDisk reads them back with Unicode
' encoding. Most routines report through a Boolean plus a ByRef reason string and log their exit
' with fnDebug. Option Compare Text makes the = and <> string tests here case-insensitive, and
' under VB rules Nothing equals "".
Option Compare Text

Imports DevDefined.OAuth.Utility
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Web
Imports System.Web.ApplicationServices
Imports System.Web.Script.Serialization
Imports System.Xml.Serialization

Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility

Imports System.Xml

Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.LinqExtender.Olive
Imports Intuit.Ipp.Services
Imports System.ComponentModel
Imports System.Net.Http

Imports System.Runtime.CompilerServices

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Each name is queried only when its ByRef id is still empty, so an id the caller already
    ''' knows is kept and no query runs; the first match wins. Failures are appended to pOutReason
    ''' with " //" separators instead of stopping, so every lookup is tried. Example: customer
    ''' "Acme" found and item "Widget" missing gives False with reason "Item not found Widget/ //".
    ''' The customer, vendor and employee objects are cleared first and set only when that lookup
    ''' runs and matches.
    ''' </summary>
    Public Shared Function getQBIds(ByRef pOutCustomerId As String, ByRef pOutVendorId As String, ByRef pOutEmployeeId As String,
                      ByRef pOutItemId As String, ByRef pOutClassId As String, ByRef pOutDepartmentId As String,
                      Optional ByVal pCustomer As String = Nothing, Optional ByVal pVendor As String = Nothing,
                      Optional ByVal pEmployee As String = Nothing, Optional ByVal pItem As String = Nothing,
                      Optional ByVal pClass As String = Nothing, Optional ByVal pDepartment As String = Nothing,
                      Optional ByRef pOutCustomerRet As Customer = Nothing, Optional ByRef pOutVendorRet As Vendor = Nothing,
                      Optional ByRef pOutEmployeeRet As Employee = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim AB As Boolean = False
        pOutReason = ""
        pOutCustomerRet = Nothing
        pOutVendorRet = Nothing
        pOutEmployeeRet = Nothing
        Dim TheCustomerIdR As List(Of Customer)
        ' An omitted name (Nothing) compares equal to "" here, so its lookup is skipped and adds
        ' no failure.
        If pCustomer <> "" Then
            If pOutCustomerId = "" Then
                TheCustomerIdR = QBAPICustomerQuerySub(pCustomer, Nothing)
                If TheCustomerIdR IsNot Nothing AndAlso TheCustomerIdR.Count > 0 Then
                    pOutCustomerId = TheCustomerIdR(0).Id
                    pOutCustomerRet = TheCustomerIdR(0)
                Else
                    ' The id is still empty in this branch, so the message shows the name followed
                    ' by a bare "/".
                    pOutReason = pOutReason & "Cutomer not found " & pCustomer & "/" & pOutCustomerId & " //"
                End If
            End If
        End If

        Dim TheEmployeeIdR As List(Of Employee)
        Dim TheVendorIdR As List(Of Vendor)
        If pVendor <> "" Then
            If pOutVendorId = "" Then
                TheVendorIdR = QBAPIVendorQuerySub(pVendor, Nothing)
                If TheVendorIdR IsNot Nothing AndAlso TheVendorIdR.Count > 0 Then
                    pOutVendorId = TheVendorIdR(0).Id
                    pOutVendorRet = TheVendorIdR(0)
                Else
                    pOutReason = pOutReason & "Vendor not found " & pVendor & "/" & pOutVendorId & " //"
                End If
            End If
        End If


        If pEmployee = "" Then
        Else
            If pOutEmployeeId = "" Then
                TheEmployeeIdR = QBAPIEmployeeQuerySub(pEmployee)
                If TheEmployeeIdR IsNot Nothing AndAlso TheEmployeeIdR.Count > 0 Then
                    pOutEmployeeId = TheEmployeeIdR(0).Id
                    pOutEmployeeRet = TheEmployeeIdR(0)
                Else
                    pOutReason = pOutReason & "Employee not found " & pEmployee & "/" & pOutEmployeeId & " //"
                End If
            End If
        End If

        Dim TheItemIdR As List(Of Item)
        If pItem <> "" Then
            If pOutItemId = "" Then
                ' Items, classes and departments return only their id; the matched object is not
                ' handed back.
                TheItemIdR = QBAPIItemQuerySub(pItem)
                If TheItemIdR IsNot Nothing AndAlso TheItemIdR.Count > 0 Then
                    pOutItemId = TheItemIdR(0).Id
                Else
                    pOutReason = pOutReason & "Item not found " & pItem & "/" & pOutItemId & " //"
                End If
            End If
        End If

        If pClass <> "" Then
            If pOutClassId = "" Then
                Dim TheClassIdR As List(Of [Class]) = QBAPIClassQuerySub(pClass)
                If TheClassIdR IsNot Nothing AndAlso TheClassIdR.Count > 0 Then
                    pOutClassId = TheClassIdR(0).Id
                Else
                    pOutReason = pOutReason & "Class not found " & pClass & "/" & pOutClassId & " //"
                End If
            End If
        End If

        If pDepartment <> "" Then
            If pOutDepartmentId = "" Then
                Dim theDeptInQBAR As List(Of Department) = QBAPIDepartmentQuerySub(pDepartment)
                If theDeptInQBAR IsNot Nothing AndAlso theDeptInQBAR.Count > 0 Then
                    pOutDepartmentId = theDeptInQBAR(0).Id
                Else
                    pOutReason = pOutReason & "Department not found " & pDepartment & "/" & pOutDepartmentId & " //"
                End If
            End If
        End If
        ' Success means only that no lookup appended a failure; skipped lookups count as success.
        AB = (pOutReason = "")
        Dim theDebMess As String = "Get QuickBooks Ids Exit " & AB & " " & pOutReason
        fnDebug(theDebMess)
        Return AB
    End Function


    ''' <summary>
    ''' Overwrites fields on the Employee passed in; it does not send anything to QuickBooks.
    ''' Returns True only when it reaches the end. An unrecognised Active value returns False at
    ''' once. A term name that is not found jumps to L0 with False. An exception is reported through
    ''' DoErrorsNoReturn and also yields False. Fields set before an early exit stay changed on
    ''' pEmployee.
    ''' </summary>
    Public Overloads Shared Function QBAPIEmployeeAddModCommonSub(
     ByRef pEmployee As Employee,
          ByVal pName As String,
          Optional ByVal pLName As String = Nothing,
          Optional ByVal pFName As String = Nothing,
          Optional ByVal pMName As String = Nothing,
          Optional ByVal pTitle As String = "",
          Optional ByVal pSuffix As String = "",
          Optional ByVal pDisplayName As String = "",
          Optional ByVal pDisplayNameOnCheck As String = "",
          Optional ByVal pCompany As String = Nothing,
          Optional ByVal pSSn As String = "",
          Optional ByVal pParent As String = Nothing,
          Optional ByVal pParentId As String = Nothing,
          Optional ByVal pPhone As String = Nothing,
          Optional ByVal pPhoneAlt As String = Nothing,
          Optional ByVal pPhoneMobile As String = Nothing,
          Optional ByVal pFax As String = Nothing,
          Optional ByVal pAddrAR() As String = Nothing,
          Optional ByVal pEmail As String = Nothing,
          Optional ByVal pWeb As String = Nothing,
          Optional ByVal pActive As String = Nothing,
          Optional ByVal pContact As String = Nothing,
          Optional ByVal pContactAlt As String = Nothing,
          Optional ByVal pNotes As String = Nothing,
          Optional ByVal pPaymentMethod As String = Nothing,
          Optional ByVal pPaymentMethodId As String = Nothing,
          Optional ByVal pTerms As String = Nothing,
          Optional ByVal pTermsId As String = Nothing,
          Optional ByVal pDeliveryMethod As String = Nothing,
          Optional ByVal pResaleNum As String = Nothing,
          Optional ByVal pAccntNo As String = Nothing,
          Optional ByRef pOutReason As String = "") As Boolean


        Dim TheInnerDesc As String = Nothing

        Dim AB As Boolean = False

        pOutReason = ""
        Dim NewVal As Object
        Dim TheClassID As String


        Try
            With pEmployee


                NewVal = .DisplayName
                ' DisplayName, and SSN further down, go through QBSetVal with the current value
                ' instead of plain assignment.
                QBSetVal(NewVal, pName)
                .DisplayName = NewVal

                ' Only the family name is cut to a QBOFldMaxLen limit; given, middle, title and
                ' suffix are assigned as passed.
                .FamilyName = QBTrunc(pLName, QBOFldMaxLen.FamilyName)
                .GivenName = pFName
                .MiddleName = pMName
                .Title = pTitle
                .Suffix = pSuffix
                If pDisplayNameOnCheck <> "" Then
                    ' The flag is read from the first character after ToUpper: "yes", "true" or
                    ' "1" count as true, and any other text counts as false.
                    B = pDisplayNameOnCheck.ToUpper().StartsWith("T") OrElse
                   pDisplayNameOnCheck.ToUpper().StartsWith("Y") OrElse
                   pDisplayNameOnCheck.ToUpper().StartsWith("1")
                    NewVal = B
                    QBGetVal(pEmployee.PrintOnCheckName, NewVal)
                    B = NewVal
                End If

                ' Len(Nothing) is 0, so an omitted company passes through. A 120-character name is
                ' cut to its first 100 characters. The note is left in pOutReason even on success,
                ' unless a later failure replaces it.
                If Len(pCompany) > 100 Then
                    TheInnerDesc = Left(pCompany, 100)
                    pOutReason = "Employee Company name > max of " & 100 & " being truncated from " & pCompany & " to " & TheInnerDesc
                    pCompany = TheInnerDesc
                End If
                .CompanyName = pCompany

                ' The array needs five line entries plus the AddrCityEn, AddrCountrySubDivisionEn,
                ' AddrZipEn and AddrCountryEn slots. A shorter array throws, and the Catch below
                ' handles it. Any existing address is replaced, not merged.
                If pAddrAR IsNot Nothing Then

                    pEmployee.PrimaryAddr = New PhysicalAddress
                    pEmployee.PrimaryAddr.Line1 = pAddrAR(0)
                    pEmployee.PrimaryAddr.Line2 = pAddrAR(1)
                    pEmployee.PrimaryAddr.Line3 = pAddrAR(2)
                    pEmployee.PrimaryAddr.Line4 = pAddrAR(3)
                    pEmployee.PrimaryAddr.Line5 = pAddrAR(4)
                    pEmployee.PrimaryAddr.City = pAddrAR(AddrCityEn)
                    pEmployee.PrimaryAddr.CountrySubDivisionCode = pAddrAR(AddrCountrySubDivisionEn)
                    pEmployee.PrimaryAddr.PostalCode = pAddrAR(AddrZipEn)
                    pEmployee.PrimaryAddr.Country = pAddrAR(AddrCountryEn)
                End If

                Dim pphone_ As New TelephoneNumber
                ' All four phones are always replaced. Left returns "" for Nothing, so an omitted
                ' phone becomes an empty number clipped to QBOFldMaxLen.Phone.
                .PrimaryPhone = New TelephoneNumber
                .PrimaryPhone.FreeFormNumber = Left(pPhone, QBOFldMaxLen.Phone)
                .AlternatePhone = New TelephoneNumber
                .AlternatePhone.FreeFormNumber = Left(pPhoneAlt, QBOFldMaxLen.Phone)
                .Mobile = New TelephoneNumber
                .Mobile.FreeFormNumber = Left(pPhoneMobile, QBOFldMaxLen.Phone)
                .Fax = New TelephoneNumber
                .Fax.FreeFormNumber = Left(pFax, QBOFldMaxLen.Phone)

                NewVal = .SSN
                QBSetVal(NewVal, pSSn)
                .SSN = NewVal


                If aIsNotNil(pWeb) Then
                    .WebAddr = New WebSiteAddress
                    If Not pWeb.ToLower().StartsWith("http://") AndAlso Not pWeb.ToLower().StartsWith("https://") Then
                        pWeb = "http://" & pWeb
                    End If
                    .WebAddr.URI = pWeb
                End If

                ' TheClassID is reused here as scratch text. A leading A, Y or T makes the
                ' employee active, and I, N or F makes it inactive, so "Inactive" gives False.
                ' Anything else, for example "X", ends the method with False.
                If Not String.IsNullOrEmpty(pActive) Then
                    TheClassID = pActive.ToUpper()
                    If TheClassID.StartsWith("A") OrElse
                        TheClassID.StartsWith("Y") OrElse
                        TheClassID.StartsWith("T") Then
                        .Active = True
                    ElseIf TheClassID.StartsWith("I") OrElse
                            TheClassID.StartsWith("N") OrElse
                        TheClassID.StartsWith("F") Then
                        .Active = False
                    Else
                        pOutReason = Convert.ToString("Invalid Active ") & pActive
                        QBAPIEmployeeAddModCommonSub = AB
                        Exit Function
                    End If
                End If

                ' A name is looked up only when no term id was given. The query asks for at most
                ' one row by exact name, through theContext. WhereAt records each step in a shared
                ' marker. A miss skips the email step and leaves the result False.
                If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsId) Then
                    Dim TheTerm As Term
                    If String.IsNullOrEmpty(pTermsId) Then
                        WhereAt = "QBCMCS SELEECT "
                        TheClassID = Convert.ToString("SELECT * FROM Term WHERE Name = '") & EscapeQBOFld(pTerms) & "' MaxResults 1"
                        Dim termQs As QueryService(Of Term) = New QueryService(Of Term)(theContext)
                        WhereAt = "QBCMCS TRY TERMS RESUME"
                        TheTerm = termQs.ExecuteIdsQuery(TheClassID).FirstOrDefault()
                        WhereAt = "QBCMCS TRY TERMS RESUME After"
                        If TheTerm Is Nothing Then
                            pOutReason = "Terms not found in " & AccntAp & " terms=" & pTerms
                            GoTo L0
                        Else
                            pTermsId = TheTerm.Id
                        End If
                    End If
                End If


                Dim emailAddress As EmailAddress
                ' Unlike the phones, an empty email leaves any existing PrimaryEmailAddr
                ' untouched.
                If Not String.IsNullOrEmpty(pEmail) Then
                    emailAddress = New EmailAddress
                    emailAddress.Address = pEmail
                    .PrimaryEmailAddr = emailAddress
                End If

                AB = True
            End With
        Catch ex As Exception
            ' Shared Ern and Erd keep the error. The reason gets the inner message, and under
            ' MyTesting also the full stack trace and a debugger break. It is then raised as
            ' CRITICAL with tab-separated InCntWorkingOn and TheName.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "QBAP Employee Mod Common Sub Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim TheR As String = Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString()
            End If
            If MyTesting Then
                System.Diagnostics.Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" _
                            & vbTab & InCntWorkingOn _
                            & vbTab & TheName _
                            & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
' Both the normal end and the early term failure land here, so every exit path except invalid
' Active is logged.
L0:
        Dim theDebMess As String = "QBAP Employee Mod Common Sub exit " & AB & " " & pOutReason
        fnDebug(theDebMess)

        Return AB
    End Function

    ''' <summary>
    ''' When either the cached TheRestProfile or theContext exists, the cached field is returned as
    ''' is, even if it is Nothing. Only when both are missing is a fresh profile loaded.
    ''' </summary>
    Public Shared Function GetMyRestProfile() As RestProfile
        If TheRestProfile IsNot Nothing OrElse theContext IsNot Nothing Then
            GetMyRestProfile = TheRestProfile
        Else
            GetMyRestProfile = RestProfile.GetRestProfile()
        End If
    End Function

    ''' <summary>
    ''' Path order: pFFn, then the remembered OAuthProfileFFn, then ProdPathGlobal &amp;
    ''' OAuthProfileFn. File.Create overwrites any existing file. There is no Try, so serialization,
    ''' encryption or I/O errors reach the caller.
    ''' </summary>
    Public Shared Function saveProfileToDisk(Optional ByVal pFFn As String = "",
                                             Optional ByVal pDontSaveNameBol As Boolean = False,
                                             Optional ByRef pOutOAuthFn As String = "",
                                             Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutOAuthFn = ""
        TheFFn = ProdPathGlobal & OAuthProfileFn
        If pFFn <> "" Then
            TheFFn = pFFn
        ElseIf OAuthProfileFFn <> "" Then
            TheFFn = OAuthProfileFFn
        End If
        ' The chosen path becomes the remembered path only after the file is written.
        Dim AB As Boolean
        Using writer As FileStream = File.Create(TheFFn)
            Dim serializer = New XmlSerializer(_ippRealmOAuthProfile.GetType())

            Dim stringWriter = New StringWriter()
            serializer.Serialize(stringWriter, _ippRealmOAuthProfile)

            Dim souts = stringWriter.ToString()

            ' The XML of _ippRealmOAuthProfile is encrypted with TheCyberKey, so the same key is
            ' needed when readProfileFromDisk loads the file.
            Dim encrypted = StringCipher.Encrypt(stringWriter.ToString(), TheCyberKey)
            ' The upper bound is length*2-1, which gives two bytes per UTF-16 character: a
            ' 44-character ciphertext becomes 88 bytes, written with no byte-order mark.
            Dim bytes = New Byte(encrypted.Length * 2 - 1) {}
            Buffer.BlockCopy(encrypted.ToCharArray(), 0, bytes, 0, bytes.Length)

            writer.Write(bytes, 0, bytes.Length)
            ' When pDontSaveNameBol is set, or the path contains "~~~", the file is written but
            ' not remembered. pOutOAuthFn still reports where it went.
            If Not pDontSaveNameBol AndAlso Not TheFFn.Contains("~~~") Then
                OAuthProfileFFn = TheFFn
            End If
            pOutOAuthFn = TheFFn
            ' On success the reason carries the profile's expiration rather than staying empty.
            pOutReason = "Expiration Date=" & _ippRealmOAuthProfile.expirationDateTime
            AB = True
        End Using
        Dim theDebMess As String = "save Profile to disk " & AB & " " & pOutReason & " " & pOutOAuthFn
        fnDebug(theDebMess)
        Return AB
    End Function

    ''' <summary>
    ''' Uses the same encryption and byte layout as saveProfileToDisk. It always writes the default
    ''' path, remembers nothing and returns no result.
    ''' </summary>
    Public Shared Sub saveProfileToDiskOld()
        Using writer As FileStream = File.Create(ProdPathGlobal & OAuthProfileFn)
            Dim serializer = New XmlSerializer(_ippRealmOAuthProfile.GetType())

            Dim stringWriter = New StringWriter()
            serializer.Serialize(stringWriter, _ippRealmOAuthProfile)

            Dim encrypted = StringCipher.Encrypt(stringWriter.ToString(), TheCyberKey)
            Dim bytes = New Byte(encrypted.Length * 2 - 1) {}
            Buffer.BlockCopy(encrypted.ToCharArray(), 0, bytes, 0, bytes.Length)

            writer.Write(bytes, 0, bytes.Length)
        End Using

    End Sub

    ''' <summary>
    ''' Instance method, unlike its Shared save counterpart. It returns Nothing with a reason when
    ''' the path is empty, the file is missing, the file is empty, or decryption or deserialization
    ''' throws. The path tried is left in the shared TheFFn.
    ''' </summary>
    Public Function readProfileFromDisk(Optional ByVal pFFn As String = "",
                                        Optional ByRef pOutReason As String = "") _
                                        As IppRealmOAuthProfile
        Dim Rtn As IppRealmOAuthProfile = Nothing
        Dim contents As String

        Dim TextReader As TextReader
        Try

            If pFFn <> "" Then
                TheFFn = pFFn
            Else
                TheFFn = OAuthProfileFFn
            End If
            ' A missing chosen file, including an empty path, falls back to the default path
            ' before the checks below.
            If Not File.Exists(TheFFn) Then
                TheFFn = ProdPathGlobal & OAuthProfileFn
            End If

            If TheFFn = "" Then
                pOutReason = "No The FFn "
                GoTo L0
            End If


            If Not File.Exists(TheFFn) Then
                pOutReason = "File not found " & TheFFn
                GoTo L0
            End If

            ' Reading as Unicode reverses the two-bytes-per-character layout written by
            ' saveProfileToDisk.
            contents = File.ReadAllText(TheFFn, System.Text.Encoding.Unicode)
            If contents.Length = 0 Then
                pOutReason = "Profile len = 0 "
                GoTo L0
            End If
            TextReader = New StringReader(StringCipher.Decrypt(contents, TheCyberKey))

            Dim I As New IppRealmOAuthProfile
            Dim serializer = New XmlSerializer(I.GetType())

            Rtn = CType(serializer.Deserialize(TextReader), IppRealmOAuthProfile)

        Catch ex As Exception
            pOutReason = ex.Message
            fnDebug("read Profile From Disk Err=" & ex.Message)

        End Try
L0:
        fnDebug("Read Profile from Disk Exit " & pOutReason & " " & TheFFn)
        Return Rtn

    End Function

    ''' <summary>
    ''' count is late-bound, so this works on any object with a count member. It is True for Nothing
    ''' or a count of 0, and throws at run time for objects without count.
    ''' </summary>
    Public Shared Function aIsNothingOrEmptyOldCL3(pListOf As Object) As Boolean


        Return (pListOf Is Nothing OrElse pListOf.count = 0)

    End Function

    ''' <summary>
    ''' Returns the last dot-separated part of ToString: "Intuit.Ipp.Data.Customer" gives
    ''' "Customer". Text with no dot, or Nothing, gives "".
    ''' </summary>
    Public Shared Function GetIppObjType(pObj As Object) As String
        GetIppObjType = ""
        If pObj IsNot Nothing Then
            Dim ObjName As String() = Split(pObj.ToString, ".")
            If ObjName.Length > 1 Then
                GetIppObjType = ObjName(ObjName.Length - 1)
            End If
        End If
    End Function
    ''' <summary>
    ''' Writes pObj as XML to pFFn through XmlSerializeObj2String. Any error jumps to L0, which
    ''' records Ern, Erd and the reason, and the method returns False.
    ''' </summary>
    Public Shared Function XMLDeb(pObj As Object, Optional pFFn As String = "Z:\Temp\XMLDeb.xml", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        XmlSerializeObj2String(pObj, pFFn)
        Return True
L0:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QXMLDeb Err=" & Ern & " " & Erd

        ' L is set to 0 just before the debugger break. Left at 0, Resume retries the failing
        ' call. Changing it in the debugger to 1 returns False, and 2 skips the call and returns
        ' True.
        If MyTesting Then
            L = 0
            System.Diagnostics.Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If

        Return False
    End Function

End Class
