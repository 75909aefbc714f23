' Starts the LORMEFEN application for a Visio window. Start takes the application from the window
' and asks AppIsRunning whether LORMEFEN is already present. It creates a new clsApplication for
' that Visio instance only when the check says it is not.
Option Compare Text
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Visio

Public Class clsLORMEFENStarter

    Dim VisioApplication As Visio.Application
    Friend LORMEFENApplication As clsApplication


    Sub New()

    End Sub

    <CLSCompliant(False)>
    Sub Start(ByRef VisioWindow As Visio.Window)
        ' Any failure makes execution continue at the next line rather than raise to the caller.
        On Error Resume Next

        VisioApplication = VisioWindow.Application

        If AppIsRunning(VisioApplication) Then
            Exit Sub
        End If

        LORMEFENApplication = New clsApplication(VisioApplication)

        ' Clears only this starter's own field once the application object has been passed to
        ' clsApplication.
        VisioApplication = Nothing

    End Sub

    Private Function AppIsRunning(VisioApp As Visio.Application) As Boolean
        Try
            If AppContainsLORMEFENMenuItem(VisioApp) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' An exception from the check counts as not running, so Start then creates a new
            ' application.
            Return False
        End Try
    End Function

    Private Function WindowContainsLORMEFENForm(ByRef Window As Visio.Window) As Boolean
        Dim oWin As Visio.Window

        On Error Resume Next
        If Window.Type = Visio.VisWinTypes.visDrawing Then
            For Each oWin In Window.Windows
                ' Option Compare Text makes this caption match case-insensitive.
                If oWin.Caption = strAppTitle Then
                    Return True
                End If
            Next oWin
        End If

        Return False

    End Function

End Class
