' Gathers machine, OS and folder facts at startup into module-wide public fields that the rest of
' the program reads. DoEnviron reads registry values and environment variables, builds the
' program, shared and per-user folder paths, and takes a logging folder from App.Config. It then
' fills the CPU, board and volume identifiers and keeps a list of name=value environment strings.
' OSServerChecks must run after DoEnviron, because it reads an optional .SYS parameter file and
' overwrites ProdPath, DebugPath and the shared paths that DoEnviron set. EnvironWrites only logs
' the gathered values, so it is useful after both. SetIE8KeyforWebBrowserControl writes one
' per-executable browser emulation value into the machine registry.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Security.AccessControl
Imports Microsoft.Win32
Imports System.IO

Module OSCommon
    ''' <summary>
    ''' Filled at the end of DoEnviron from WMI: each is a ", "-joined list with one entry per
    ''' processor or per baseboard, or Nothing if the WMI query threw.
    ''' </summary>
    Public SystemCPUID As String
    Public SystemMBID As String
    ''' <summary>
    ''' Volume serial numbers of the drive letter before ":" in ProgramFiles (PF) and in ProdPath
    ''' (WF). The ProdPath used is DoEnviron's value, taken before OSServerChecks may move it.
    ''' </summary>
    Public SystemDiskIDPF As String
    Public SystemDiskIDWF As String
    Public AppPath As String


    ''' <summary>
    ''' Set by OSServerChecks on a SERVER entry or a WF/WFBASE value of [USER]; when true, the
    ''' shared folders are moved under the user's own folders.
    ''' </summary>
    Public SystemIsServerBol As Boolean
    ''' <summary>
    ''' True only when a WF or WFBASE entry named a folder that exists; OSServerChecks uses the pair
    ''' to pick how per-user paths are filled.
    ''' </summary>
    Public WFParmThere As Boolean
    Public WFBaseParmThere As Boolean
    ''' <summary>
    ''' Lines of the .SYS parameter file, split on CRLF, so a file ending in CRLF gives one last
    ''' empty element.
    ''' </summary>
    Public SystemParmsAR() As String

    Public ScriptsThrd As System.Threading.Thread = Nothing

    Public Const SE_ERR_OutOfMemory As Short = 0 'The operating system is out of memory or resources.
    'There are no such errors 
    Public Const SE_NoERR_IfOver As Short = 32 ' Error values are less then 32 
    Public Const SE_ERR_FNF As Short = 2          '|File not found.
    Public Const SE_ERR_PNF As Short = 3          '|The specified path was not found.
    Public Const SE_ERR_ACCESSDENIED As Short = 5  'ACCESS DENIED
    Public Const SE_ERR_OOM As Short = 8
    Public Const SE_ERR_DLLNOTFOUND As Short = 32
    Public Const SE_ERR_SHARE As Short = 26
    Public Const SE_ERR_ASSOCINCOMPLETE As Short = 27
    Public Const SE_ERR_DDETIMEOUT As Short = 28
    Public Const SE_ERR_DDEFAIL As Short = 29
    Public Const SE_ERR_DDEBUSY As Short = 30
    Public Const SE_ERR_NOASSOC As Short = 31
    Public Const ERROR_BAD_FORMAT As Short = 11

    Public ModName As String

    Public OSCountry As String

    Const BackSlash As String = "\"
    ''' <summary>
    ''' Predefined registry root handle value passed to regQuery_A_Key.
    ''' </summary>
    Const HKEY_LOCAL_MACHINE As Integer = &H80000002


    ''' <summary>
    ''' Set by DoEnviron from the product name and version; selects the Public\Documents layout over
    ''' the older All Users layout. DoEnviron never sets it back to False.
    ''' </summary>
    Public OsIsVista As Boolean

    Public LorveTorProgramData As String 'aaatexprogramdata
    Public LorveTorProgramFiles As String 'aaatexprogramfiles
    Public LorveTorSharedPath As String 'aaatexsharedpath as of v2.1.19.x =aaatexpublicdocumentspath
    Public LorveTorPublicDocumentsPath As String 'aaatexpublicdocumentspath

    Public AppDataPath As String 'appdatapath


    Public ProgramData As String 'programdata
    Public LorveTorProdExePath As String 'product exe path=aaatexprodexepath "lorvetor\prodname\prodname.exe
    Public SafePath As String 'safepath
    Public ProgramFiles As String  'programfilespath made into programfiles as of v2.1.42.4
    Public iniFFnInUserData As String 'iniffn when found in C:\users\genericuseridname\appdata\roming\lorvetor
    Public LorveTorFolders As String
    Public UserAppData As String
    Public UserProfilePath As String
    Public CommonProgramFiles As String
    'folders created on C:
    Public ProdPath As String
    Public UserProdPath As String
    Public UserLorveTorPath As String
    Public UserLorveTorAppData As String
    Public UserLorveTorProdPath As String
    Public OS As String

    Public LorveTorFolder As String 'Default lorvetor Folder for Prod used to set custom parms, copy custom parms, e.g., C:\Users\Public\... or C:\ProgramData\Lorvetor
    Public AllUsersProfile As String
    Public LorveTorProdPath As String
    Public PublicPath As String
    Public LorveTorPublicPath As String 'Public\Documents\LorveTor
    Public SharedPath As String 'Public\Documents
    Public ProductSharedPath As String
    Public LorveTorProductProgramFiles As String
    Public LorveTorProductProgramData As String
    Public DataPath As String
    Public CMDPath As String
    Public MapPath As String
    Public SQLPath As String
    Public XMLPath As String
    Public CTLPath As String
    Public IPPLogPath As String
    Public DebugPath As String

    Public DLPath As String
    Public HomePath As String
    Public HomePathNoDrive As String
    Public SystemUserName As String
    Public HomeDrive As String
    Public UserDocumentsPath As String
    ''' <summary>
    ''' Snapshot of selected environment variables as "name=value", filled in order by DoEnviron,
    ''' with EnvironVarsNdx as the next free slot.
    ''' </summary>
    Public EnvironVarsAR() As String
    Public EnvironVarsNdx As Short
    Public ExePath As String
    Public osProductName As String
    Public RegisteredOwner As String
    Public RegisteredOrg As String
    Public OSCurrentVersion As String
    Public ComputerName As String
    Public IsVistaSupported As Boolean
    Public RootDrive As String
    Public WinDir As String
    Public AaaTeXEXEPath As String
    Public LorveTorWorkingPath As String
    Public LorveTorPath As String
    Public RegistryDateFormat As String

    ''' <summary>
    ''' Returns True only if the whole body ran without an exception; otherwise returns False with
    ''' the error text in pOutReason. Each call resets the environment snapshot, and all the path
    ''' fields are rebuilt from scratch except OsIsVista, which is only ever set to True.
    ''' </summary>
    Public Function DoEnviron(Optional ByRef pOutReason As String = "") As Boolean
        Dim bRet As Boolean
        pOutReason = ""
        EnvironVarsNdx = 0
        ' Allocates 201 slots (0 to 200); 11 entries are added below, and the array is trimmed
        ' later.
        ReDim EnvironVarsAR(EnvironVarsNdx + 200)

        Try
            Dim sTemp As String
            Dim FolderName As String
            Dim Pos As Short
            Dim FS As Scripting.FileSystemObject
            Dim F As Scripting.File
            Dim F1 As Short
            Dim F2 As Short
            Dim i As Short
            Dim S As String
            Dim S1 As String
            Dim X As Short
            Dim Ndx As Short
            Dim ndx1 As Short
            Dim isThere As Boolean
            Dim Path As String
            Dim ParmVal As String
            Dim SysValue As Object
            Dim ValueType As Object
            Dim FoundSw As Boolean

            ' Missing registry values come back as Nothing; only owner and organization are turned
            ' into "" here, so code that needs a string must handle the product name and version
            ' being Nothing.
            RegisteredOwner = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\",
                                     "RegisteredOwner", True, Nothing)
            RegisteredOrg = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\",
                                     "RegisteredOrganization", True, Nothing)
            If RegisteredOrg Is Nothing Then
                RegisteredOrg = ""
            End If
            If RegisteredOwner Is Nothing Then
                RegisteredOwner = ""
            End If

            osProductName = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "ProductName", True, Nothing)
            OSCurrentVersion = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "CurrentVersion", True, Nothing)
            ' &H80000001 is the HKEY_CURRENT_USER root, so the short date format is the current
            ' user's setting.
            RegistryDateFormat = regQuery_A_Key(&H80000001, "Control Panel\International", "sShortDate", True, Nothing)


            ' Any one test is enough. Example: ProductName "Windows 10 Pro" with CurrentVersion
            ' "6.3" gives Val = 6.3, which is at least 6, so OsIsVista becomes True. The InStr
            ' result for "Windows 7" is a position, and any nonzero position counts as True inside
            ' the Or.
            If ((InStr(UCase(osProductName), "VISTA") > 0) Or
                (Microsoft.VisualBasic.Left(osProductName, Len("Windows Server (R) 2008")) = "Windows Server (R) 2008")) Or Val(OSCurrentVersion) >= 6 Or InStr(osProductName, "Windows 7") Then
                OsIsVista = True
            End If
            WinDir = Environ("windir")
            HomeDrive = Environ("HomeDrive")
            HomePathNoDrive = Environ("HomePath")
            ' HomeDrive "C:" and HomePath "\Users\ann" give "C:\Users\ann\".
            HomePath = HomeDrive & HomePathNoDrive & BackSlash
            RootDrive = Environ("SystemDrive")
            EnvironVarsAR(EnvironVarsNdx) = "SystemDrive=" & RootDrive
            EnvironVarsNdx += 1
            OS = Environ("OS")
            EnvironVarsAR(EnvironVarsNdx) = "OS=" & OS
            EnvironVarsNdx += 1

            ComputerName = Environ("COMPUTERNAME")
            S = Environ("USEsssRPROFILE")
            UserProfilePath = Environ("USERPROFILE")
            EnvironVarsAR(EnvironVarsNdx) = "USERPROFILE=" & UserProfilePath
            EnvironVarsNdx += 1
            ' Most paths are made to end in a backslash so later code can append folder names
            ' directly. Right of an empty string is "", so an empty value becomes "\" here; the
            ' checks with <> "" below prevent that for the other variables.
            If Right(UserProfilePath, 1) <> BackSlash Then UserProfilePath = UserProfilePath & BackSlash


            AllUsersProfile = Environ("ALLUSERSPROFILE")
            EnvironVarsAR(EnvironVarsNdx) = "ALLUSERSPROFILE=" & AllUsersProfile
            EnvironVarsNdx += 1
            If AllUsersProfile <> "" Then
                AllUsersProfile = VB6CommonM.SlashAdd(AllUsersProfile)
            End If
            CommonProgramFiles = Environ("CommonProgramFiles")
            EnvironVarsAR(EnvironVarsNdx) = "CommonProgramFiles=" & CommonProgramFiles
            EnvironVarsNdx += 1
            If Right(CommonProgramFiles, 1) <> BackSlash Then CommonProgramFiles = CommonProgramFiles & BackSlash
            ProgramFiles = Environ("ProgramFiles")
            EnvironVarsAR(EnvironVarsNdx) = "ProgramFiles=" & ProgramFiles
            EnvironVarsNdx += 1
            If Right(ProgramFiles, 1) <> BackSlash Then ProgramFiles = ProgramFiles & BackSlash
            ' Built from the native ProgramFiles before the x86 override below. On 64-bit Windows
            ' the product program folder is therefore under "C:\Program Files\", while
            ' ProgramFiles itself ends up as "C:\Program Files (x86)\".
            LorveTorProgramFiles = ProgramFiles & "LorveTor" & BackSlash
            LorveTorProductProgramFiles = LorveTorProgramFiles & "LanviTo" & BackSlash

            ProgramData = Environ("ProgramData")
            EnvironVarsAR(EnvironVarsNdx) = "ProgramData=" & ProgramData
            EnvironVarsNdx += 1
            If ProgramData <> "" Then
                If Right(ProgramData, 1) <> BackSlash Then ProgramData = ProgramData & BackSlash
            Else
                ' Without a ProgramData variable, the program data folders fall under
                ' ProgramFiles, which already ends in a backslash.
                ProgramData = ProgramFiles
            End If
            LorveTorProgramData = ProgramData & "LorveTor" & BackSlash
            LorveTorProductProgramData = LorveTorProgramData & "LanviTo" & BackSlash

            SystemUserName = Environ("UserName")
            UserAppData = Environ("APPDATA") 'C:\users\thisuserid\AppData\Roaming
            EnvironVarsAR(EnvironVarsNdx) = "AppData=" & UserAppData
            EnvironVarsNdx += 1
            If UserAppData <> "" And Right(UserAppData, 1) <> BackSlash Then UserAppData = UserAppData & BackSlash
            S = Environ("ProgramFiles(x86)")
            EnvironVarsAR(EnvironVarsNdx) = "ProgramFiles(x86)=" & S
            EnvironVarsNdx += 1
            ' The x86 value has no trailing backslash; it is added further down, before
            ' ProgramFiles is used again.
            If S <> "" Then ProgramFiles = S

            S = Environ("LOCALAPPDATA")
            EnvironVarsAR(EnvironVarsNdx) = "LOCALAPPDATA=" & S
            EnvironVarsNdx += 1

            S = UserAppData

            If Len(S) < 5 Then
                S = "C:\users\Public" & BackSlash
            End If
            ' Drops the last folder of the common desktop path and keeps the trailing separator:
            ' "C:\Users\Public\Desktop" splits into four parts, the last part is blanked, and the
            ' join gives "C:\Users\Public\".
            sAR = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory).Split("\"c)
            sAR(sAR.Length - 1) = ""
            SafePath = Join(sAR, BackSlash)
            If SafePath = "" Then
                SafePath = "C:\users\Public" & BackSlash
            Else
                ' When UserAppData has at least one backslash, this block replaces the
                ' desktop-derived value with the first two path parts plus "All Users\". For
                ' "C:\Users\ann\AppData\Roaming" that is "C:\Users\All Users\". If that folder is
                ' missing but "C:\Users\" exists, "Public\" is tried, and SafePath becomes "" if
                ' that is missing too. An empty UserAppData splits into one element, so the
                ' desktop-derived value is kept.
                sAR = Split(UserAppData, BackSlash)
                sarCnt = UBound(sAR)
                If sarCnt > 0 Then
                    S = sAR(0) & BackSlash & sAR(1) & BackSlash
                    SafePath = sAR(0) & BackSlash & sAR(1) & BackSlash & "All Users" & BackSlash
                    If Not My.Computer.FileSystem.DirectoryExists(SafePath) Then
                        If My.Computer.FileSystem.DirectoryExists(S) Then
                            SafePath = sAR(0) & BackSlash & sAR(1) & BackSlash & "Public" & BackSlash
                            If Not My.Computer.FileSystem.DirectoryExists(SafePath) Then
                                SafePath = ""
                            End If
                        Else
                            S = sAR(0) & BackSlash & sAR(1) & BackSlash & "Default" & BackSlash
                            If My.Computer.FileSystem.FileExists(S) Then
                                SafePath = S
                            End If
                        End If
                    End If
                End If
            End If

            ' Restores the trailing backslash removed by the x86 override.
            If Right(ProgramFiles, 1) <> BackSlash Then ProgramFiles = ProgramFiles & BackSlash
            PublicPath = Environ("Public")
            EnvironVarsAR(EnvironVarsNdx) = "Public=" & PublicPath
            EnvironVarsNdx += 1
            If PublicPath <> "" Then
                If Right(PublicPath, 1) <> BackSlash Then PublicPath = PublicPath & BackSlash
            Else
                ' Without a Public variable, SafePath is used, and SafePath can be "".
                PublicPath = SafePath
            End If

            If OsIsVista Then
                LorveTorPublicPath = PublicPath & "Documents" & BackSlash & "LorveTor" & BackSlash
                ' End stops the process at once, without Finally blocks or form closing events.
                If retB = MsgBoxResult.No Then 'jic running on XP
                    End
                End If
                LorveTorPublicDocumentsPath = LorveTorPublicPath
            Else
                ' Pre-Vista layout: the shared folder sits under Application Data of the Public
                ' path, and the public documents path points to the same folder.
                LorveTorPublicPath = PublicPath & "Application Data" & BackSlash & "LorveTor" & BackSlash
                LorveTorPublicDocumentsPath = LorveTorPublicPath
                i = i
            End If
            ' The running executable's folder with a trailing backslash. In testing builds
            ' (MyTesting or MyComputer) both values are redirected to the folders under
            ' ProgramFiles, which at this point is the x86 folder when one exists.
            AaaTeXEXEPath = VB6CommonM.SlashAdd(My.Application.Info.DirectoryPath)
            AppPath = AaaTeXEXEPath ' the program's own folder (the restart starts the program from it)
            If MyTesting OrElse MyComputer Then
                AaaTeXEXEPath = ProgramFiles & "LorveTor" & BackSlash
                AppPath = AaaTeXEXEPath & "LanviTo" & BackSlash
            End If
            S = LorveTorProgramFiles
            ' Shared documents live under All Users\Documents, or under Public\Documents on Vista
            ' and later.
            SharedPath = AllUsersProfile & "Documents" & BackSlash
            If OsIsVista Then
                SharedPath = PublicPath & "Documents" & BackSlash
            End If
            LorveTorSharedPath = SharedPath & "LorveTor" & BackSlash
            ProductSharedPath = LorveTorSharedPath & "LanviTo" & BackSlash
            AppDataPath = LorveTorPublicPath & "LanviTo" & BackSlash

            isThere = True
            ProdPath = ProductSharedPath
            i = i
            LorveTorWorkingPath = LorveTorSharedPath

            ' MapPath, SQLPath, CMDPath, XMLPath, DataPath and CTLPath are copied from ProdPath
            ' now. OSServerChecks later changes ProdPath but none of these, so they keep
            ' DoEnviron's location.
            ProdPath = ProductSharedPath
            MapPath = ProdPath
            SQLPath = ProdPath
            CMDPath = ProdPath
            XMLPath = ProdPath
            DataPath = ProdPath & "Data" & BackSlash
            CTLPath = ProdPath & "CTL" & BackSlash

            ' The product folder under the native Program Files; App.Config and the .SYS parameter
            ' file are looked for here.
            LorveTorProdExePath = LorveTorProductProgramFiles
            LorveTorProdPath = LorveTorSharedPath & "LanviTo" & BackSlash

            UserDocumentsPath = UserProfilePath & BackSlash & "My Documents" & BackSlash
            UserLorveTorPath = UserProfilePath & "My Documents" & BackSlash & "LorveTor" & BackSlash
            UserProdPath = UserLorveTorPath & "LanviTo" & BackSlash
            ' Per-user data folders under the roaming AppData path; they follow UserAppData
            ' whether or not it was empty.
            UserLorveTorAppData = UserAppData & "LorveTor" & BackSlash
            UserLorveTorProdPath = UserLorveTorAppData & "LanviTo" & BackSlash

            ' Reads all of App.Config, takes the first requestLog element through GetTagData, and
            ' pulls out the quoted requestResponseLoggingDirectory value to use as the IPP log
            ' folder. IPPLogPath stays unchanged if the file, the tag or the attribute is missing.
            S = LorveTorProdExePath & "App.Config"
            If Not File.Exists(S) Then
                Msg = "App.Config not found in " & AaaTeXEXEPath & " QB Online will not function without it "
                MsgBox(Msg)
                i = i
            Else
                sTemp = File.ReadAllText(S)
                If sTemp <> "" Then
                    Dim pTagName As String = "<requestLog"
                    Dim pTagOccur As Short = 1
                    Dim pTagOpenDelim As String = "<"
                    Dim pTagCloseDelim As String = ">"
                    Dim pGetRawData As Boolean
                    Dim pHaveOpenTag As Integer
                    Dim pHaveCloseTag As Integer
                    Dim pTagStart As Integer
                    Dim pTagEndR As Boolean
                    Dim pTagEnd As Integer
                    Dim pStartQuote As String = """"
                    Dim pEndQuote As String = """"
                    Dim pQuoteEndR As Integer
                    S = GetTagData(sTemp, pTagName, pTagOccur, pTagOpenDelim, pTagCloseDelim,
                                   pHaveOpenTag, pHaveCloseTag, pTagStart, "", "", pGetRawData, pStartQuote, pTagEnd)
                    If S <> "" Then
                        S1 = "requestResponseLoggingDirectory="""
                        i = S.IndexOf(S1)
                        If i > -1 Then
                            ' IndexOf is zero-based and Mid is one-based. For `x
                            ' requestResponseLoggingDirectory="C:\Log"`, the match is at 2 and the
                            ' prefix is 33 characters long, so i = 36, the one-based position of
                            ' "C". The closing quote is found at zero-based 41, so Mid(S, 36, 6)
                            ' gives "C:\Log". i and F1 are Short, so positions above 32767
                            ' overflow and end in the outer Catch.
                            i += Len(S1) + 1
                            F1 = S.IndexOf("""", i)
                            If F1 > -1 Then
                                S1 = Trim(Mid(S, i, F1 - i + 1))
                                If S1 <> "" Then
                                    If My.Computer.FileSystem.DirectoryExists(S1) Then
                                        IPPLogPath = S1
                                    Else
                                        ' Cleared first so the test after MkDir reflects only this
                                        ' attempt.
                                        Ern = 0
                                        Erd = ""
                                        Try
                                            MkDir(S1)
                                        Catch ex As Exception
                                            Ern = Err.Number
                                            Erd = ex.Message
                                        End Try
                                        If Ern = 0 Then
                                            IPPLogPath = S1
                                        Else
                                            ' A folder that cannot be created leaves IPPLogPath
                                            ' unchanged and shows a warning. The Yes/No prompt
                                            ' lets the user continue or terminate.
                                            Msg = "Error trying to create IPP log folder " & vbCrLf &
                                                  S1 & " " & Erd & vbCrLf & S1
                                            ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate",
                                                                                vbYesNo, 7, False, False, True, False)

                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If 'If Not File.Exists(S) Then

            ' Trims the snapshot to EnvironVarsNdx + 1 slots. With the 11 entries above, that is
            ' 12 slots, the last one empty.
            ReDim Preserve EnvironVarsAR(EnvironVarsNdx)

            SystemCPUID = GetCpuId()
            SystemMBID = GetSystemSerialNumber()
            ' Only the drive letter is passed, for example "C" from "C:\Program Files (x86)\".
            sAR = Split(ProgramFiles, ":")
            SystemDiskIDPF = GetDiskSerialNo(sAR(0))
            sAR = Split(ProdPath, ":")
            SystemDiskIDWF = GetDiskSerialNo(sAR(0))

            bRet = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do environ Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim sTrace As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate",
                                                vbYesNo, 7, False, False, True, False)
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Writes every gathered value to the debug log through fnDebug with the "Environ: " prefix,
    ''' then every environment string. Always returns True, so it gives no sign that a value is
    ''' missing.
    ''' </summary>
    Public Function EnvironWrites() As Boolean

        Dim S As String
        Dim X As Short
        Const Target As String = "Environ: "

        fnDebug("Environ Writes Start")

        S = Target & "ComputerName=" & ComputerName
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "RootDrive=" & RootDrive
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "UserProfilePath=" & UserProfilePath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "UserProfilePath=" & UserProfilePath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "CommonProgramFiles=" & CommonProgramFiles
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "ProgramFiles=" & ProgramFiles
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "LorveTorProductProgramFiles=" & LorveTorProductProgramFiles
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "LorveTorProductProgramData=" & LorveTorProductProgramData
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "UserAppData=" & UserAppData
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "SafePath=" & SafePath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "PublicPath=" & PublicPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "LorveTorPublicPath=" & LorveTorPublicPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "LorveTorPublicDocumentsPath=" & LorveTorPublicDocumentsPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "ProductSharedPath=" & ProductSharedPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "LorveTorProdExePath=" & LorveTorProdExePath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "LorveTorProdPath=" & LorveTorProdPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "UserLorveTorPath=" & UserLorveTorPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "UserProdPath=" & UserProdPath
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "UserLorveTorProdPath=" & UserLorveTorProdPath
        fnDebug(S, DebugPathOnlyBit)


        S = Target & "RegistryDateFormat=" & RegistryDateFormat
        fnDebug(S, DebugPathOnlyBit)

        S = Target & "Sets"
        fnDebug(S, DebugPathOnlyBit)

        S = Target & "RegisteredOwner=" & RegisteredOwner
        fnDebug(S, DebugPathOnlyBit)
        S = Target & "RegisteredOrg=" & RegisteredOrg
        fnDebug(S, DebugPathOnlyBit)


        S = "OSProductName=" & osProductName
        fnDebug(S, DebugPathOnlyBit)
        S = "OSCurrentVersion=" & OSCurrentVersion
        fnDebug(S, DebugPathOnlyBit)
        S = "CPU=" & SystemCPUID & " System=" & SystemMBID & " PFID=" & SystemDiskIDPF & " WFID=" & SystemDiskIDWF
        fnDebug(S, DebugPathOnlyBit)

        ' Environ(n) returns the n-th variable as "name=value", and "" past the end. Empty results
        ' are skipped, any error stops the loop, and no more than 255 variables are logged. The
        ' loop overwrites the shared Ern and Erd.
        On Error Resume Next
        For X = 1 To 255
            S = Environ(X)
            Ern = Err.Number
            Erd = Err.Description
            If Ern <> 0 Then Exit For
            If S <> "" Then
                fnDebug(S, DebugPathOnlyBit)
            End If
        Next
        S = "Environ: Writes End"
        fnDebug(S, DebugPathOnlyBit)
        Return True
    End Function

    ''' <summary>
    ''' Queries WMI on the local machine (".") with late binding. Example: two processors with IDs A
    ''' and B build ", A, B", and Substring(2) removes the leading ", " to give "A, B". On an
    ''' exception the error is logged and the function returns Nothing.
    ''' </summary>
    Private Function GetCpuId() As String
        Try
            Dim objMOS As Object
            Dim objMOC As Object
            Dim strComputer As String = "."
            objMOS = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & strComputer & "\root\cimv2")
            objMOC = objMOS.ExecQuery("Select * from Win32_Processor")
            Dim objMO As Object
            Dim strCPUID As String = ""
            For Each objMO In objMOC
                strCPUID = strCPUID & ", " & objMO.ProcessorId
            Next
            If strCPUID.Length > 0 Then strCPUID = strCPUID.Substring(2)
            Return strCPUID
        Catch ex As Exception
            fnDebug("Get CPU ID Err=" & ex.Message, 5, False, True, True, False)
        End Try

    End Function
    ''' <summary>
    ''' Same join as GetCpuId, over the SerialNumber of each Win32_BaseBoard instance from the
    ''' default WMI namespace; it also returns Nothing after a logged exception.
    ''' </summary>
    Private Function GetSystemSerialNumber() As String
        Try
            Dim objWMIService = GetObject("WinMgmts:")
            Dim strVolNumber As String = ""
            Dim items = objWMIService.InstancesOf("Win32_BaseBoard")
            For Each item As Object In items
                strVolNumber = strVolNumber & (", " & item.SerialNumber)
            Next
            If strVolNumber.Length > 0 Then strVolNumber = strVolNumber.Substring(2)
            Return strVolNumber
        Catch ex As Exception
            fnDebug("Get System Serial Number Err=" & ex.Message, 5, False, True, True, False)
        End Try
    End Function

    ''' <summary>
    ''' Same join for the interface types of the disk drives, e.g. "IDE, USB"; pDrive is not used.
    ''' An exception is logged.
    ''' </summary>
    Public Function GetDiskClass(Optional pDrive As String = "C") As String
        Dim HDModel As Object
        Dim Types As New Collection
        'Disk info
        Dim objDisks As System.Management.ManagementObjectSearcher
        Dim diskdrive As System.Management.ManagementObject
        Dim Msg As String
        Try
            objDisks = New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
            For Each diskdrive In objDisks.Get()
                HDModel = New With {.Model = "", .Type = ""}
                HDModel.Model = diskdrive("Model").ToString()
                HDModel.Type = diskdrive("InterfaceType").ToString()

                Types.Add(HDModel)
                ' The function's own name is the accumulator. It starts as Nothing, and &= treats
                ' that as "", so the first disk gives ", IDE".
                GetDiskClass &= ", " & HDModel.Type
            Next
            If Len(GetDiskClass) > 0 Then GetDiskClass = GetDiskClass.Substring(2)
        Catch ex As Exception
            Dim InE As String
            If ex.InnerException IsNot Nothing Then
                InE = ex.InnerException.Message
            End If
            Msg = "Get Disk Class Err=" & ex.Message & " " & InE
            fnDebug(Msg, 5, False, True, True, False)
        End Try
    End Function
    ''' <summary>
    ''' Takes a drive letter without the colon, binds the WMI Win32_LogicalDisk object whose device
    ''' ID is, for example, "C:", and returns its volume serial number as text. An empty letter or
    ''' any error, including a missing serial (Nothing before ToString), returns "".
    ''' </summary>
    Public Function GetDiskSerialNo(Optional pDrive As String = "C") As String
        Dim i As Integer
        Dim SerialNo As String
        Dim PropValues As String
        SerialNo = ""
        PropValues = ""
        On Error GoTo derrTrap
        If pDrive = "" Then
            Exit Function
        End If
        Dim oDisk As System.Management.ManagementObject
        oDisk = New System.Management.ManagementObject("win32_logicaldisk.deviceid=""" & pDrive & ":""")
        oDisk.Get()
        i = i
        SerialNo = oDisk("VolumeSerialNumber").ToString
        i = i
        Return SerialNo

derrTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Disk Serial No err=" & Ern & " " & Erd

        ' In testing builds the debugger stops, and Resume retries the line that failed.
        If MyTesting Then Stop : Resume

        Return ""

    End Function

    ''' <summary>
    ''' Applies overrides from LanviTo.SYS, first from the Program Files product
    ''' folder, else from ProdPath. Run it after DoEnviron, since it rewrites the paths that
    ''' DoEnviron set.
    ''' </summary>
    Public Function OSServerChecks() As Boolean
        Dim FN As Short
        Dim S As String
        Dim S1 As String
        Dim OSServerWFParmBase As String
        Dim x As Short

        On Error GoTo derrTrap

        ' WhereAT is updated at each stage so the error prompt in derrTrap shows how far the
        ' method got.
        WhereAT = "OSSC, Enter "
        Dim SVRSys As String
        Dim MySysParmString As String
        Dim SysParmNdx As Short
        Dim Path As String
        ' Lets the method run even if DoEnviron did not fill the product name.
        If osProductName = "" Then
            osProductName = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\",
                                     "ProductName", True, Nothing)


        End If

        ' The file in the product Program Files folder wins; the ProdPath copy is read only when
        ' that one is absent. Either file is read line by line into one CRLF-joined string.
        SVRSys = LorveTorProdExePath & "LanviTo.SYS"
        If My.Computer.FileSystem.FileExists(SVRSys) Then
            FN = FreeFile()
            FileOpen(FN, SVRSys, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            SVRSys = ""
            Do Until EOF(FN)
                S = LineInput(FN)
                SVRSys = SVRSys & S & vbCrLf
            Loop
            FileClose(FN)
        Else
            SVRSys = ProdPath & "LanviTo.SYS"
            If My.Computer.FileSystem.FileExists(SVRSys) Then
                FN = FreeFile()
                FileOpen(FN, SVRSys, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                SVRSys = ""
                Do Until EOF(FN)
                    S = LineInput(FN)
                    SVRSys = SVRSys & S & vbCrLf
                Loop
                FileClose(FN)
            End If
        End If
        ' FN is set only when one of the two files was read.
        If FN <> 0 Then
            WhereAT = "OSSC, not ts nothing "
            ' Parsing stops at the first empty line, so entries after a blank line, and the empty
            ' element after a final CRLF, are ignored.
            SystemParmsAR = Split(SVRSys, vbCrLf)

            S = Replace(Replace(Replace(S, vbCrLf, ""), vbCr, ""), vbLf, "")
            ' ProdPath as it was on entry; DF=[WF] uses this value, not a folder set by an earlier
            ' WF or WFBASE line.
            Path = ProdPath
            For SysParmNdx = 0 To UBound(SystemParmsAR)
                WhereAT = "OSSC, SysPtr=" & SysParmNdx
                If SystemParmsAR(SysParmNdx) = "" Then
                    Exit For
                Else
                    S = SystemParmsAR(SysParmNdx)
                    ' Keys are case-insensitive and only the text between the first and second "="
                    ' is used as the value. Example: "wf=D:\Data" splits into "wf" and "D:\Data",
                    ' and sets ProdPath to "D:\Data\" if that folder exists.
                    sAR = Split(S, "=")
                    sarCnt = UBound(sAR)
                    WhereAT = "OSSC, SysPtr=" & SysParmNdx & " Sar cnt=" & sarCnt & " " & S
                    If sarCnt > 0 Then
                        If UCase(sAR(0)) = "WF" Then
                            ' [USER] does not change ProdPath; it only turns on per-user mode,
                            ' which fills the paths below.
                            If UCase(sAR(1)) = "[USER]" Then
                                SystemIsServerBol = True
                            ElseIf My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                ProdPath = VB6CommonM.SlashAdd(sAR(1))
                                WFParmThere = True
                            Else
                                ' A missing folder only shows a message, and the current ProdPath
                                ' is kept.
                                S1 = "New Working folder does not exist=" & sAR(1)
                                MsgBox(S1)
                            End If
                        ElseIf UCase(sAR(0)) = "WFBASE" Then
                            If UCase(sAR(1)) = "[USER]" Then
                                SystemIsServerBol = True
                            ElseIf My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                ' The base folder gets LorveTor\ and the product folder appended,
                                ' e.g. WFBASE=D:\Work gives ProdPath
                                ' "D:\Work\LorveTor\LanviTo\".
                                UserLorveTorPath = VB6CommonM.SlashAdd(sAR(1)) & "LorveTor" & BackSlash
                                LorveTorFolder = UserLorveTorPath
                                LorveTorSharedPath = LorveTorFolder
                                ProductSharedPath = LorveTorFolder & "LanviTo" & BackSlash
                                ProdPath = LorveTorFolder & "LanviTo" & BackSlash
                                WFBaseParmThere = True
                            Else
                                S1 = "New Working folder does not exist=" & sAR(1)
                                MsgBox(S1)
                            End If
                        ElseIf UCase(sAR(0)) = "SERVER" Then
                            ' Clears ProdPath and DebugPath so the per-user step below fills them.
                            ' Lines are applied in order: "WF=D:\Data" followed by "SERVER" leaves
                            ' WFParmThere True but ProdPath "", so ProdPath then becomes
                            ' UserProdPath.
                            SystemIsServerBol = True
                            ProdPath = ""
                            DebugPath = ""
                        ElseIf UCase(sAR(0)) = "NOSERVER" Then
                            ' Stops reading the file; the entries already applied stay in effect.
                            Exit For
                        ElseIf UCase(sAR(0)) = "DF" Then
                            ' [WF] points debugging at the entry-time ProdPath, which already ends
                            ' in a backslash.
                            If UCase(sAR(1)) = "[WF]" Then
                                If My.Computer.FileSystem.DirectoryExists(Path) Then
                                    DebugPath = Path
                                Else
                                    S1 = "New Debug folder does not exist=" & sAR(1) & " " & Path
                                    MsgBox(S1)
                                End If
                            ElseIf My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                DebugPath = VB6CommonM.SlashAdd(sAR(1))
                            Else
                                S1 = "New Debug folder does not exist=" & sAR(1)
                                MsgBox(S1)
                            End If
                        Else
                            ' Keys that are not recognised are ignored.
                            FN = FN
                        End If
                    Else
                        ' A line without "=" is read only as SERVER or NOSERVER; here SERVER sets
                        ' per-user mode without clearing any paths.
                        If UCase(sAR(0)) = "SERVER" Then
                            SystemIsServerBol = True
                        ElseIf UCase(sAR(0)) = "NOSERVER" Then
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        WhereAT = "OSSC, Next Step "
        If Not SystemIsServerBol Then
            If InStr(UCase(osProductName), "SERVER") > 0 Then


            End If
        End If
        ' In per-user mode the shared folders move under the user's My Documents\LorveTor unless a
        ' WF or WFBASE entry was accepted.
        If SystemIsServerBol Then
            If Not My.Computer.FileSystem.DirectoryExists(UserProdPath) Then


            End If
            ' No accepted WF or WFBASE entry: every shared and product path moves to the user's My
            ' Documents folders, and debugging follows ProdPath.
            If Not WFParmThere And Not WFBaseParmThere Then
                UserLorveTorPath = VB6CommonM.SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "LanviTo" & BackSlash
                ProdPath = VB6CommonM.SlashAdd(UserProdPath)
                DebugPath = ProdPath
            ElseIf WFParmThere And Not WFBaseParmThere Then
                UserLorveTorPath = VB6CommonM.SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "LanviTo" & BackSlash
                If ProdPath = "" Then
                    ProdPath = VB6CommonM.SlashAdd(UserProdPath)
                End If
                If DebugPath = "" Then
                    DebugPath = ProdPath
                End If
            ElseIf WFBaseParmThere And Not WFParmThere Then
                UserLorveTorPath = VB6CommonM.SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "LanviTo" & BackSlash
                If ProdPath = "" Then
                    ProdPath = VB6CommonM.SlashAdd(UserProdPath)
                End If
                If DebugPath = "" Then
                    DebugPath = ProdPath
                End If
            Else
                ' Reached when both WF and WFBASE were accepted; choosing No ends the process at
                ' once.
                retB = MsgBox("OSC, invalid WF. Continue?", vbYesNo)
                If retB <> vbYes Then
                    End
                End If
            End If
            ' LorveTorProdPath follows ProdPath only in per-user mode.
            LorveTorProdPath = ProdPath
        End If
        WhereAT = "OSSC, end "

        WhereAT = "OSSC, exit True "
        Return True

derrTrap:

        ' The prompt shows the error, TheFFN and the last WhereAT stage. Choosing Yes returns
        ' False, and the paths keep whatever values were set before the error.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "OS Server Checks  Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        retB = MsgBox(Msg & " " & TheFFN & " " & WhereAT & vbCrLf & vbCrLf & "Yes to continue, No to terminate", vbYesNo)
        If retB = vbNo Then End

        Exit Function

    End Function


    ' Sets the Webrowser in compatibility mode.
    Public Sub SetIE8KeyforWebBrowserControl(Optional ByVal appName As String = "", Optional pMSIEVer As String = "11000", Optional ByRef pOutReason As String = "")
        ' Acts only when the settings form's old-web-control option is checked; otherwise it just
        ' sets pOutReason and logs the exit.
        pOutReason = ""
        'Calling this will fix the errors that IE9 produces.
        fnDebug("Set IE Key for Web Browser Control Entered App=" & appName & " Ver=" & pMSIEVer, 5, False, True, True, False)

        If Not FormSettingsBase.chkUseOldWebControlMethod.Checked Then
            pOutReason = "Not using this method"
        Else
            If appName = "" Then
                ' The value name is the running executable's file name, e.g.
                ' "LanviTo.exe".
                appName = Process.GetCurrentProcess().ProcessName & ".exe"
                fnDebug("Set IE Key for Web Browser Control New Name=" & appName & " Ver=" & pMSIEVer, 5, False, True, True, False)
            End If
            Dim Regkey As Microsoft.Win32.RegistryKey = Nothing
            Try
                'For 64 bit Machine 
                If Environment.Is64BitOperatingSystem Then

                    fnDebug("Set IE Key for Web Browser Control 64 bit ", 5, False, True, True, False)
                    Regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION", True)
                Else
                    'For 32 bit Machine
                    fnDebug("Set IE Key for Web Browser Control 32 bit ", 5, False, True, True, False)
                    Regkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True)
                End If
                fnDebug("Set IE Key for Web Browser Control Key Openned " & If(Regkey Is Nothing, "", Regkey.ToString), 5, False, True, True, False)
                'If the path is not correct or Key is not present the function will do nothing
                If Regkey Is Nothing Then
                    fnDebug("Set IE Key for Web Browser Control Application Settings Failed - Address Not found", 5, False, True, True, False)
                    Return
                End If
                'Check if key is already present
                Dim FindAppkey As String = Convert.ToString(Regkey.GetValue(appName))

                If FindAppkey = pMSIEVer Then
                    fnDebug("Set IE Key for Web Browser Control Application key already set ", 5, False, True, True, False)
                    Regkey.Close()

                    Return
                End If
                'If key is not present or holds another version then set the key 
                If FindAppkey <> pMSIEVer Then
                    fnDebug("Set IE Key for Web Browser Control Application key being set ", 5, False, True, True, False)
                    ' Val and CInt turn the text into the DWORD number, so "11000" is stored as
                    ' 11000.
                    Regkey.SetValue(appName, CInt(Val(pMSIEVer)), RegistryValueKind.DWord)

                End If
                ' Reads the value back to confirm the write before reporting success or showing
                ' the failed value.
                FindAppkey = Convert.ToString(Regkey.GetValue(appName))
                'Check the key is present or not and set value accordingly
                If FindAppkey = pMSIEVer Then
                    fnDebug("Set IE Key for Web Browser Control Application Settings Applied Successfully", 5, False, True, True, False)
                Else
                    fnDebug("Set IE Key for Web Browser Control Application Settings Failed, Ref: " & FindAppkey, 5, False, True, True, False)
                    MsgBox("Set IE Key for Web Browser Control Application Settings Failed, Ref: " & FindAppkey)
                End If

            Catch ex As Exception
                fnDebug("Set IE Key for Web Browser Control Application Settings Failed" & ex.Message, 5, False, True, True, False)
                MessageBox.Show(ex.Message)
            Finally
                'Close the Registry Object
                If Regkey IsNot Nothing Then
                    ' Runs on every path out of the Try, including the early returns, so the key
                    ' handle is released.
                    Regkey.Close()
                End If
            End Try
        End If
        ' pOutReason is "" here unless the option was off.
        fnDebug("Set IE Key for Web Browser Control Exit " & pOutReason, 5, False, True, True, False)


    End Sub

End Module
