''' <summary>
''' Fronts several progress forms behind one interface: Activate picks the current form and resets
''' it, the SetProgress, DoProgress, Reset and SetHeader calls forward to that form, and Deactivate
''' closes it out. Each form is created on first use and then reused across activations. The
''' forwarding calls run under On Error Resume Next, so calling them while no form is active does
''' nothing rather than throwing.
''' </summary>
Friend Class clsProgress
    Private oLORMEFENApp As clsApplication
    Private _ofrmLORMEFENIntro As frm_LORMEFENIntro
    Private _ofrmDualProgress As frm_DualProgress
    Private _ofrmSingleProgress As frm_Progress
    Private _ActiveType As enmProgessType
    Private _oActiveProgressForm As frm_ProgressMaster

    Public Enum enmProgessType
        IntroForm = 0
        DualBar = 1
        SingleBar = 2
        IntroForm_RegistrationBar = 3


    End Enum

    Public Sub New(ByRef LORMEFENApp As clsApplication)
        oLORMEFENApp = LORMEFENApp
    End Sub

    ''' <summary>
    ''' True from Activate until a Deactivate that is not skipped during initialization.
    ''' </summary>
    Public ReadOnly Property IsActive As Boolean
        Get
            If _oActiveProgressForm IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Friend Sub Activate(ByVal Type As enmProgessType)
        ActiveType = Type
        Select Case Type
            ' Both intro modes share one form; the registration mode turns on the timer flag and,
            ' after showing the form, switches it to its register-only layout.
            Case enmProgessType.IntroForm
                ofrmLORMEFENIntro.SetStandards()
                ofrmLORMEFENIntro.TimerSeconds = False
                _oActiveProgressForm = ofrmLORMEFENIntro
                _oActiveProgressForm.ActivateForm()

            Case enmProgessType.IntroForm_RegistrationBar
                ofrmLORMEFENIntro.SetStandards()
                ofrmLORMEFENIntro.TimerSeconds = True

                _oActiveProgressForm = ofrmLORMEFENIntro
                _oActiveProgressForm.ActivateForm()
                ofrmLORMEFENIntro.ToggleFormType(frm_LORMEFENIntro.enmFormType.OnlyRegister)

            Case enmProgessType.DualBar
                _oActiveProgressForm = ofrmDualProgress
                _oActiveProgressForm.ActivateForm()
            Case enmProgessType.SingleBar
                _oActiveProgressForm = ofrmSingleProgress
                _oActiveProgressForm.ActivateForm()
        End Select

        ' Every activation starts with the chosen form reset.
        _oActiveProgressForm.Reset()
    End Sub

    Friend Sub Deactivate()
        On Error Resume Next
        ' While the application is still initializing the call is ignored, leaving the current
        ' form shown.
        If ((oLORMEFENApp.blnInitializeInProgress)) Then
            Exit Sub
        End If
        ' Under Resume Next a missing form only makes this line fail; the field and type are still
        ' cleared below.
        _oActiveProgressForm.DeactivateForm()
        _oActiveProgressForm = Nothing
        ActiveType = enmProgessType.IntroForm

    End Sub

    Friend Property ActiveType As enmProgessType
        Get
            ' Nothing for an enum is 0, which is IntroForm, so an unset field and an explicit
            ' IntroForm both read back as IntroForm.
            If _ActiveType = Nothing Then
                Return enmProgessType.IntroForm
            Else
                Return _ActiveType
            End If

        End Get
        Set(value As enmProgessType)
            _ActiveType = value
        End Set
    End Property

    Friend ReadOnly Property ofrmLORMEFENIntro As frm_LORMEFENIntro
        Get
            ' Created on first access and kept, so later activations reuse the same intro form
            ' instance.
            If _ofrmLORMEFENIntro Is Nothing Then
                _ofrmLORMEFENIntro = New frm_LORMEFENIntro(oLORMEFENApp)
            End If
            Return _ofrmLORMEFENIntro
        End Get
    End Property

    Friend ReadOnly Property ofrmDualProgress As frm_DualProgress
        Get
            If _ofrmDualProgress Is Nothing Then
                _ofrmDualProgress = New frm_DualProgress
            End If
            Return _ofrmDualProgress
        End Get
    End Property

    Friend ReadOnly Property ofrmSingleProgress As frm_Progress
        Get
            If _ofrmSingleProgress Is Nothing Then
                _ofrmSingleProgress = New frm_Progress()
            End If
            Return _ofrmSingleProgress
        End Get
    End Property


    Friend Sub SetProgress(ByVal msg As String)
        On Error Resume Next
        _oActiveProgressForm.SetProgress(msg)

    End Sub
    Friend Sub SetProgress(ByVal intBar As enmBarNo, Optional ByVal intMaxValue As Int32 = 0, Optional ByVal intValue As Int32 = 0, Optional ByVal msg As String = "")
        On Error Resume Next
        _oActiveProgressForm.SetProgress(intBar, intMaxValue, intValue, msg)

    End Sub
    Friend Sub SetProgress(Optional ByVal intMaxValue As Int32 = 0, Optional ByVal intValue As Int32 = 0, Optional ByVal msg As String = "")
        On Error Resume Next
        _oActiveProgressForm.SetProgress(intMaxValue, intValue, msg)
    End Sub
    ''' <summary>
    ''' The step defaults to 1, so a bare call passes a step of one to the active form.
    ''' </summary>
    Friend Sub DoProgress(ByVal intBar As enmBarNo, Optional ByVal intValue As Int32 = 1, Optional ByVal msg As String = "")
        On Error Resume Next
        _oActiveProgressForm.DoProgress(intBar, intValue, msg)
    End Sub

    Friend Sub DoProgress(Optional ByVal intValue As Int32 = 1, Optional ByVal msg As String = "")
        On Error Resume Next
        _oActiveProgressForm.DoProgress(intValue, msg)
    End Sub

    Friend Sub Reset()
        On Error Resume Next
        _oActiveProgressForm.Reset()
    End Sub

    Friend Sub Reset(ByVal intBar As enmBarNo)
        On Error Resume Next
        _oActiveProgressForm.Reset(intBar)
    End Sub

    Friend Sub SetHeader(ByVal strHeaderText As String)
        On Error Resume Next
        _oActiveProgressForm.SetHeader(strHeaderText)
    End Sub
End Class
