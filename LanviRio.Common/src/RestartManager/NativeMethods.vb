Imports LanviRio.Common.RestartManager
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace RestartManager
''' <summary>
''' Declares the Restart Manager entry points in rstrtmgr.dll. A caller opens a session with
''' RmStartSession, registers file paths with RmRegisterResources, asks RmGetList which processes
''' hold them, and closes with RmEndSession using the same handle. Calling RmEndSession even after a
''' failed step releases the session. Every function reports its outcome as the returned RmResult
''' rather than through the thread's last-error value, which is why SetLastError is False.
''' </summary>
Friend Module NativeMethods

    ''' <summary>
    ''' Registers the resources that are to be shut down or restarted.
    ''' </summary>
    ''' <param name="dwSessionHandle">The session handle retrieved by RmStartSession.</param>
    ''' <param name="nFiles">The number of files being registered.</param>
    ''' <param name="rgsFilenames">An array of null-terminated strings that contains the full path of each file to be registered. This parameter can be null if the nFiles parameter is 0.</param>
    ''' <param name="nApplications">The number of applications being registered.</param>
    ''' <param name="rgApplications">An array of RM_UNIQUE_PROCESS structures. The number of entries in this array is specified by the nApplications parameter. This parameter can be null if nApplications is 0.</param>
    ''' <param name="nServices">The number of services being registered.</param>
    ''' <param name="rgsServiceNames">An array of null-terminated strings containing the short names of Windows service being registered. The number of entries in this array is specified by the nServices parameter. This parameter can be null if nServices is 0.</param>
    <DllImport("rstrtmgr.dll", SetLastError:=False, CharSet:=CharSet.Unicode)>
    Public Function RmRegisterResources(
            dwSessionHandle As Integer,
            nFiles As UInt32,
            rgsFilenames As String(),
            nApplications As UInt32,
            <[In]> rgApplications As RM_UNIQUE_PROCESS(),
            nServices As UInt32,
            rgsServiceNames As String()
            ) As RmResult
    End Function

    ''' <summary>
    ''' Starts a new Restart Manager session.
    ''' </summary>
    ''' <param name="pSessionHandle">A pointer to the handle of an RmRestart session.</param>
    ''' <param name="dwSessionFlags">Reserved. This field should be set to 0.</param>
    ''' <param name="strSessionKey">Reserved. This is used to join existing non-shared session. This field should be filled with GUID value. </param>
    <DllImport("rstrtmgr.dll", SetLastError:=False, CharSet:=CharSet.Auto)>
    Public Function RmStartSession(<Out> ByRef pSessionHandle As Integer, dwSessionFlags As Integer, strSessionKey As String) As RmResult
    End Function

    ''' <summary>
    ''' Ends the restart\shutdown session.
    ''' </summary>
    ''' <param name="dwSessionHandle">The session handle retrieved by RmStartSession.</param>
    <DllImport("rstrtmgr.dll", SetLastError:=False)>
    Public Function RmEndSession(dwSessionHandle As Integer) As RmResult
    End Function

    ''' <summary>
    ''' Gets a list of all applications and services that must be shut down and restarted.
    ''' </summary>
    ''' <param name="dwSessionHandle">The session handle retrieved by RmStartSession.</param>
    ''' <param name="pnProcInfoNeeded">Pointer to caller's value with size of  rgAffectedApps  array. On error contains total number of items from modules' getList functions (when getProcInfo  is FALSE) or from apps' getList functions (when getProcInfo  is TRUE).</param>
    ''' <param name="pnProcInfo">Pointer to caller's value with items count in rgAffectedApps  array. On successful return this number is assigned to total items returned or total items returned with app's getProcInfo could return. </param>
    ''' <param name="rgAffectedApps">If RmGetList is called with rgAffectedApps set as NULL, this must be set to NULL as well. If the call is successful then caller starts the shutdown and subsequent restart of applications. Array of well described RM_PROCESS_INFO structures allocated by the caller or NULL.</param>
    ''' <param name="lpdwRebootReasons">When RmGetList returns ERROR_MORE_DATA, this parameter specifies the reason the current session cannot be restarted without a system restart.  This function can return one of the following values. </param>
    <DllImport("rstrtmgr.dll")>
    Public Function RmGetList(
            dwSessionHandle As Integer,
            <Out> ByRef pnProcInfoNeeded As UInt32,
            ByRef pnProcInfo As UInt32,
            <[In], Out> rgAffectedApps As RM_PROCESS_INFO(),
            <Out> ByRef lpdwRebootReasons As RM_REBOOT_REASON
            ) As RmResult
    End Function

End Module
''' <summary>
''' Enumeration that represents return codes of Restart Manager API
''' </summary>
Public Enum RmResult As Integer
    ''' <summary>
    ''' Values are Win32 system error codes returned directly by the functions and are listed out of
    ''' numeric order; only ERROR_SUCCESS (0) means the call succeeded, and any other value is a
    ''' failure code.
    ''' </summary>
    ERROR_SUCCESS = 0
    ERROR_SEM_TIMEOUT = 121
    ERROR_BAD_ARGUMENTS = 160
    ERROR_WRITE_FAULT = 29
    ERROR_OUTOFMEMORY = 14
    ERROR_INVALID_HANDLE = 6
    ''' <summary>
    ''' The system caps how many Restart Manager sessions may be open at once, and RmStartSession
    ''' returns this when the cap is hit, so sessions that are never ended count against it.
    ''' </summary>
    ERROR_MAX_SESSIONS_REACHED = 353
    ''' <summary>
    ''' RmGetList returns this when the supplied array is too small, and pnProcInfoNeeded then holds
    ''' the required count. A common pattern is a first call with a zero count and no array, then a
    ''' second call with an array of that size, repeated if the list grew in between.
    ''' </summary>
    ERROR_MORE_DATA = 234
    ERROR_CANCELLED = 1223
