' Stand-in for the Office command bars (Microsoft.Office.Core in office.dll): named bars holding
' controls in memory, so that the add-in can add and find its hidden menu marker in the host.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlCustom = 0
        msoControlButton = 1
        msoControlEdit = 2
        msoControlDropdown = 3
        msoControlComboBox = 4
        msoControlPopup = 10
    End Enum

    Public Enum MsoScaleFrom
        msoScaleFromTopLeft = 0
        msoScaleFromMiddle = 1
        msoScaleFromBottomRight = 2
    End Enum

    Public Class CommandBars
        Implements IEnumerable
        Private ReadOnly colBars As New List(Of CommandBar)

        Public Sub New()
            ' The host's menu bar holds its standard menus, as a real host's does.
            Dim barMenu As New CommandBar("Menu Bar")
            For Each strMenu As String In {"&File", "&Edit", "&View", "&Insert", "F&ormat", "&Tools", "&Window", "&Help"}
                barMenu.Controls.Add(MsoControlType.msoControlPopup).Caption = strMenu
            Next
            colBars.Add(barMenu)
        End Sub

        ''' <summary>By name or by 1-based index; a missing bar throws as the host does.</summary>
        Default Public ReadOnly Property Item(Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    For Each bar In colBars
                        If String.Equals(bar.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return bar
                    Next
                    Throw New ArgumentException("Command bar not found: " & CStr(Index))
                End If
                Return colBars(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return colBars.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colBars.GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Public ReadOnly Property Name As String
        Public ReadOnly Property Controls As New CommandBarControls()
        Public Property Visible As Boolean = True

        Public Sub New(strName As String)
            Name = strName
        End Sub
    End Class

    Public Class CommandBarControls
        Implements IEnumerable
        Private ReadOnly colControls As New List(Of CommandBarControl)

        ''' <summary>By caption or by 1-based index; a missing control throws as the host does.</summary>
        Default Public ReadOnly Property Item(Index As Object) As CommandBarControl
            Get
                If TypeOf Index Is String Then
                    For Each ctl In colControls
                        If String.Equals(ctl.Caption, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return ctl
                    Next
                    Throw New ArgumentException("Control not found: " & CStr(Index))
                End If
                Return colControls(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return colControls.Count
            End Get
        End Property

        ''' <summary>Inserts before the 1-based position Before (at the end when it is missing).</summary>
        Public Function Add(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Parameter As Object = Nothing,
                            Optional Before As Object = Nothing, Optional Temporary As Object = Nothing) As CommandBarControl
            Dim ctl As CommandBarControl
            If Type IsNot Nothing AndAlso Not TypeOf Type Is System.Reflection.Missing AndAlso CInt(Type) = MsoControlType.msoControlPopup Then
                ctl = New CommandBarPopup()
            Else
                ctl = New CommandBarButton()
            End If
            ctl.Type = If(Type Is Nothing OrElse TypeOf Type Is System.Reflection.Missing, MsoControlType.msoControlButton, CType(CInt(Type), MsoControlType))
            Dim intPos As Integer = colControls.Count
            If Before IsNot Nothing AndAlso Not TypeOf Before Is System.Reflection.Missing Then
                intPos = Math.Max(0, Math.Min(colControls.Count, CInt(Before) - 1))
            End If
            colControls.Insert(intPos, ctl)
            ctl.Parent = Me
            Return ctl
        End Function

        Friend Function IndexOf(ctl As CommandBarControl) As Integer
            Return colControls.IndexOf(ctl) + 1
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colControls.GetEnumerator()
        End Function
    End Class

    Public Class CommandBarControl
        Friend Parent As CommandBarControls
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
        Public Property Type As MsoControlType

        Public ReadOnly Property Index As Integer
            Get
                Return Parent.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
        Public ReadOnly Property Controls As New CommandBarControls()
    End Class

End Namespace
