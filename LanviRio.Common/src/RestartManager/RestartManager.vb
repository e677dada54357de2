Namespace RestartManager

    ''' <summary>
    ''' Uses the Windows Restart Manager to list the processes holding a file open, and formats that
    ''' list for display. FindLockerProcesses opens a session, registers the one path, queries the
    ''' list with a growing buffer and always ends the session in Finally. Each failure is raised as
    ''' a plain Exception.
    ''' </summary>
    Public Class RestartManager

        'Returns processes using specific file path
        Public Shared Function FindLockerProcesses(path As String) As RM_PROCESS_INFO()

            Dim result As RM_PROCESS_INFO()
            Dim handle As Integer
            Dim res As RmResult
            ' A new GUID string serves as the session key. A failed start throws before the Try,
            ' where no session exists to end.
            res = NativeMethods.RmStartSession(handle, 0, Guid.NewGuid().ToString())
            If Not res = 0 Then
                Throw New Exception("Could not begin session. Unable to determine file lockers.")
            End If

            Try
                'Register resource
                Dim resources As String() = New String() {path} ' Files/folders to be checked
                ' Registers the single path as the only resource, with no processes or services.
                res = NativeMethods.RmRegisterResources(handle, CUInt(CLng(resources.Length)), resources, 0, Nothing, 0, Nothing)
                If Not res = 0 Then
                    Throw New Exception("Could not register resource.")
                End If

                'Note: there's a race condition here -- the first call to RmGetList() returns
                'the total number of processes. However, when we call RmGetList() again to get
                'the actual processes this number may have increased.
                Dim pnProcInfo As UInteger = 10
                Dim lpdwRebootReasons As RM_REBOOT_REASON
                ' The first attempt allows 10 entries. On ERROR_MORE_DATA the capacity becomes the
                ' reported count and the call repeats, so 14 lockers cause one retry with 14
                ' slots.
                Do
                    Dim rgAffectedApps(CInt(pnProcInfo - 1)) As RM_PROCESS_INFO 'This is an unmanaged array, but we're allocating memory from managed memory.
                    Dim pnProcInfoNeeded As UInteger
                    res = NativeMethods.RmGetList(handle, pnProcInfoNeeded, pnProcInfo, rgAffectedApps, lpdwRebootReasons)
                    If res = 0 Then
                        ' On success the buffer is trimmed to the count returned, so 3 lockers in
                        ' 10 slots yield 3 entries and no lockers yield an empty array.
                        Array.Resize(rgAffectedApps, CInt(pnProcInfoNeeded))
                        result = rgAffectedApps
                        Return result
                    ElseIf res = RmResult.ERROR_MORE_DATA Then
                        'Need to increment number of processes to check
                        pnProcInfo = pnProcInfoNeeded
                    Else
                        Throw New Exception("Could not list processes locking resource. Failed to get size of result.")
                    End If
                Loop While res <> 0
            Finally
                NativeMethods.RmEndSession(handle)
            End Try

            result = New RM_PROCESS_INFO() {}
            Return result

        End Function

        'Convert to display string
        Public Shared Function ToDisplayString(rm As RM_PROCESS_INFO()) As String

            ' Entries are joined by a comma with no space, e.g. "app (PID:12),other (PID:34)"; an
            ' empty array gives an empty string.
            Dim lockedBy As String = String.Empty
            Dim BetweenSep As Boolean = True
            For Each rmpi As RM_PROCESS_INFO In rm
                If Not BetweenSep Then
                    lockedBy &= ","
                End If
                lockedBy &= String.Format("{0} (PID:{1})", rmpi.strAppName, rmpi.Process.dwProcessId)
                BetweenSep = False
            Next
            Return lockedBy

        End Function

    End Class

End Namespace
