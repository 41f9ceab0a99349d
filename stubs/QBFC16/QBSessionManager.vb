' Stand-in for the desktop accounting SDK (QBFC16): the session manager, which talks to a local company store instead of the desktop program.
Imports System.Runtime.InteropServices

Namespace Interop.QBFC16

  Public Interface QBSessionManager
    Sub OpenConnection2(ByVal appID As String, ByVal appName As String, ByVal connType As ENConnectionType)
    Sub BeginSession(ByVal qbFile As String, ByVal openMode As ENOpenMode)
    Sub EndSession()
    Sub CloseConnection()
    Function CreateMsgSetRequest(ByVal Country As String, ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As IMsgSetRequest
    Function DoRequests(ByVal request As IMsgSetRequest) As IMsgSetResponse
    Function GetCurrentCompanyFileName() As String
    ReadOnly Property QBXMLVersionsForSession As String()
  End Interface

  ''' <summary>
  ''' The session manager. BeginSession opens a company store (CompanyStore): the file named, or
  ''' with an empty name the company that is open (CompanyStore.OpenCompanyFile). DoRequests
  ''' answers every request from that store.
  ''' </summary>
  Public Class QBSessionManagerClass
    Implements QBSessionManager

    Private Connected As Boolean
    Private Store As CompanyStore

    ''' <summary>
    ''' The appID, appName and connType arguments are ignored here, and the call only sets a flag;
    ''' QBFC's OpenConnection2 uses them to register the application with the running desktop
    ''' program.
    ''' </summary>
    Public Sub OpenConnection2(ByVal appID As String, ByVal appName As String, ByVal connType As ENConnectionType) Implements QBSessionManager.OpenConnection2
      Connected = True
    End Sub

    ''' <summary>
    ''' openMode is ignored in this stub, whereas QBFC uses it to choose how the company file is
    ''' opened.
    ''' </summary>
    Public Sub BeginSession(ByVal qbFile As String, ByVal openMode As ENOpenMode) Implements QBSessionManager.BeginSession
      If Not Connected Then Throw New COMException("A connection has not been opened.", &H80040417)
      If Store IsNot Nothing Then Throw New COMException("A session is already in progress.", &H80040418)
      Dim fn As String = qbFile
      If fn = "" Then fn = CompanyStore.OpenCompanyFile()
      If fn = "" OrElse (qbFile <> "" AndAlso Not IO.File.Exists(fn)) Then Throw New COMException("Could not open the company file """ & qbFile & """.", &H80040408)
      Try
        Store = New CompanyStore(fn)
      Catch ex As Xml.XmlException
        Throw New COMException("The file """ & fn & """ is not a company store (" & ex.Message & ").", &H80040408)
      End Try
    End Sub

    Public Sub EndSession() Implements QBSessionManager.EndSession
      Store = Nothing
    End Sub

    Public Sub CloseConnection() Implements QBSessionManager.CloseConnection
      Store = Nothing
      Connected = False
    End Sub

    Public Function CreateMsgSetRequest(ByVal Country As String, ByVal qbXMLMajorVersion As Short, ByVal qbXMLMinorVersion As Short) As IMsgSetRequest Implements QBSessionManager.CreateMsgSetRequest
      Dim m As New MsgSetRequestObj
      m.NodeName = "MsgSetRequest"
      m.Country = Country
      m.VerMajor = qbXMLMajorVersion
      m.VerMinor = qbXMLMinorVersion
      Return m
    End Function

    Public Function DoRequests(ByVal request As IMsgSetRequest) As IMsgSetResponse Implements QBSessionManager.DoRequests
      If Store Is Nothing Then Throw New COMException("A session has not been begun.", &H80040417)
      Return Store.DoRequests(CType(request, MsgSetRequestObj))
    End Function

    Public Function GetCurrentCompanyFileName() As String Implements QBSessionManager.GetCurrentCompanyFileName
      If Store Is Nothing Then Throw New COMException("A session has not been begun.", &H80040417)
      Return Store.FileName
    End Function

    Public ReadOnly Property QBXMLVersionsForSession As String() Implements QBSessionManager.QBXMLVersionsForSession
      Get
        If Store Is Nothing Then Throw New COMException("A session has not been begun.", &H80040417)
        Return Store.Versions()
      End Get
    End Property
  End Class

  ''' <summary>Status values the program compares with IResponse.StatusCode and connection results.</summary>
  Public Module QBStatusCodes
    Public Const qbErrorOK As Integer = 0
    Public Const qbErrorGeneral As Integer = 1
    Public Const qbErrorNotAuthorized As Integer = 3260
  End Module

End Namespace
