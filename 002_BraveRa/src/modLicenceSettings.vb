''' <summary>
''' Holds licence constants: a registry subkey name and a trial-period length.
''' </summary>
Module modLicenceSettings

    ''' <summary>
    ''' VB treats backslash literally, so this holds two backslashes.
    ''' </summary>
    Friend Const cstrRegSubKeyName As String = "OBRODOR\\LORMEFEN"

    Friend Const cintTrialPeriod As Integer = 30

End Module
