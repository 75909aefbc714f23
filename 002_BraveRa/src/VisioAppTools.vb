Imports Microsoft.Office.Interop.Visio

Module VisioAppTools

    ''' <summary>
    ''' The entry counts as present when the "Menu Bar" holds a control captioned "LORMEFEN"; any COM
    ''' error reads as absent.
    ''' </summary>
    Friend Function AppContainsLORMEFENMenuItem(VisioApplication As Application) As Boolean
        Try
            Dim WindowsMenuIndex As Integer = GetMenuItemIndex(VisioApplication, "LORMEFEN")
            If WindowsMenuIndex <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when the bar or item is missing; Office control indexes start at 1, so 0 never
    ''' names a real item.
    ''' </summary>
    Private Function GetMenuItemIndex(VisioApplication As Application, strMenuItemName As String) As Integer
        Try
            Return _
                CType(VisioApplication.CommandBars, Microsoft.Office.Core.CommandBars)("Menu Bar").Controls(strMenuItemName).Index
        Catch
            Return 0
        End Try
    End Function

    Private Function GetMaxMenuItemIndex(VisioApplication As Application) As Integer
        Try
            Return _
                CType(VisioApplication.CommandBars, Microsoft.Office.Core.CommandBars)("Menu Bar").Controls.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Friend Sub AddCustomMenu(VisioApplication As Application)
        ' Add the custom menu; first get the index.
        Dim Index As Integer = GetMenuItemIndex(VisioApplication, "?")

        If Index = 0 Then Index = GetMaxMenuItemIndex(VisioApplication)

        If Index <> 0 Then
            Dim CmdBtn As Microsoft.Office.Core.CommandBarControl

            ' Temporary:=True keeps the control out of saved host settings, so it lasts only for
            ' this session.
            CmdBtn = CType(VisioApplication.CommandBars, Microsoft.Office.Core.CommandBars)("Menu Bar").Controls.Add(Type:=Microsoft.Office.Core.MsoControlType.msoControlPopup, Id:=System.Reflection.Missing.Value, Parameter:=System.Reflection.Missing.Value, Before:=Index, Temporary:=True)
            CmdBtn.Caption = "LORMEFEN"
            ' Hidden, so it acts only as a marker for AppContainsLORMEFENMenuItem.
            CmdBtn.Visible = False
        End If
    End Sub
End Module
