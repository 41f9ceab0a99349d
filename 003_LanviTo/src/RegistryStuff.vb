Option Strict Off
Option Explicit On
Imports Microsoft.Win32
''' <summary>
''' The registry routines the program calls with a VB6-style root number (HKEY_...), on
''' Microsoft.Win32.Registry. Like the API calls they stand for, they raise no error: a failed read
''' gives "", a failed write or delete gives a non-zero code (Reg* calls) or False.
''' </summary>
Public Module RegistryStuff
  Public Const HKEY_CURRENT_USER As Integer = &H80000001
  Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
  Public Const REG_SZ As Integer = 1
  Const REG_BINARY As Integer = 3
  Const REG_DWORD As Integer = 4
  Const ERROR_SUCCESS As Integer = 0
  Const ERROR_FILE_NOT_FOUND As Integer = 2
  Const ERROR_ACCESS_DENIED As Integer = 5
  Const ERROR_INVALID_HANDLE As Integer = 6

  ''' <summary>The base key for a HKEY_ number, Nothing for an unknown one.</summary>
  Private Function RootKey(ByVal pRootKey As Integer) As RegistryKey
    Select Case pRootKey
      Case &H80000000 : Return Registry.ClassesRoot
      Case HKEY_CURRENT_USER : Return Registry.CurrentUser
      Case HKEY_LOCAL_MACHINE : Return Registry.LocalMachine
      Case &H80000003 : Return Registry.Users
      Case &H80000005 : Return Registry.CurrentConfig
    End Select
    Return Nothing
  End Function

  Private Function KeyPath(ByVal pKeyName As String) As String
    Return Trim(pKeyName & "").Trim("\"c).Replace("\\", "\")
  End Function

  Private Function OpenKey(ByVal pRootKey As Integer, ByVal pKeyName As String, ByVal pWritable As Boolean) As RegistryKey
    Dim R As RegistryKey = RootKey(pRootKey)
    If R Is Nothing Then Return Nothing
    If KeyPath(pKeyName) = "" Then Return R
    Return R.OpenSubKey(KeyPath(pKeyName), pWritable)
  End Function

  ''' <summary>
  ''' Reads value pValueName of key pKeyName. Binary values come back one character per byte; with
  ''' pAsString the text ends at the first Chr(0). pOutType gets the value type (1 string, 3 binary,
  ''' 4 number ...), 0 when there is no such value.
  ''' </summary>
  Public Function regQuery_A_Key(ByVal pRootKey As Integer, ByVal pKeyName As String, ByVal pValueName As String, Optional ByVal pAsString As Boolean = True, Optional ByRef pOutType As Integer = 0) As String
    Dim S As String = ""
    pOutType = 0
    Try
      Using K As RegistryKey = OpenKey(pRootKey, pKeyName, False)
        If K Is Nothing Then Return ""
        Dim V As Object = K.GetValue(pValueName)
        If V Is Nothing Then Return ""
        pOutType = CInt(K.GetValueKind(pValueName))
        If TypeOf V Is Byte() Then
          For Each B As Byte In CType(V, Byte())
            S &= ChrW(B)
          Next
        ElseIf TypeOf V Is String() Then
          S = Join(CType(V, String()), vbNullChar)
        Else
          S = CStr(V)
        End If
      End Using
    Catch ex As Exception
      Return ""
    End Try
    If pAsString AndAlso InStr(S, vbNullChar) > 0 Then S = Left(S, InStr(S, vbNullChar) - 1)
    Return S
  End Function

  ''' <summary>Creates key pKeyName if needed and sets its value; 0 when done.</summary>
  Public Function regCreate_Key_Value(ByVal pRootKey As Integer, ByVal pKeyName As String, ByVal pValueName As String, ByVal pValue As Object, Optional ByVal pType As Integer = REG_SZ) As Integer
    Try
      Dim R As RegistryKey = RootKey(pRootKey)
      If R Is Nothing Then Return ERROR_INVALID_HANDLE
      Using K As RegistryKey = R.CreateSubKey(KeyPath(pKeyName))
        Select Case pType
          Case REG_BINARY
            Dim S As String = CStr(pValue & "")
            Dim B(Len(S) - 1) As Byte
            For i As Integer = 0 To Len(S) - 1
              B(i) = CByte(AscW(S.Chars(i)) And &HFF)
            Next
            K.SetValue(pValueName, B, RegistryValueKind.Binary)
          Case REG_DWORD
            K.SetValue(pValueName, CInt(Val(pValue & "")), RegistryValueKind.DWord)
          Case Else
            K.SetValue(pValueName, CStr(pValue & ""), RegistryValueKind.String)
        End Select
      End Using
      Return ERROR_SUCCESS
    Catch ex As Exception
      Return ERROR_ACCESS_DENIED
    End Try
  End Function

  ''' <summary>Creates key pKeyName (and the keys above it); 0 when done.</summary>
  Public Function regCreate_A_Key(ByVal pRootKey As Integer, ByVal pKeyName As String) As Integer
    Try
      Dim R As RegistryKey = RootKey(pRootKey)
      If R Is Nothing Then Return ERROR_INVALID_HANDLE
      R.CreateSubKey(KeyPath(pKeyName)).Close()
      Return ERROR_SUCCESS
    Catch ex As Exception
      Return ERROR_ACCESS_DENIED
    End Try
  End Function

  ''' <summary>Deletes key pKeyToDelete, with the keys below it, from under pKeyName.</summary>
  Public Function regDelete_A_Key(ByVal pRootKey As Integer, ByVal pKeyName As String, ByVal pKeyToDelete As String) As Boolean
    Try
      Using K As RegistryKey = OpenKey(pRootKey, pKeyName, True)
        If K Is Nothing OrElse KeyPath(pKeyToDelete) = "" Then Return False
        If K.OpenSubKey(KeyPath(pKeyToDelete)) Is Nothing Then Return False
        K.DeleteSubKeyTree(KeyPath(pKeyToDelete))
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>Deletes value pValueName of key pKeyName; True when it is gone.</summary>
  Public Function regDelete_Sub_Key(ByVal pRootKey As Integer, ByVal pKeyName As String, ByVal pValueName As String) As Boolean
    Try
      Using K As RegistryKey = OpenKey(pRootKey, pKeyName, True)
        If K Is Nothing Then Return False
        K.DeleteValue(pValueName, False)
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Function regDoes_Key_Exist(ByVal pRootKey As Integer, ByVal pKeyName As String) As Boolean
    Try
      Using K As RegistryKey = OpenKey(pRootKey, pKeyName, False)
        Return K IsNot Nothing
      End Using
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Opens a key as the API call does: 0 when it exists (phkResult then names the root), 2 when it
  ''' does not, 6 for an unknown root.
  ''' </summary>
  Public Function RegOpenKey(ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
    phkResult = 0
    If RootKey(hKey) Is Nothing Then Return ERROR_INVALID_HANDLE
    If Not regDoes_Key_Exist(hKey, lpSubKey) Then Return ERROR_FILE_NOT_FOUND
    phkResult = hKey
    Return ERROR_SUCCESS
  End Function

  ''' <summary>Deletes a key that has no keys below it; 0 when done.</summary>
  Public Function RegDeleteKey(ByVal hKey As Integer, ByVal lpSubKey As String) As Integer
    Try
      Dim R As RegistryKey = RootKey(hKey)
      If R Is Nothing Then Return ERROR_INVALID_HANDLE
      If Not regDoes_Key_Exist(hKey, lpSubKey) Then Return ERROR_FILE_NOT_FOUND
      R.DeleteSubKey(KeyPath(lpSubKey), False)
      Return ERROR_SUCCESS
    Catch ex As Exception
      Return ERROR_ACCESS_DENIED
    End Try
  End Function

  ''' <summary>
  ''' Lists the values of key pKeyName (or its keys, with pKeys) whose names match pSearch: "P"
  ''' matches names starting with it, anything else the whole name. Each match goes into pOutAR as
  ''' name, or name TAB value with pWithValue; the other names go into pOutNotUsed, split by pDelim
  ''' (default ","). Returns the last index filled, -1 when none matched.
  ''' </summary>
  Public Function RegistryScan(ByVal pSearch As String, ByRef pOutAR() As String, ByVal pRootKey As Integer, ByVal pKeyName As String, Optional ByVal pReserved As Object = Nothing, Optional ByVal pKeys As Boolean = False, Optional ByVal pMatch As String = "P", Optional ByVal pWithValue As Boolean = True, Optional ByVal pDelim As String = "", Optional ByRef pOutNotUsed As String = "") As Integer
    Dim Found As New List(Of String)
    Dim D As String = If(pDelim = "", ",", pDelim)
    pOutNotUsed = ""
    Try
      Using K As RegistryKey = OpenKey(pRootKey, pKeyName, False)
        If K IsNot Nothing Then
          Dim Names() As String = If(pKeys, K.GetSubKeyNames(), K.GetValueNames())
          For Each N As String In Names
            Dim Hit As Boolean = If(UCase(pMatch) = "P", N.StartsWith(pSearch, StringComparison.OrdinalIgnoreCase), String.Equals(N, pSearch, StringComparison.OrdinalIgnoreCase))
            If Not Hit Then
              pOutNotUsed &= If(pOutNotUsed = "", "", D) & N
            ElseIf pWithValue AndAlso Not pKeys Then
              Found.Add(N & vbTab & regQuery_A_Key(pRootKey, pKeyName, N, False))
            Else
              Found.Add(N)
            End If
          Next
        End If
      End Using
    Catch ex As Exception
    End Try
    pOutAR = Found.ToArray()
    If Found.Count = 0 Then ReDim pOutAR(0)
    Return Found.Count - 1
  End Function
End Module
