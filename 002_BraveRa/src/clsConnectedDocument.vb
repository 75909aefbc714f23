' Wraps one drawing file from a project's document folder and answers, by file name alone, whether
' that file is open in the project, is the active document or is the master document. Open asks
' the user first and then has Visio open the file by its full path. Option Compare Text makes
' every name comparison here case-insensitive.
Option Compare Text

Friend Class clsConnectedDocument
    Friend oFile As IO.FileInfo
    Friend oProject As clsProject

    Public Sub New(ByVal File As IO.FileInfo, ByVal Project As clsProject)
        oProject = Project
        Me.oFile = File
    End Sub

    Friend Sub Open()
        If (clsCustomMessageBox.Show(enmMessageType.OpenConnectedDocument, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes) Then
            oProject.oLORMEFENApp.VisioApp.Documents.Open(oFile.FullName)
        End If
    End Sub

    Friend ReadOnly Property blnIsOpened As Boolean
        Get
            For Each oDoc As clsDocument In oProject.colDocuments.Values
                If oFile.Name = oDoc.strVisioDocName Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Friend ReadOnly Property blnIsActive As Boolean
        Get
            ' Any error while reading the chain, such as no active document being set, jumps to L0
            ' and reports False.
            On Error GoTo L0
            If oProject.oActiveDocument.oVisioDoc.Name = oFile.Name Then
                Return True
            Else
                Return False
            End If
L0:
            Return False
        End Get
    End Property

    Friend ReadOnly Property blnIsMasterDoc As Boolean
        Get
            On Error GoTo L0
            If oProject.oMasterDoc.strVisioDocName = oFile.Name Then
                Return True
            Else
                Return False
            End If
L0:
            Return False
        End Get
    End Property
End Class
