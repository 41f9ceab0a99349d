Option Strict Off
Option Explicit On

Partial Module CommonM
    ' State of the debug log that fnDebug (CommonM.2) keeps between calls.
    Public DebugLogFN As String = ""
    Public DebugLogFFN As String = ""
    Public DebugIsOpen As Boolean
    ''' <summary>Set after more than 10 log errors; fnDebug then writes nothing more.</summary>
    Public NoDebugging As Boolean
    ''' <summary>Counts fnDebug's own errors over the whole run.</summary>
    Public StopError As Integer
    ''' <summary>Set at the testing Stop in fnDebug: 0 retries, 1 goes on, 2 leaves.</summary>
    Public MyTestingRetryResume As Integer
    ''' <summary>Lines kept while the log could not be written, put out when it is reopened.</summary>
    Public AddedDebugFlds() As String
    Public AddedDebugFldsCnt As Integer
    ''' <summary>Debug level of the path and environment lines (EnvironWrites), the default level.</summary>
    Public DebugPathOnlyBit As Short = 5
    ''' <summary>Item purchase lines (qbCommon.30) carry their quantity, as the online lines do.</summary>
    Public DOX As Boolean = True

    ''' <summary>Levels handed to fnDebug (pLevel) and DoErrorsNoReturn (pTermOn).</summary>
    Public Enum LogLevels
        DebugLog = 5
        ForceLog = 7
    End Enum

    ''' <summary>The answers MyMsgBox returns, by name.</summary>
    Public Enum MyMsgBoxResult
        OK = MsgBoxResult.Ok
        Cancel = MsgBoxResult.Cancel
        Abort = MsgBoxResult.Abort
        Retry = MsgBoxResult.Retry
        Ignore = MsgBoxResult.Ignore
        Yes = MsgBoxResult.Yes
        No = MsgBoxResult.No
    End Enum
End Module
