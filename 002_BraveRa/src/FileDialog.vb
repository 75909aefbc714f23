''' <summary>
''' Standard file dialogs for choosing the web export target. Both return "" unless the user
''' confirms with OK.
''' </summary>
Public Class FileDialog
   
    Public Shared Function OpenDialog() As String
        Dim openFile As New System.Windows.Forms.OpenFileDialog()

        ' Set filter options and filter index.
        openFile.Filter = "Website (*.htm;*.html)|*.htm;*.html"
        openFile.FilterIndex = 1

        openFile.InitialDirectory = "C:\"

        ' Call the ShowDialog method to show the dialog box.
        openFile.Title = "Save As Website"


        ' The file is not required to exist, so a new name can be typed.
        openFile.CheckFileExists = False

        Dim DialogResult As System.Windows.Forms.DialogResult = openFile.ShowDialog()

        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' Fires if user clicks OK
            Return openFile.FileName

        Else
            openFile = Nothing
            Return ""

        End If

    End Function

    Public Shared Function SaveDialog() As String
        Dim saveFileDialog As New System.Windows.Forms.SaveFileDialog()

        ' Set filter options and filter index.
        saveFileDialog.Filter = "Website (*.htm;*.html)|*.htm;*.html"
        saveFileDialog.FilterIndex = 1

        saveFileDialog.InitialDirectory = "C:\"

        ' Call the ShowDialog method to show the dialog box.
        saveFileDialog.Title = "Save As Website"


        ' A name that does not exist yet is accepted, which is needed to export to a new file.
        saveFileDialog.CheckFileExists = False

        Dim DialogResult As System.Windows.Forms.DialogResult = saveFileDialog.ShowDialog()

        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' Fires if user clicks OK
            Return saveFileDialog.FileName

        Else
            saveFileDialog = Nothing
            Return ""

        End If

    End Function
End Class
