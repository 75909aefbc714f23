' Finds running processes by executable path, and either acts on every match (activate, close or
' kill) or just reports whether a match exists. Matching is case-insensitive, on the full path or
' on a backslash followed by the file name.
Option Explicit On

Module modHelpers

    Public Enum eActionState As Integer
        DoNothing = 0
        DoActivate = 1
        DoClose = 2
        DoKill = 3
    End Enum

    ''' <summary>
    ''' Loops over every process and applies nAction to each match; with DoNothing it only scans.
    ''' </summary>
    Friend Sub AppRunning(ByVal sFilename As String, _
                                    Optional ByVal bCompareFullPath As Boolean = False, _
                                    Optional ByVal nAction As eActionState = eActionState.DoNothing)

        ' Processes whose MainModule cannot be read raise errors here, and execution simply
        ' continues at the next statement.
        On Error Resume Next

        Dim prc As System.Diagnostics.Process
        Dim sCheck As String
        Dim bSame As Boolean

        For Each prc In System.Diagnostics.Process.GetProcesses
            ' Clearing first means a failed path read leaves an empty string rather than the
            ' previous process's path.
            sCheck = ""
            sCheck = prc.MainModule.FileName.ToLower

            If bCompareFullPath Then
                bSame = (sCheck = sFilename.ToLower)
            Else
                ' For example, "c:\tools\app.exe" with "app.exe" finds "\app.exe" at index 8, so
                ' it matches.
                bSame = (sCheck.IndexOf("\" + sFilename.ToLower) > 0)
            End If
            If bSame Then
                If nAction = eActionState.DoActivate Then
                    'If we can activate
                    Microsoft.VisualBasic.AppActivate(prc.MainWindowTitle)
                ElseIf nAction = eActionState.DoClose Then
                    'If we can close
                    prc.CloseMainWindow()
                ElseIf nAction = eActionState.DoKill Then
                    'If we can kill
                    prc.Kill()
                End If
            End If
            prc.Dispose()
        Next

    End Sub

    Friend Function IsAppRunning(ByVal sFilename As String, Optional ByVal bCompareFullPath As Boolean = False) As Boolean

        On Error Resume Next

        Dim prc As System.Diagnostics.Process
        Dim sCheck As String
        Dim bSame As Boolean
        ' Keeping the array lets the second loop dispose every process, including those after a
        ' match.
        Dim col = System.Diagnostics.Process.GetProcesses

        For Each prc In col
            sCheck = prc.MainModule.FileName.ToLower

            If bCompareFullPath Then
                bSame = (sCheck = sFilename.ToLower)
            Else
                bSame = (sCheck.IndexOf("\" + sFilename.ToLower) > 0)
            End If

            ' Stopping here keeps bSame True as the result.
            If bSame Then Exit For
        Next
        For Each prc In col
            prc.Dispose()
        Next

        Return bSame
    End Function

End Module
