''' <summary>
''' Shows a localized message box for a message type and decides whether a saved answer can stand in
''' for the dialog.
''' </summary>
Friend Class clsCustomMessageBox
    Friend Overloads Shared Function Show(ByVal MessageType As enmMessageType, ByVal pButtons As MessageBoxButtons, ByVal pIcon As MessageBoxIcon, ByVal pDefault As MessageBoxDefaultButton) As DialogResult

        Select Case MessageType
            Case enmMessageType.AutoOpenMasterDocument
                ' Nothing here means DialogResult.None, so any other saved answer is returned
                ' without showing the dialog. Resetting the setting to None brings the question
                ' back.
                If mySet.msgAutoOpenProjMaster <> Nothing Then
                    'return old solution without user interaction
                    Return mySet.msgAutoOpenProjMaster

                Else
                    'get dialog result and ask the don't show again question
                    Dim oMsgResult As msgDialogResult = Show(MessageType.ToString, pButtons, pIcon, pDefault, True)
                    ' If the box is left unticked, the answer counts for this call only and
                    ' nothing is saved.
                    If oMsgResult.blnDontShowAgain = True Then
                        'don't show again had been selected - so we can save the result for our next decision
                        mySet.msgAutoOpenProjMaster = oMsgResult.oResult
                        'save setting
                        myXml.SaveSettings(mySet)
                    End If
                    'return dialog result to calling function
                    Return oMsgResult.oResult
                End If

            Case enmMessageType.CloseWholeProject
                'no don't show feature here - we ask every single time
                Dim oMsgResult As msgDialogResult = Show(MessageType.ToString, pButtons, pIcon, pDefault, False)
                'return dialog result to calling function
                Return oMsgResult.oResult

            ' Other message types get no checkbox and never store an answer.
            Case Else
                Dim oMsgResult As msgDialogResult = Show(MessageType.ToString, pButtons, pIcon, pDefault, False)
                Return oMsgResult.oResult

        End Select

    End Function

    Private Overloads Shared Function Show(ByVal strMessageName As String, ByVal pButtons As MessageBoxButtons, ByVal pIcon As MessageBoxIcon, ByVal pDefault As MessageBoxDefaultButton, ByVal blnDontShowBtnVisible As Boolean) As msgDialogResult

        'the trick of this function:
        'the message content is requested from the language file by declaring the msgbox text as rtf{blah}

        Dim frmCustomMsg As New frm_MessageBox
        ' Both keys come from the enum member name, so renaming a member changes what localization
        ' looks up.
        frmCustomMsg.Message = "rtf" & strMessageName
        frmCustomMsg.Name = "frm" & strMessageName
        frmCustomMsg.Buttons = pButtons
        frmCustomMsg.Icon = pIcon
        frmCustomMsg.DefaultButton = pDefault
        frmCustomMsg.ShowCheckBox = blnDontShowBtnVisible

        ' This must run after Message and Name are set and before DoResize, so the label is sized
        ' for the localized text.
        LocalizeForm(frmCustomMsg)
        'sets label size according to text length
        frmCustomMsg.DoResize()

        'activates the form and awaits the result
        Dim d As DialogResult = frmCustomMsg.ShowDialog

        'determine return value and pass it back to calling function
        Dim oMsgResult As New msgDialogResult
        oMsgResult.blnDontShowAgain = frmCustomMsg.blnDontShowAgain
        oMsgResult.oResult = d
        frmCustomMsg.Dispose()

        Return oMsgResult


    End Function
End Class