End Enum

''' <summary>
''' Flags that describe the cause why current session cannot be restarted without a system reboot.
''' </summary>
<Flags>
Public Enum RM_REBOOT_REASON As Integer
    ''' <summary>
    ''' Values are powers of two so they combine; for example 1 Or 4 gives 5, meaning both
    ''' permission denied and a critical process. Test single reasons with And, since 0 matches only
    ''' when no reason is set.
    ''' </summary>
    RmRebootReasonNone = 0
    RmRebootReasonPermissionDenied = 1
    RmRebootReasonSessionMismatch = 2
    RmRebootReasonCriticalProcess = 4
    RmRebootReasonCriticalService = 8
    ''' <summary>
    ''' Set when the calling process itself is among those using the registered resources.
    ''' </summary>
    RmRebootReasonDetectedSelf = 16
End Enum

''' <summary>
''' Enumeration that specifies the list of possible application types
''' </summary>
Public Enum RM_APP_TYPE As Integer
    ''' <summary>
    ''' Not a flags enum, so each process gets exactly one type; RmCritical sits at 1000, apart from
    ''' the consecutive 0 to 5 range, so a range check such as value &lt;= 5 misses it.
    ''' </summary>
    RmUnknownApp = 0
    RmMainWindow = 1
    RmOtherWindow = 2
    RmService = 3
    RmExplorer = 4
    RmConsole = 5
    RmCritical = 1000
End Enum

''' <summary>
''' Flags that describe the status of the application
''' </summary>
<Flags>
Public Enum RM_APP_STATUS As Integer
    ''' <summary>
    ''' Because this member is zero, status.HasFlag(RmStatusUnknown) is True for every value;
    ''' compare with = to detect an unknown status.
    ''' </summary>
    RmStatusUnknown = 0

    ''' <summary>
    ''' The application is running. If the RM filter drivers signal that an application is possibly hung (for example, if the filter in the minifilter sets the FLTSESSION_HUNG_THREAD flag when enlisting the session),
    ''' the Restart Manager GetList function marks the application as RmStatusRunning | RmStatusPossiblyHung.
    ''' </summary>
    RmStatusRunning = &H1

    ''' <summary>
    ''' The application has been stopped.
    ''' </summary>
    RmStatusStopped = &H2

    ''' <summary>
    '''   The application is stopped (by means other than by scheduled restart manager processing), or it has been shut down and restarted.
    '''   If this is set, the GetList function can return ERROR_SUCCESS even if an application in the list failed to shutdown or restart.
    '''   To determine if this is the case, check if the application is running but failed to shut down, or if it did not restart because of an error.
    '''   This information is contained in the RM_APP_STATUS_RESTART_FAILED flag.
    '''   This flag is only meaningful when RmGetList is called from the Restart Manager ShutdownComplete callback function.
    ''' </summary>
    RmStatusStoppedOther = &H4

    ''' <summary>
    '''  The application has been restarted. The status of an application can be RmStatusStopped | RmStatusRestarted before the Restart Manager calls the restart function.
    '''  This can happen if the Restart Manager determines that an application cannot be restarted.
    ''' </summary>
    RmStatusRestarted = &H8

    ''' <summary>
    '''  The application failed to shut down.
    ''' </summary>
    RmStatusErrorOnStop = &H10

    ''' <summary>
    ''' The application failed to restart.
    ''' </summary>
    RmStatusErrorOnRestart = &H20

    ''' <summary>
    '''  The application requested to be shut down by another restart session.
    ''' </summary>
    RmStatusShutdownMasked = &H40

    ''' <summary>
    ''' The application requested not to be restarted after a shutdown.
    ''' </summary>
    RmStatusRestartMasked = &H80

End Enum

''' <summary>
''' Process ID plus start time identify one process even after its ID is reused by a later process.
''' Field order and types mirror the native layout of a 32-bit ID followed by a FILETIME, so
''' reordering them breaks marshaling.
''' </summary>
Public Structure RM_UNIQUE_PROCESS
    Public dwProcessId As Integer
    ''' <summary>
    ''' FILETIME from System.Runtime.InteropServices.ComTypes stores the time as two 32-bit halves,
    ''' low and high, of a 100-nanosecond tick count.
    ''' </summary>
    Public ProcessStartTime As ComTypes.FILETIME
End Structure

''' <summary>
''' One process or service that RmGetList reports as holding a registered resource.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
Public Structure RM_PROCESS_INFO
    Public Process As RM_UNIQUE_PROCESS
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>
    Public strAppName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)>
    Public strServiceShortName As String
    Public ApplicationType As RM_APP_TYPE
    Public AppStatus As UInteger
    Public TSSessionId As UInteger
    <MarshalAs(UnmanagedType.Bool)>
    Public bRestartable As Boolean
End Structure
End Namespace
