''' <summary>
''' Holds off a selection adjustment until the arrow keys are released. It ticks every 50 ms from
''' construction, and DoDelay restarts the interval. When a tick finds no arrow key down, it stops,
''' adjusts the selection once and disposes itself.
''' </summary>
Friend Class clsAdjustmentTimer
    Inherits System.Windows.Forms.Timer

    Dim oSelection As clsSelection

    Friend Sub New(ByVal Selection As clsSelection)
        oSelection = Selection
        Me.Interval = 50
        Me.Enabled = True

    End Sub

    Friend Sub DoDelay()
        Me.Stop()
        Start()
    End Sub

    Private Sub clsAdjustmentTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
        Dim ArrowKeysPressed As Boolean = False

        ' 37 to 40 are the Windows virtual-key codes for left, up, right and down; a non-zero
        ' result from any of them counts as pressed.
        If (CBool((GetAsyncKeyState((37))))) Then
            ArrowKeysPressed = True
        ElseIf (CBool((GetAsyncKeyState((38))))) Then
            ArrowKeysPressed = True
        ElseIf (CBool((GetAsyncKeyState((39))))) Then
            ArrowKeysPressed = True
        ElseIf (CBool((GetAsyncKeyState((40))))) Then
            ArrowKeysPressed = True
        End If

        If ArrowKeysPressed = False Then
            Me.Stop()
            oSelection.AdjustSelection()
            Me.Dispose()
        End If


    End Sub

End Class
