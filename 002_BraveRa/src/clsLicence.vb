' Keeps the trial and licence state in the current user's registry, always as hex text produced by
' Encrypt and read back through Decrypt with one fixed pass phrase. The constructor calls
' CheckStatus. On first run it stores today as the trial start. It marks the trial done after more
' than 30 days, or when today is earlier than the start date or the settings file's creation time.
' It sets the full version when the stored name, code and board serial agree. AuthorizeComp checks
' an entered code and, through AuthorizeComputer, stores the licence. Option Compare Text makes
' every string = comparison here case-insensitive.
Option Compare Text

Imports Microsoft.Win32

Public Class clsLicence

    ''' <summary>
    ''' Holds the trial start date's parts, first as plain numbers and then replaced by their
    ''' encrypted hex in CreateRegKeys.
    ''' </summary>
    Private Structure CurrentDate
        Public Day As String
        Public Month As String
        Public Year As String
    End Structure

    ''' <summary>
    ''' Filled from the decrypted USERID value, which AuthorizeComp builds as "MAJOR|MINOR|NAME".
    ''' </summary>
    Friend Structure Licence
        Public Name As String
        Public VersionMajor As Integer
        Public VersionMinor As Integer
    End Structure

    Private Const txtPassPhrase As String = "LORMEFENPwdPhr@se"

    ''' <summary>
    ''' Compares the licensed major.minor with the running assembly version: a lower major, or the
    ''' same major with a lower minor, counts as expired. For example, licence 2|3 with app 2.4 is
    ''' expired, and licence 2|5 with app 2.4 is not.
    ''' </summary>
    Friend ReadOnly Property blnLicenceExpired As Boolean
        Get
            If LicenceInfo.VersionMajor < My.Application.Info.Version.Major Then
                Return True
            ElseIf LicenceInfo.VersionMajor = My.Application.Info.Version.Major Then
                If LicenceInfo.VersionMinor >= My.Application.Info.Version.Minor Then
                    Return False
                Else
                    Return True
                End If
            ElseIf LicenceInfo.VersionMajor < My.Application.Info.Version.Major Then
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only CheckStatus sets this to True; TrialVersion is simply its negation.
    ''' </summary>
    Private _blnFullVersion As Boolean = False

    Friend ReadOnly Property FullVersion As Boolean
        Get
            Return _blnFullVersion
        End Get
    End Property

    Friend ReadOnly Property TrialVersion As Boolean
        Get
            Return Not Me._blnFullVersion
        End Get
    End Property

    Private oLORMEFENApp As clsApplication

    Public Sub New(ByVal LORMEFENApplication As clsApplication)
        oLORMEFENApp = LORMEFENApplication
        CheckStatus()
    End Sub

    Friend ReadOnly Property strDecryptedRegName() As String
        Get
            Dim MyPassPhrase As String = txtPassPhrase
            Return Decrypt(MyPassPhrase, strRegName())
        End Get
    End Property

    Friend ReadOnly Property strDecryptedRegCode() As String
        Get
            Dim MyPassPhrase As String = txtPassPhrase
            Return Decrypt(MyPassPhrase, strRegCode())
        End Get
    End Property

    ''' <summary>
    ''' Each Insert shifts later positions, so the offsets 4, 9 and 14 turn "AAAABBBBCCCCDDDD" into
    ''' "AAAA-BBBB-CCCC-DDDD"; if an Insert fails, the string is left as it was and execution
    ''' continues.
    ''' </summary>
    Friend ReadOnly Property strFullRegCode() As String
        Get
            On Error Resume Next
            Dim strFCode As String = strDecryptedRegCode
            strFCode = strFCode.Insert(4, "-")
            strFCode = strFCode.Insert(9, "-")
            strFCode = strFCode.Insert(14, "-")
            Return strFCode
        End Get
    End Property

    ''' <summary>
    ''' Splits on "|" into major, minor and name, so "2|4|USER" gives version 2.4. Because of On
    ''' Error Resume Next, an unreadable or short value leaves Name as Nothing and the versions at
    ''' 0.
    ''' </summary>
    Friend ReadOnly Property LicenceInfo As Licence
        Get
            On Error Resume Next
            Dim udtInfo As Licence
            Dim MyPassPhrase As String = txtPassPhrase
            Dim UserInfo As String = Decrypt(MyPassPhrase, strRegName())
            Dim Info() As String = UserInfo.Split("|"c)
            udtInfo.Name = Info(2).ToString
            udtInfo.VersionMajor = Convert.ToInt16(Info(0))
            udtInfo.VersionMinor = Convert.ToInt16(Info(1))
            Return udtInfo
        End Get
    End Property

    ''' <summary>
    ''' Opens or creates the application's subkey under HKCU\Software on each call and returns False
    ''' on any failure, so the setters' own Try blocks never see an exception.
    ''' </summary>
    Private Function RegWrite(ByVal KeyName As String, ByVal Value As String) As Boolean

        Try
            Dim oReg As RegistryKey
            oReg = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("OBRODOR\\LORMEFEN")
            oReg.SetValue(KeyName, Value)
            oReg.Close()
            Return True
        Catch e As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' GetValue returns Nothing for an absent value and ToString on it throws, so a missing or
    ''' unreadable value reads as "".
    ''' </summary>
    Private Function RegRead(ByVal KeyName As String) As String

        Try
            Dim sValue As String = ""
            Dim oReg As RegistryKey
            oReg = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("OBRODOR\\LORMEFEN")
            sValue = oReg.GetValue(KeyName).ToString
            oReg.Close()
            Return sValue
        Catch e As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The trial start day, month and year are stored encrypted under the value names Settings,
    ''' OperatingSystem and GUID; "" means none stored yet.
    ''' </summary>
    Friend Property strOldDay() As String
        Get
            Try
                Return RegRead("Settings")
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("Settings", value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Friend Property strOldMonth() As String
        Get
            Try
                Return RegRead("OperatingSystem")
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("OperatingSystem", value)
            Catch ex As Exception

            End Try
        End Set
    End Property


    Friend Property strOldYear() As String
        Get
            Try
                Return RegRead("GUID")
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("GUID", value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' USERID holds the encrypted "MAJOR|MINOR|NAME" string, LOCALPATH the encrypted 16-character
    ''' code, and ComputerID the encrypted board serial.
    ''' </summary>
    Friend Property strRegName() As String
        Get
            Try
                Return RegRead("USERID")
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("USERID", value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Friend Property strRegCode() As String
        Get
            Try
                Return RegRead("LOCALPATH")
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("LOCALPATH", value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Friend Property strCompID() As String
        Get
            Try
                Return RegRead("ComputerID")
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("ComputerID", value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' "1" means the trial is over. CheckStatus writes "1", while AuthorizeComputer and a matching
    ''' licence clear it to "".
    ''' </summary>
    Friend ReadOnly Property blnTrialDone As Boolean
        Get
            If strTrialDone = "1" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' An absent Enable value comes back from RegRead as "", so a fresh install counts as not done.
    ''' </summary>
    Friend Property strTrialDone() As String
        Get
            Try
                Return RegRead("Enable")
            Catch ex As Exception
                Return "1"
            End Try
        End Get
        Set(ByVal value As String)
            Try
                RegWrite("Enable", value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Decrypted date parts that cannot be parsed make DiffDate return 0, so missing or corrupt
    ''' keys count as no days used.
    ''' </summary>
    Friend ReadOnly Property mintUsedTrialDays As Integer
        Get
            Try
                Dim strDay As String, strMon As String, strYear As String
                Dim MyPassPhrase As String = txtPassPhrase
                strDay = CType(Decrypt(MyPassPhrase, strOldDay), String)
                MyPassPhrase = txtPassPhrase
                strMon = CType(Decrypt(MyPassPhrase, strOldMonth), String)
                MyPassPhrase = txtPassPhrase
                strYear = CType(Decrypt(MyPassPhrase, strOldYear), String)
                Return Me.DiffDate(strDay, strMon, strYear)
            Catch ex As Exception
                Return 30
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Started 12 days ago gives 18; started 40 days ago gives -10, which is clamped to 0.
    ''' </summary>
    Friend ReadOnly Property mintTrialDaysRemaining As Integer
        Get
            Try
                Dim intDays As Integer = 0
                intDays = 30 - Me.mintUsedTrialDays
                If intDays < 0 Then intDays = 0
                Return intDays
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The parts are joined with dots and are not zero-padded, because CreateRegKeys stores Day and
    ''' Month without padding.
    ''' </summary>
    Friend ReadOnly Property TrialBegin As String
        Get
            Dim MyPassPhrase As String = txtPassPhrase
            Dim strDate As String() = {Decrypt(MyPassPhrase, strOldDay), ".", Decrypt(MyPassPhrase, strOldMonth), ".", Decrypt(MyPassPhrase, strOldYear)}

            Return (String.Concat(strDate))
        End Get
    End Property

    ''' <summary>
    ''' TrialBegin is parsed with Convert.ToDateTime under the current thread culture, 30 days are
    ''' added, and the result is formatted as "dd.MM.yy".
    ''' </summary>
    Friend ReadOnly Property TrialEnd As String
        Get
            Dim dtDate As DateTime
            Dim dtActDate As DateTime = Convert.ToDateTime(Me.TrialBegin)
            dtDate = dtActDate.AddDays(30)
            Return (dtDate.ToString("dd.MM.yy"))
        End Get
    End Property

    ''' <summary>
    ''' The expected code is the first 16 hex characters of the encrypted "MAJOR|MINOR|NAME" string,
    ''' so it is tied to the running major and minor version; the entered code is compared with its
    ''' dashes removed, for example "AB12-CD34-EF56-7890" becomes "AB12CD34EF567890".
    ''' </summary>
    Friend Function AuthorizeComp(ByVal pUsername As String, ByVal pRegCode As String) As Boolean

        Dim strAuthCode As String

        'Make UserName in Uppercase & then encrypt
        Dim strUserName As String = (My.Application.Info.Version.Major.ToString & "|" & My.Application.Info.Version.Minor.ToString & "|" & pUsername).ToUpper
        Dim strRegCode As String = pRegCode.ToUpper
        Dim MyPassPhrase As String = txtPassPhrase

        strAuthCode = Encrypt(MyPassPhrase, strUserName)
        strAuthCode = strAuthCode.Remove(16, strAuthCode.Length - 16)
        strRegCode = strRegCode.Replace("-", "")

        If strAuthCode = strRegCode Then 'Authorization Success
            Return Me.AuthorizeComputer(strUserName, strRegCode)
        Else
            MessageBox.Show(modLocalization.GetText(25), "Activation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    End Function

    ''' <summary>
    ''' After storing the encrypted board serial, name and code and clearing the trial flag,
    ''' CheckStatus is run again so that FullVersion already reflects the new licence when the
    ''' success message appears.
    ''' </summary>
    Private Function AuthorizeComputer(ByVal pUsername As String, ByVal pRegCode As String) As Boolean

        Try
            Dim MyPassPhrase As String = txtPassPhrase
            Dim sCompID As String = " "
            sCompID = Me.Encrypt(MyPassPhrase, clsHardware.GetMotherBoardID())
            Me.strCompID = sCompID
            Me.strRegName = Me.Encrypt(MyPassPhrase, pUsername)
            Me.strRegCode = Me.Encrypt(MyPassPhrase, pRegCode)
            Me.strTrialDone = ""
            Me.CheckStatus()
            MessageBox.Show(modLocalization.GetText(24), "Activation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            MessageBox.Show("Unable to save license info", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Friend Sub CheckStatus()
        Dim strDay As String, strMon As String, strYear As String
        Dim MyPassPhrase As String

        ' An empty start day means first run, so today's date is written before it is read back
        ' below.
        If strOldDay = "" Then
            CreateRegKeys(txtPassPhrase)
        End If

        'Check Registry
        MyPassPhrase = txtPassPhrase
        strDay = CType(Decrypt(MyPassPhrase, strOldDay), String)
        MyPassPhrase = txtPassPhrase
        strMon = CType(Decrypt(MyPassPhrase, strOldMonth), String)
        MyPassPhrase = txtPassPhrase
        strYear = CType(Decrypt(MyPassPhrase, strOldYear), String)
        ' More than 30 days marks the trial done: 31 days since the start triggers it, 30 does
        ' not.
        If Me.DiffDate(strDay, strMon, strYear) > 30 Then Me.strTrialDone = "1"

        'Check Settings File Date
        If myXml.IsFileExisting() AndAlso DateDiff(DateInterval.Day, myXml.SettingsFileInfo.CreationTime, DateTime.Now) > 30 Then
            Me.strTrialDone = "1"
        End If
        If myXml.IsFileExisting() AndAlso Date.Compare(Date.Now, myXml.SettingsFileInfo.CreationTime) < 0 Then
            Me.strTrialDone = "1"
        End If

        MyPassPhrase = txtPassPhrase
        ' Today being earlier than the stored start date also ends the trial; this is checked only
        ' when the month decrypts to a non-empty value.
        If Not Decrypt(MyPassPhrase, Me.strOldMonth) = "" Then

            Dim intYear As Integer = Convert.ToInt32(Decrypt(MyPassPhrase, Me.strOldYear))
            MyPassPhrase = txtPassPhrase
            Dim intMonth As Integer = Convert.ToInt32(Decrypt(MyPassPhrase, Me.strOldMonth))
            MyPassPhrase = txtPassPhrase
            Dim intDay As Integer = Convert.ToInt32(Decrypt(MyPassPhrase, Me.strOldDay))

            Dim dtCurrDate As New Date(intYear, intMonth, intDay)
            If Date.Compare(Date.Now, dtCurrDate) < 0 Then
                Me.strTrialDone = "1"
            End If
        End If

        ' The first 16 characters of the stored encrypted USERID must equal the decrypted code,
        ' mirroring AuthorizeComp. The encrypted board serial must also equal ComputerID, which
        ' binds the licence to this board. Both checks rely on Encrypt giving the same hex for the
        ' same input.
        If Not Me.strRegName = "" Then
            Dim strName As String, strCode As String, strComp As String
            MyPassPhrase = txtPassPhrase
            strName = Decrypt(MyPassPhrase, strRegName)
            MyPassPhrase = txtPassPhrase
            strCode = Decrypt(MyPassPhrase, strRegCode)
            strComp = Me.strRegName
            strComp = strComp.Remove(16, strComp.Length - 16)
            If strComp = Decrypt(txtPassPhrase, Me.strRegCode) Then
                MyPassPhrase = txtPassPhrase
                If Encrypt(MyPassPhrase, clsHardware.GetMotherBoardID()) = Me.strCompID Then
                    Me._blnFullVersion = True
                    strCode = strCode.Insert(4, "-")
                    strCode = strCode.Insert(8, "-")
                    strCode = strCode.Insert(12, "-")
                    Me.strTrialDone = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Day and month are stored unpadded, so day 5 is saved as "5". Any failure is swallowed, which
    ''' leaves the values empty for CheckStatus to read.
    ''' </summary>
    Private Sub CreateRegKeys(ByVal pPassPhrase As String)
        Try
            Dim DateTime As New CurrentDate
            DateTime.Day = Date.Now.Day.ToString
            DateTime.Month = Date.Now.Month.ToString
            DateTime.Year = Date.Now.Year.ToString

            DateTime.Day = Encrypt(pPassPhrase, DateTime.Day)
            DateTime.Month = Encrypt(pPassPhrase, DateTime.Month)
            DateTime.Year = Encrypt(pPassPhrase, DateTime.Year)

            Me.strOldDay = DateTime.Day
            Me.strOldMonth = DateTime.Month
            Me.strOldYear = DateTime.Year

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The date built here is at midnight, so a start yesterday gives 1 and a start date in the
    ''' future gives a negative count; any part that will not parse gives 0.
    ''' </summary>
    Private Function DiffDate(ByVal OrigDay As String, ByVal OrigMonth As String, ByVal OrigYear As String) As Integer
        Try
            Dim dtOrigDate As New Date(Convert.ToInt32(OrigYear), Convert.ToInt32(OrigMonth), Convert.ToInt32(OrigDay))

            Return Convert.ToInt32(DateDiff(DateInterval.Day, dtOrigDate, Date.Now))
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The pass phrase is ByRef and is cut to 16 characters in place, which shortens the caller's
    ''' variable too; callers reload MyPassPhrase from the constant for this reason.
    ''' </summary>
    Private Function Encrypt(ByRef pPassPhrase As String, ByVal pTextToEncrypt As String) As String

        'Quick and dirty method of modifying error AES error
        If pPassPhrase.Length > 16 Then
            pPassPhrase = pPassPhrase.Substring(0, 16)
        End If

        ' Empty or whitespace-only text is never encrypted and comes back as "".
        If Not pTextToEncrypt.Trim.Length = 0 Then
            Dim data As Encryption.Data = New Encryption.Data(pPassPhrase)
            Dim aes As Encryption.Symmetric = New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
            Return aes.Encrypt(New Encryption.Data(pTextToEncrypt), data).ToHex()
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Any failure, including empty or non-hex input, returns Nothing. Because Nothing equals "" in
    ''' a VB string comparison, the callers' "" checks also catch a failed decrypt.
    ''' </summary>
    Private Function Decrypt(ByRef pPassPhrase As String, ByVal pHexStream As String) As String

        Try

            Dim aes As Encryption.Symmetric = New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
            Dim data As Encryption.Data = New Encryption.Data()
            data.Hex = pHexStream
            Return aes.Decrypt(data, New Encryption.Data(pPassPhrase)).Text

        Catch
            Return Nothing
        End Try

    End Function
End Class
