''' <summary>
''' Shows a bar of option buttons in which one button at a time is marked as selected. On load it
''' fixes the height, sets hover and pressed colors on each direct child button and routes their
''' clicks to one handler. That handler whites out the other buttons, fills the clicked one, stores
''' its name and re-raises the click as event_Button_Click. PerfomClick selects a button by name,
''' and each paint draws a gray and a white line along the bottom edge.
''' </summary>
Public Class clsUserOptBar

#Region "EventHandler"
    Public Event event_Button_Click(sender As Object, e As System.EventArgs)
#End Region

    ''' <summary>
    ''' Pressed color, also kept as the fill and hover color of the selected button.
    ''' </summary>
    Private MouseDownBackColor As Color = Color.FromArgb(193, 210, 238)
    Private MouseoverBackColor As Color = Color.FromArgb(224, 232, 246)
    Private intStdHeiht As Integer = 58
    Friend strSelectedButton As String

    Private Sub clsUserOptBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SetSettings()
        SetColors()
        ' Only buttons already in Controls when the control loads get the colors and the click
        ' handler.
        AddButtonHandler()

    End Sub

    Friend Sub localize()
        LocalizeControls(Me.Controls)
    End Sub

    Private Sub SetSettings()

        Me.Height = intStdHeiht

    End Sub

    Private Sub AddButtonHandler()

        'Füge Handler den einzelnen Buttons hinzu
        For Each oCtrl As Control In Me.Controls
            If TypeOf oCtrl Is Button Then
                AddHandler oCtrl.Click, AddressOf btn_Click
            End If
        Next

    End Sub

    Friend Sub SetColors()
        'Setzen der Farben auf mouse over and after klicking

        For Each oCtrl As Control In Me.Controls
            If TypeOf oCtrl Is Button Then
                Dim oButt As Button = CType(oCtrl, Button)
                With oButt
                    .FlatAppearance.MouseDownBackColor = MouseDownBackColor
                    .FlatAppearance.MouseOverBackColor = MouseoverBackColor
                End With
            End If
        Next

    End Sub

    Private Sub btn_Click(sender As Object, e As EventArgs)

        Dim oButt As Button = CType(sender, Button)

        ' The reset runs first so that the clicked button ends up in the selected colors.
        ResetOtherButtons(oButt)

        With oButt
            ' Hover uses the pressed color so the selected button does not lighten under the
            ' mouse.
            .FlatAppearance.MouseOverBackColor = MouseDownBackColor
            .BackColor = MouseDownBackColor

            strSelectedButton = .Name

        End With

        RaiseEvent event_Button_Click(sender, e)

    End Sub

    Private Sub ResetOtherButtons(ByRef oExceptButton As Button)

        For Each oCtrl As Control In Me.Controls
            If Not oCtrl Is oExceptButton Then
                If TypeOf oCtrl Is Button Then
                    Dim oButt As Button = CType(oCtrl, Button)
                    oButt.BackColor = Color.White
                    oButt.FlatAppearance.MouseOverBackColor = MouseoverBackColor
                End If
            End If
        Next

    End Sub

    Friend ReadOnly Property SelectedButton As String
        Get
            Return strSelectedButton
        End Get
    End Property

    Private Sub DrawBottomLines()
        Dim p As New Pen(Color.Gray, 1)
        Dim cg As Graphics = CreateGraphics()

        ' With the standard height of 58, the gray line lies at y 56 and the white one at y 57.
        cg.DrawLine(p, 0, Me.Height - 2, Me.Width, Me.Height - 2)
        p.Dispose()
        p = New Pen(Color.White, 1)
        cg.DrawLine(p, 0, Me.Height - 1, Me.Width, Me.Height - 1)
        p.Dispose()
        cg.Dispose()
    End Sub

    Private Sub clsUserOptBar_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        DrawBottomLines()

    End Sub

    Friend Sub PerfomClick(strControl As String)
        Try
            ' An unknown name or a control that is not a button raises an exception that is caught
            ' and ignored, so nothing happens.
            CType(Me.Controls(strControl), Button).PerformClick()
        Catch ex As Exception

        End Try

    End Sub
End Class
