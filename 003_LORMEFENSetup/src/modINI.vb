Module modINI
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" _
    Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" _
    Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Schreibt die Daten in die INI-Datei
    ''' </summary>
    ''' <param name="sINIFile">Name der INI-Datei</param>
    ''' <param name="sSection">Name des Sektors; wenn nicht vorhanden wird er neu angelegt</param>
    ''' <param name="sKey">Schlüsselbezeichnung; wenn nicht vorhanden wird er neu angelegt</param>
    ''' <param name="sText">Der Wert der unter dem Schlüssel gespeichert wird</param>
    Sub WriteIniString(ByVal sINIFile As String, ByVal sSection As String, _
    ByVal sKey As String, ByVal sText As String)
        Dim sTmp As String

        'Steuerzeichen konvertieren in Anzeigeform
        sTmp = Replace(sText, Chr(13) & Chr(10), "%cr")
        ' CR/LF pairs become "%cr" because an ini value must fit on one line. ReadIniString turns
        ' them back.
        WritePrivateProfileString(sSection, sKey, sTmp, sINIFile)
    End Sub


    ''' <summary>
    ''' Liest die angegebenen Werte in einer Vorgabel aus der INI-Datei
    ''' </summary>
    ''' <param name="sINIFile">Name der INI-Datei</param>
    ''' <param name="sSection">Name des Sektors in der INI-Datei</param>
    ''' <param name="sKey">Schlüsselbezeichnung, der ausgelesen wird</param>
    ''' <param name="sDefault">Voreinstellung, wenn keine Werte gefunden werden</param>
    ''' <returns>Wert aus der Datei oder Voreinstellung</returns>
    ''' <remarks>Steuerzeichen aus der Datei werden konvertiert in Steuerzeichen </remarks>
    Function ReadIniString(ByVal sINIFile As String, _
    ByVal sSection As String, ByVal sKey As String, _
    ByVal sDefault As String) As Object

        Dim lRet As Long
        Dim sTmp As String

        ' Buffer of 1024 characters. Longer values are cut to fit the buffer.
        sTmp = Space(1024)

        ' When the key or file is missing, the API copies sDefault into the buffer instead.
        lRet = GetPrivateProfileString(sSection, sKey, sDefault, sTmp, Len(sTmp), sINIFile)

        ' lRet is the number of characters copied. 0 means nothing was copied, so an empty string
        ' is returned instead of the space-filled buffer.
        If lRet > 0 Then
            ReadIniString = Replace(Left(sTmp, lRet), "%cr", vbCrLf)
        Else
            ReadIniString = ""
        End If
    End Function
End Module
