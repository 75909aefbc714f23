' Checks whether an Office application is registered on this machine. It maps the enum value to
' its COM class name and looks for that key under HKEY_CLASSES_ROOT. The application counts as
' installed only when the key exists.
Imports Microsoft.Win32
Module GetMSApplication

    Public Enum OfficeApplication
        'Microsoft Office Applications
        MSWord
        MSExcel
        MSAccess
        MSPowerPoint
    End Enum

    Public Function IsMSApplicationInstalled(ByVal Instance As OfficeApplication) As Boolean
        Dim MsAppvar As String = ""
        Select Case Instance
            'If App. is Microsoft Office 
            Case OfficeApplication.MSWord
                MsAppvar = "Word.Application"
            Case OfficeApplication.MSExcel
                MsAppvar = "Excel.Application"
            Case OfficeApplication.MSAccess
                MsAppvar = "Access.Application"
            Case OfficeApplication.MSPowerPoint
                MsAppvar = "PowerPoint.Application"
        End Select
        Dim MsAppKey As RegistryKey = Registry.ClassesRoot
        ' OpenSubKey returns Nothing for a missing key, so the result is simply whether a key came
        ' back; Using closes the key either way.
        Using MsAppSubKey As RegistryKey = MsAppKey.OpenSubKey(MsAppvar)
            Return (MsAppSubKey IsNot Nothing)
        End Using
    End Function
End Module
