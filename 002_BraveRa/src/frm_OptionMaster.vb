Option Compare Text

Public Class frm_OptionMaster
	Inherits BraveRa.frm_Master
	
	''' <summary>
	''' Target outer size for the form and for every top-level panel in SetFormStandards.
	''' </summary>
	Dim intFormWidth As Integer = 500
	Dim intFormHeight As Integer = 340
	
	Public Sub New()
		
		' This call is required by the Windows Form Designer.
        InitializeComponent()
		
		' Add any initialization after the InitializeComponent() call.
		
		
	End Sub
	
	Friend Sub SetFormStandards()
		
		Dim co As System.Windows.Forms.Control
		Dim go As System.Windows.Forms.Panel
		Dim ctrl As System.Windows.Forms.Control
		Dim intInset As Integer
		
        ' Formularbreite und -höhe einstellen
        Width = intFormWidth
		Height = intFormHeight
		
		' Alle eingefügten Panels behandeln
        For Each co In Controls
			If TypeOf co Is Panel Then
				go = co
				
				' Obere linke Ecke des Panels
				go.Left = 0
				go.Top = 60
				
                ' Breite und Höhe des Panels
                go.Width = intFormWidth
                ' Panels fill the space between the 60-pixel top band and a 30-pixel bottom
                ' margin: 340 - 60 - 30 = 250.
                go.Height = intFormHeight - go.Top - 30
				
				' Alle Controls im Innenbereich behandeln
				For Each ctrl In go.Controls
					' Falls ein Panel auf dem Panel eingefügt ist, können wir dort nicht
					' mehr mit Top und Left arbeiten
					If TypeOf ctrl Is GroupBox Then
						' Left des Controls für eingefügte Panels setzen
						intInset = 4 ' Platz zu den Ecken
						' With the 4-pixel inset a group box is 500 - 8 - 8 = 484 wide. Only
						' direct children of the panel are adjusted.
						ctrl.Left = intInset
						' und Breite anpassen
						ctrl.Width = intFormWidth - (2 * intInset) - 8
						
						
					ElseIf TypeOf ctrl Is clsUserSeparatorLineLabel Then
						' Linie an den Seiten um 12 punkte einzuziehen
						intInset = 12
						' A separator line is 500 - 24 - 8 = 468 wide.
						ctrl.Left = intInset
						' und Breite anpassen
						ctrl.Width = intFormWidth - (2 * intInset) - 8
					End If
					
				Next ctrl
				
				go = Nothing
			End If
		Next co
		
		' Buttons anpassen
        On Error Resume Next
        With btCancel
            ' This reads ClientSize, so it must follow the resize above; Cancel ends up 6 pixels
            ' from the bottom right corner.
            .Top = ClientSize.Height - .Height - 6
            .Left = ClientSize.Width - .Width - 6
        End With
        With btOK
            ' OK copies Cancel's position, so Cancel is placed first.
            .Top = btCancel.Top
            .Left = btCancel.Left - 6 - .Width
        End With
	End Sub
	
	Friend Sub ShowPanel(ByVal strPanel As String)
		Dim co As System.Windows.Forms.Control
		
		For Each co In Controls
			If TypeOf co Is Panel Then
				' Option Compare Text makes this match case-insensitive; a name that matches no
				' panel hides them all.
				If co.Name = strPanel Then
					co.Visible = True
				Else
					co.Visible = False
				End If
			End If
		Next co
		
		' Damit die Buttons immer die oberste Kontrollebene haben...
		btCancel.BringToFront()
		btOK.BringToFront()
	End Sub
	
	
	
	''' <summary>
	''' Only records the location; writing through myXml happens in EscSaveSettings.
	''' </summary>
	Friend Overrides Sub SaveSettings()
		
		mySet.sdpOptFormLocation = Me.Location
		
	End Sub
	
	Friend Overrides Sub EscSaveSettings()
		
		mySet.sdpOptFormLocation = Me.Location
		
		myXml.SaveSettings(mySet)
		
	End Sub
	
	Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
		SaveSettings()
		
		Me.Close()
	End Sub
	
	Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
		' Close the Form
		' no save...
		Me.Close()
	End Sub
	

	''' <summary>
	''' FormClosed follows both OK and Cancel, so the location is written on every close.
	''' </summary>
	Private Sub frm_OptionMaster_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		EscSaveSettings()
	End Sub
End Class
