' Reads hardware identifiers through WMI: the processor ID from Win32_Processor and the base board
' serial number from Win32_BaseBoard. Each function walks every returned instance, so when there
' are several, the last one's value wins. Any failure, such as a null property or WMI being
' unavailable, returns an empty string instead of throwing.
Imports System.Management

Public Class clsHardware

    ''' <summary>
    ''' Function to retreive Processor ID
    ''' </summary>
    Public Shared Function GetProcessorId() As String
        Try
            Dim strProcID As String = String.Empty
            Dim query As New SelectQuery("Win32_processor")
            Dim search As New ManagementObjectSearcher(query)
            For Each info As ManagementObject In search.Get()
                strProcID = info("processorId").ToString()
            Next
            Return strProcID
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Function to retreive Motherboard ID
    ''' </summary>
    Public Shared Function GetMotherBoardID() As String
        Try
            Dim strSerNumb As String = String.Empty
            Dim query As New SelectQuery("Win32_BaseBoard")
            Dim search As New ManagementObjectSearcher(query)
            For Each info As ManagementObject In search.Get()
                strSerNumb = info("SerialNumber").ToString()
            Next
            ' Only the board serial is trimmed; the processor ID is returned exactly as WMI
            ' reports it.
            Return (strSerNumb.Trim.ToString)
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
