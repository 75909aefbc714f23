' Shows a start window whose caption and note text come from the INI file beside the executable,
' and turns clicks into launches: the two picture buttons start a setup program and then quit, the
' help link opens a document, the search link opens the application folder, and the exit link
' quits. Every launch goes through StartProcess, which appends an INI value, or a built-in
' default, to the application directory. Each Paint draws the footer band and the divider straight
' onto the form. It then calls RundenRand for both picture buttons, which paints a white frame
' around each one and clips it to rounded corners.
Imports System.Drawing
Imports System.Drawing.Drawing2D 'in Imports Mehrfach
Imports System.Windows.Forms

''' <summary>
''' Start screen for the setup disc: shows title and notes from LORMEFENSetup.ini, launches the 32-bit or
''' 64-bit setup or the guide, opens the program folder, or exits.
''' </summary>
Public Class frmMain
    Public Enum enmFile2Start
        Bit32 = 1
        Bit64 = 2
        Help = 3
        ''' <summary>
        ''' Search has no branch in StartProcess, so the path stays the bare application directory,
        ''' and Process.Start opens that folder in the shell.
        ''' </summary>
        Search = 4
    End Enum

    Private Const cstrIniFileName As String = "LORMEFENSetup.ini"
    Private Const cstrSectionName As String = "Parameter"

    ''' <summary>
    ''' Corner radius in pixels. Rand draws its arcs in 2 * cintRadius boxes, and RundenRand passes
    ''' the doubled value to abrunden, so the frame and the clip share an 18-pixel curve.
    ''' </summary>
    Friend cintRadius As Integer = 18
    ''' <summary>
    ''' Also used for the footer band in frmMain_Paint and for the link label backgrounds.
    ''' </summary>
    Friend ccolBackground As System.Drawing.Color = System.Drawing.Color.FromArgb(180, 180, 185)
    ''' <summary>
    ''' These defaults apply only when the INI key is missing. They start with a backslash because
    ''' StartProcess appends them directly to the directory path.
    ''' </summary>
    Private str32bitSetupPath As String = "\32-Bit\setup.exe"
    Private str64bitSetupPath As String = "\64-Bit\setup.exe"
    Private strHelpFile As String = "\OBRODOR SoftwareAtlas 4.0 Hinweise zur Installation.pdf"

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        init()

        ' Hier werden die Eigenschaften der Linklabels beeinflusst.
        Dim objctl As Object
        ' Me.Controls holds only the form's direct children, so link labels inside a container
        ' keep their own colors.
        For Each objctl In Me.Controls
            If TypeOf (objctl) Is LinkLabel Then
                With CType(objctl, LinkLabel)
                    .BackColor = ccolBackground
                    .LinkColor = System.Drawing.Color.FromArgb(0, 61, 122)
                End With
            End If
        Next
    End Sub

    Private Sub init()
        Dim strIniFullName As String
        strIniFullName = My.Application.Info.DirectoryPath & "\" & "LORMEFENSetup.ini"

        ' The current caption is passed as the default, so the designer text survives a missing
        ' key. A key that is present but empty makes ReadIniString return "", which blanks the
        ' caption.
        Me.Text = modINI.ReadIniString(strIniFullName, cstrSectionName, "ProgName", Me.Text)
        lblText.Text = modINI.ReadIniString(strIniFullName, cstrSectionName, "Remark", lblText.Text)
    End Sub


#Region "Prozesse starten"
    Private Sub StartProcess(ByVal enmFile As enmFile2Start, Optional ByVal blnExitApp As Boolean = True)
        Dim strSetupPath As String = My.Application.Info.DirectoryPath
        Dim strIniFullName As String = strSetupPath & "\" & cstrIniFileName

        If enmFile = enmFile2Start.Bit32 Then
            ' Example: directory E:\Setup plus the default gives E:\Setup\32-Bit\setup.exe. An
            ' empty INI value leaves only the directory, which then opens as a folder.
            strSetupPath = strSetupPath & modINI.ReadIniString(strIniFullName, cstrSectionName, "32bitSetupPath", str32bitSetupPath)
        ElseIf enmFile = enmFile2Start.Bit64 Then
            strSetupPath = strSetupPath & modINI.ReadIniString(strIniFullName, cstrSectionName, "64bitSetupPath", str64bitSetupPath)
        ElseIf enmFile = enmFile2Start.Help Then
            strSetupPath = strSetupPath & modINI.ReadIniString(strIniFullName, cstrSectionName, "HelpFile", strHelpFile)
        End If

        Try
            Process.Start(strSetupPath)

            ' The application exits only after Process.Start returns without throwing. On any
            ' failure the window stays open.
            If blnExitApp = True Then
                Application.Exit()
            End If
        Catch ex As Exception
            ' The message shows the full path that failed, so a wrong INI entry can be spotted.
            MessageBox.Show("Die Datei wurde nicht gefunden. Setup wurde evtl. nicht vollständig ausgeführt." & Environment.NewLine & _
            "Bitte kontaktieren Sie Ihren Software-Lieferanten." & Environment.NewLine & Environment.NewLine & _
            "ErrFile: " & strSetupPath)
        End Try
    End Sub
#End Region

#Region "Rand"

    ''' <summary>
    ''' Maskiert den Rand eines Controls (gemalt) und rundet den Rand ab.
    ''' </summary>
    ''' <param name="c">Betroffenes Control (Button)</param>
    Friend Sub RundenRand(ByVal c As Control, Optional ByVal blnRand As Boolean = False)

        Rand(c)
        With c
            ' abrunden treats radius as the size of the arc bounding box, so 36 here yields the
            ' same 18-pixel corner that Rand draws.
            Call abrunden(c, 0, 0, .Width, .Height, cintRadius * 2)
        End With
    End Sub

    Public Sub abrunden(ByVal was As Object, ByVal x As Integer, ByVal y As Integer, _
      ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer)
        Dim gp As New GraphicsPath()
        ' Edges and corners are added clockwise from the top-left. GraphicsPath joins each segment
        ' to the previous one, and CloseFigure seals the outline.
        gp.AddLine(x + radius, y, x + width - radius, y)
        gp.AddArc(x + width - radius, y, radius, radius, 270, 90)
        gp.AddLine(x + width, y + radius, x + width, y + height - radius)
        gp.AddArc(x + width - radius, y + height - radius, radius, _
          radius, 0, 90)
        gp.AddLine(x + width - radius, y + height, x + radius, y + height)
        gp.AddArc(x, y + height - radius, radius, radius, 90, 90)
        gp.AddLine(x, y + height - radius, x, y + radius)
        gp.AddArc(x, y, radius, radius, 180, 90)
        gp.CloseFigure()
        ' This is late-bound on Object, so any object with a Region property works. Anything else
        ' fails at run time.
        was.region = New Region(gp)

        gp.Dispose()
    End Sub

    Private Sub Rand(ByVal c As Control)
        Dim lft As Integer
        Dim top As Integer
        Dim bo As Integer
        Dim hoe As Integer
        Dim pen As Pen
        Dim strg2 As Integer
        Dim dbl As Integer
        Dim g As Graphics

        lft = 0
        top = 0

        'Standardwerte setzen
        strg2 = 10
        ' This is the bounding-box size for DrawArc, which is twice the corner radius.
        dbl = 2 * cintRadius

        'Koordinaten und Breite des betroffenen Controls auslesen
        lft = c.Location.X
        top = c.Location.Y
        bo = c.Width
        hoe = c.Height

        ' From here on, every drawing error is skipped silently, so a failed frame leaves no
        ' trace.
        On Error Resume Next

        'Rand malen
        pen = New Pen(Color.White, strg2)
        g = Me.CreateGraphics

        With Me
            ' Coordinates are in form space around the control. Example: a control at (20,30)
            ' sized 100x40 gets a top edge from x=38 to x=103, and the +1 overlaps the corner arc.
            g.DrawLine(pen, lft + cintRadius, top, lft + bo - cintRadius + 1, top) 'oben
            g.DrawLine(pen, lft + cintRadius, top + hoe, lft + bo - cintRadius + 1, top + hoe) 'unten
            g.DrawLine(pen, lft, top + cintRadius, lft, top + hoe - cintRadius + 1) 'links
            g.DrawLine(pen, lft + bo, top + cintRadius, lft + bo, top + hoe - cintRadius + 1) 'rechts

            'Ecken malen
            g.DrawArc(pen, lft, top, dbl, dbl, 180, 90) 'oben links
            g.DrawArc(pen, lft, top + hoe - 2 * cintRadius, dbl, dbl, 90, 90) 'unten links
            g.DrawArc(pen, lft + bo - 2 * cintRadius, top + hoe - 2 * cintRadius, dbl, dbl, 0, 90) 'unten rechts
            g.DrawArc(pen, lft + bo - 2 * cintRadius, top, dbl, dbl, 270, 90) 'oben rechts
        End With
        g.Dispose()
        pen.Dispose()
    End Sub
#End Region

#Region "Event: Paint & Click einrichten"
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim H_Pen As Pen


        'Footer in Hintergrundfarbe darstellen
        H_Pen = New Pen(ccolBackground, 150)
        Dim g As Graphics = Me.CreateGraphics
        With Me
            ' The 150-pixel pen is centered on the rectangle outline. With Height 400, the top
            ' edge at 350 paints from 275 and the bottom edge paints past 400, so the band is
            ' about 125 pixels tall.
            g.DrawRectangle(H_Pen, 0, .Height - 50, .Width, 50)
        End With
        H_Pen.Dispose()

        H_Pen = New Pen(Color.White, 2)
        With Me
            ' This draws a 2-pixel white divider at x=140 over the full height.
            g.DrawLine(H_Pen, 140, 0, 140, .Height)
        End With
        H_Pen.Dispose()
        g.Dispose()


        ' Typeneigenschaften der Controls eintragen
        Call RundenRand(picBtn32Bit, True)
        ' The frame is drawn on the form through CreateGraphics and is not kept, so both buttons
        ' are framed and clipped again on every paint.
        Call RundenRand(picBtn64Bit, True)


    End Sub

    Private Sub picBtn32Bit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBtn32Bit.MouseEnter
        ' Hover swaps to the alternate image, and MouseLeave restores the original.
        picBtn32Bit.Image = My.Resources.BtnKlBlue2
    End Sub

    Private Sub picBtn32Bit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBtn32Bit.MouseLeave
        picBtn32Bit.Image = My.Resources.BtnKlBlue
    End Sub

    Private Sub picBtn64Bit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBtn64Bit.MouseEnter
        picBtn64Bit.Image = My.Resources.BtnKlOra2
    End Sub

    Private Sub picBtn64Bit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBtn64Bit.MouseLeave
        picBtn64Bit.Image = My.Resources.BtnKlOra
    End Sub
#End Region

#Region "Event: Click"

#Region "Setup durch das System starten"
    Private Sub picBtn32Bit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBtn32Bit.Click
        ' True makes the application exit once the setup program has started.
        StartProcess(enmFile2Start.Bit32, True)
    End Sub

    Private Sub picBtn64Bit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBtn64Bit.Click
        StartProcess(enmFile2Start.Bit64, True)
    End Sub
#End Region

#Region "CD durchsuchen"
    Private Sub llblCDdurchsuchen_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblCDdurchsuchen.LinkClicked
        ' False keeps the window open after the folder opens.
        StartProcess(enmFile2Start.Search, False)
    End Sub
#End Region

#Region "Installationshilfe"
    Private Sub llblHelp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblHelp.LinkClicked
        ' The help document also leaves the window open, so the user can still start a setup
        ' afterwards.
        StartProcess(enmFile2Start.Help, False)
    End Sub
#End Region

#Region "Programm beenden"
    Private Sub llblExit_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblExit.LinkClicked
        Application.Exit()
    End Sub
#End Region

#End Region

End Class
