Option Compare Text
Module modHelper
    Private Declare Function GetBinaryType& Lib "kernel32" Alias "GetBinaryTypeA" (ByVal lpApplicationName As String, ByRef lpBinaryType As Integer)

    Private Const SCS_32BIT_BINARY As Long = 0              ' A Win32 based application
    Private Const SCS_64BIT_BINARY As Long = 6
    Private Const SCS_DOS_BINARY As Long = 1                ' An MS-DOS based application
    Private Const SCS_OS216_BINARY As Long = 5              ' A 16-bit OS/2-based application
    Private Const SCS_PIF_BINARY As Long = 3                ' A PIF file that executes an MS-DOS based application
    Private Const SCS_POSIX_BINARY As Long = 4              ' A POSIX based application
    Private Const SCS_WOW_BINARY As Long = 2                ' A 16-bit Windows-based application
    ''' <summary>
    ''' Keeps only the digits 0 to 9 and converts them, so "-12.5px" gives 125. An empty source
    ''' gives 0. Text without any digit leaves an empty string for CInt, which throws, as does a
    ''' digit run above Integer.MaxValue.
    ''' </summary>
    Friend Function NumbersOutString(ByVal strSource As String) As Integer
        If strSource = "" Then Return 0
        Dim arrSource() As Char = strSource.ToCharArray
        Dim strKeep As String = "0123456789"
        Dim strNeu As String = ""
        For Each chr As Char In arrSource
            If strKeep.IndexOf(chr) <> -1 Then
                strNeu = strNeu & chr
            End If
        Next
        Return CInt(strNeu)
    End Function
    ''' <summary>
    ''' Expects three comma-separated parts and reads them in reverse, so "10,20,30" gives B=10,
    ''' G=20, R=30. Any other part count shows a message and returns before a colour is assigned.
    ''' </summary>
    Friend Function ColorFromString(ByVal sRGBSource As String) As RGBValue
        Dim RGBOutput As RGBValue
        Dim arrTexte() As String
        RGBOutput.R = 0
        RGBOutput.G = 0
        RGBOutput.B = 0
        Try
            arrTexte = sRGBSource.Split(","c)
            If arrTexte.Length <> 3 Then
                MessageBox.Show("Der Farbwert wurde nicht korrekt angegeben ")
                Exit Function
            End If
            ' A part above 255 or without digits throws here. The catch then returns the channels
            ' converted so far, with the rest left at 0.
            RGBOutput.R = CByte(NumbersOutString(arrTexte(2)))
            RGBOutput.G = CByte(NumbersOutString(arrTexte(1)))
            RGBOutput.B = CByte(NumbersOutString(arrTexte(0)))
            ColorFromString = RGBOutput
        Catch ex As Exception
            ColorFromString = RGBOutput
        End Try
    End Function
    ''' <summary>
    ''' Get whether the dotNet Color back
    ''' </summary>
    ''' <param name="strString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetColorFromString(Optional ByVal strString As String = "") As Color
        ' Accepts "r;g;b", "r,g,b" in that order, or a colour name. A component outside 0 to 255,
        ' a non-number or a null text ends in the catch and gives White. An unknown name does not
        ' throw; it gives a colour whose components are all 0.
        Dim arrTexte() As String
        Try
            ' Semicolons take precedence over commas.
            arrTexte = strString.Split(";"c)
            If arrTexte.Length = 3 Then
                Return Color.FromArgb(arrTexte(0), arrTexte(1), arrTexte(2))
            Else
                arrTexte = strString.Split(","c)
                If arrTexte.Length = 3 Then
                    Return Color.FromArgb(arrTexte(0), arrTexte(1), arrTexte(2))
                End If
            End If
            ' ansonsten wurde er direkt als Name angegeben
            Return Color.FromName(strString)

        Catch ex As Exception
            Return Color.White
        End Try

    End Function
    ''' <summary>
    ''' Pads on the left with zeros up to intLength, so "42" with length 5 gives "00042". Longer
    ''' texts come back unchanged rather than cut, and a null text is returned as is through the
    ''' catch.
    ''' </summary>
    Friend Function LeadingZero(ByVal strValue As String, Optional ByVal intLength As Integer = 15) As String
        Try
            Dim strTmp As String = strValue
            Dim intLen As Integer
            Dim strZeros As String = ""

            intLen = strTmp.Length
            If intLen < intLength Then
                For i = 1 To intLength - intLen
                    strZeros = strZeros & "0"
                Next
                Return strZeros & strValue
            Else
                Return strValue
            End If
        Catch ex As Exception
            Return strValue
        End Try
    End Function
    ''' <summary>
    ''' Checks whether an application is running
    ''' </summary>
    ''' <param name="sFilename">name of the file i.e. report.xls 
    ''' </param>
    ''' <param name="bCompareFullPath">identifies whether the full path hast to be checked or only the surround "\application.exe"
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function IsAppRunning(ByVal sFilename As String, ByVal Optional bCompareFullPath As Boolean = False) As Boolean
        ' Reading MainModule raises for processes that cannot be inspected, such as system
        ' processes. On Error Resume Next keeps the loop going past them.
        On Error Resume Next
        Dim col = Process.GetProcesses()
        Dim prc As Process
        Dim sMainModuleFileName As String
        Dim bIsRunning As Boolean
        For Each prc In col
            sMainModuleFileName = prc.MainModule.FileName.ToLower
            If bCompareFullPath Then
                bIsRunning = sMainModuleFileName = sFilename.ToLower
            Else
                ' Without the full path, the name must follow a backslash, so "report.xls" does
                ' not match "myreport.xls". Both sides are lowercased.
                bIsRunning = sMainModuleFileName.IndexOf("\" & sFilename.ToLower) > 0
            End If
            If bIsRunning Then Exit For
        Next prc
        For Each prc In col
            prc.Dispose()
        Next prc
        Return bIsRunning
    End Function
    ''' <summary>
    ''' Tests if LORMEFEN is executed as 32bit or 64bit 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CheckIsFile32bit() As Boolean

        Dim sFile As String = System.Windows.Forms.Application.ExecutablePath
        Dim lType As Integer
        Dim l As Long = GetBinaryType(sFile, lType)

        Return l <> 0 AndAlso lType = SCS_32BIT_BINARY

    End Function
End Module
