' Stand-in for the host (Visio): windows. A drawing window is a plain form listing the active page's
' shapes, where a person selects, deletes, draws rectangles, edits text and switches or adds pages;
' an anchored add-in window is a plain form beside it that takes in the form the add-in parents into it.
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Visio

    Public Delegate Sub EWindow_WindowEventHandler(Window As Window)
    Public Delegate Sub EWindow_QueryCancelWindowCloseEventHandler(Window As Window)
    Public Delegate Sub EWindow_OnKeystrokeMessageForAddonEventHandler(MSG As MSGWrap)

    Public Class Window
        Friend ReadOnly oApplication As Application
        Friend ReadOnly oParent As Window
        Friend ReadOnly oDocument As Document
        Friend oPage As Page
        Friend ReadOnly colSelected As New List(Of Shape)
        Friend Form As System.Windows.Forms.Form
        Private _intState As Integer
        Private _strCaption As String = ""
        Private rectBounds As System.Drawing.Rectangle
        Private blnClosing As Boolean

        Public Event SelectionChanged As EWindow_WindowEventHandler
        Public Event WindowActivated As EWindow_WindowEventHandler
        Public Event WindowTurnedToPage As EWindow_WindowEventHandler
        Public Event BeforeWindowClosed As EWindow_WindowEventHandler
        Public Event QueryCancelWindowClose As EWindow_QueryCancelWindowCloseEventHandler
        Public Event OnKeystrokeMessageForAddon As EWindow_OnKeystrokeMessageForAddonEventHandler

        Friend Sub New(Application As Application, Parent As Window, Document As Document, intType As VisWinTypes, intState As Integer)
            oApplication = Application
            oParent = Parent
            oDocument = Document
            Type = intType
            _intState = intState
            ID = Application.NextWindowID()
            Windows = New Windows(Application, Me)
        End Sub

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Type As VisWinTypes
        Public ReadOnly Property Windows As Windows
        Public Property Zoom As Double = 1

        Public ReadOnly Property Application As Application
            Get
                Return oApplication
            End Get
        End Property

        Public ReadOnly Property Document As Document
            Get
                Return oDocument
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return If(oParent Is Nothing, CObj(oApplication), oParent)
            End Get
        End Property

        ''' <summary>The page shown; set with a Page or a page name.</summary>
        Public Property Page As Object
            Get
                Return oPage
            End Get
            Set(value As Object)
                Dim oNew As Page = If(TypeOf value Is String, oDocument.Pages(CStr(value)), CType(value, Page))
                If oNew Is oPage Then Return
                oPage = oNew
                If colSelected.Count > 0 Then
                    colSelected.Clear()
                    HandlerAnswer.Raise(SelectionChangedEvent, Me)
                End If
                RefreshForm()
                HandlerAnswer.Raise(WindowTurnedToPageEvent, Me)
            End Set
        End Property

        Public Property Caption As String
            Get
                If _strCaption = "" AndAlso oDocument IsNot Nothing AndAlso Type = VisWinTypes.visDrawing Then Return oDocument.Name
                Return _strCaption
            End Get
            Set(value As String)
                _strCaption = value
                RefreshForm()
            End Set
        End Property

        ''' <summary>State flags (VisWindowStates); the visible or the normal flag shows the window's form, else it is hidden.</summary>
        Public Property WindowState As Integer
            Get
                Return _intState
            End Get
            Set(value As Integer)
                _intState = value
                If Form Is Nothing Then Return
                Form.Visible = (value And (VisWindowStates.visWSVisible Or VisWindowStates.visWSNormal)) <> 0 OrElse Type = VisWinTypes.visDrawing
                If Type = VisWinTypes.visDrawing Then
                    Form.WindowState = If((value And VisWindowStates.visWSMaximized) <> 0, FormWindowState.Maximized,
                                          If((value And VisWindowStates.visWSMinimized) <> 0, FormWindowState.Minimized, FormWindowState.Normal))
                End If
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Form IsNot Nothing AndAlso Form.Visible
            End Get
            Set(value As Boolean)
                WindowState = If(value, _intState Or VisWindowStates.visWSVisible, _intState And Not (VisWindowStates.visWSVisible Or VisWindowStates.visWSNormal))
            End Set
        End Property

        Public ReadOnly Property WindowHandle32 As Integer
            Get
                Return Form.Handle.ToInt32
            End Get
        End Property

        ''' <summary>Position and size of the window's client area, in pixels.</summary>
        Public Sub GetWindowRect(ByRef pnLeft As Integer, ByRef pnTop As Integer, ByRef pnWidth As Integer, ByRef pnHeight As Integer)
            pnLeft = Form.Left
            pnTop = Form.Top
            pnWidth = Form.ClientSize.Width
            pnHeight = Form.ClientSize.Height
        End Sub

        Public Sub SetWindowRect(nLeft As Integer, nTop As Integer, nWidth As Integer, nHeight As Integer)
            SetBounds(nLeft, nTop, nWidth, nHeight)
        End Sub

        '--- Selection -------------------------------------------------------------------------------

        ''' <summary>A snapshot of the shapes selected in this window.</summary>
        Public ReadOnly Property Selection As Selection
            Get
                Dim oSel As New Selection(oPage)
                oSel.colShapes.AddRange(colSelected)
                Return oSel
            End Get
        End Property

        Public Sub [Select](SheetObject As Shape, SelectAction As Short)
            Dim oSel As Selection = Selection
            oSel.Select(SheetObject, SelectAction)
            SetSelection(oSel.colShapes)
        End Sub

        Public Sub DeselectAll()
            SetSelection(New List(Of Shape))
        End Sub

        Public Sub SelectAll()
            If oPage IsNot Nothing Then SetSelection(oPage.Shapes.colShapes.ToList)
        End Sub

        Friend Sub SetSelection(colNew As List(Of Shape))
            If colNew.SequenceEqual(colSelected) Then Return
            colSelected.Clear()
            colSelected.AddRange(colNew)
            If TypeOf Form Is DrawingForm Then CType(Form, DrawingForm).ShowSelection()
            HandlerAnswer.Raise(SelectionChangedEvent, Me)
        End Sub

        '--- Life ----------------------------------------------------------------------------------

        Public Sub Activate()
            If Form IsNot Nothing Then Form.Activate()
            OnActivated()
        End Sub

        ''' <summary>Closes the window without asking (as the host's Close from code).</summary>
        Public Sub Close()
            CloseWindow()
        End Sub

        Friend Sub SetBounds(intLeft As Integer, intTop As Integer, intWidth As Integer, intHeight As Integer)
            rectBounds = New System.Drawing.Rectangle(intLeft, intTop, intWidth, intHeight)
            If Form IsNot Nothing Then Form.ClientSize = rectBounds.Size
        End Sub

        Friend Sub ShowForm()
            If Type = VisWinTypes.visDrawing Then
                Form = New DrawingForm(Me)
                Form.Show()
                WindowState = _intState
            Else
                Form = New AnchorForm(Me)
                Form.ClientSize = rectBounds.Size
                If oParent IsNot Nothing AndAlso oParent.Form IsNot Nothing Then
                    Form.Owner = oParent.Form
                    Form.StartPosition = FormStartPosition.Manual
                    ' Anchored windows stand to the right of their drawing window.
                    Form.Location = New System.Drawing.Point(oParent.Form.Right + rectBounds.Left, oParent.Form.Top + rectBounds.Top)
                End If
                Dim h As IntPtr = Form.Handle
                WindowState = _intState
            End If
        End Sub

        Friend Sub RefreshForm()
            If TypeOf Form Is DrawingForm Then
                CType(Form, DrawingForm).RefreshAll()
            ElseIf Form IsNot Nothing Then
                Form.Text = Caption
            End If
        End Sub

        Friend Sub OnShapesChanged()
            Dim colLeft As List(Of Shape) = colSelected.Where(Function(s) oPage.Shapes.colShapes.Contains(s)).ToList
            If colLeft.Count <> colSelected.Count Then
                colSelected.Clear()
                colSelected.AddRange(colLeft)
                HandlerAnswer.Raise(SelectionChangedEvent, Me)
            End If
            If TypeOf Form Is DrawingForm Then CType(Form, DrawingForm).RefreshShapes()
        End Sub

        Friend Sub OnActivated()
            HandlerAnswer.Raise(WindowActivatedEvent, Me)
            If Type = VisWinTypes.visDrawing Then oApplication.OnWindowActivated(Me)
        End Sub

        Friend Function OnKeystroke(intMessage As Integer, intKey As Integer) As Boolean
            Return HandlerAnswer.Ask(OnKeystrokeMessageForAddonEvent, New MSGWrap With {.hwnd = WindowHandle32, .message = intMessage, .wParam = intKey, .time = Environment.TickCount})
        End Function

        ''' <summary>A person closes the window: the handlers may keep it (and its document) open.</summary>
        Friend Function OnUserClosing() As Boolean
            If HandlerAnswer.Ask(QueryCancelWindowCloseEvent, Me) Then Return True
            If Type = VisWinTypes.visDrawing AndAlso oDocument IsNot Nothing Then
                Dim blnLast As Boolean = Not oApplication.Windows.colWindows.Any(Function(w) w IsNot Me AndAlso w.oDocument Is oDocument)
                If blnLast Then
                    If oDocument.OnQueryCancelDocumentClose() Then Return True
                    blnClosing = True
                    oDocument.Close()
                End If
            End If
            If Form IsNot Nothing Then
                blnClosing = True
                CloseWindow()
            End If
            ' The stand-in host ends when a person has closed its last drawing window.
            If Type = VisWinTypes.visDrawing AndAlso oApplication.Windows.Count = 0 Then oApplication.Quit()
            Return False
        End Function

        Friend Sub CloseWindow()
            If Form Is Nothing Then Return
            For Each oChild As Window In Windows
                oChild.CloseWindow()
            Next
            ' A Close from a BeforeWindowClosed handler finds the window already closing.
            Dim frm As System.Windows.Forms.Form = Form
            Form = Nothing
            HandlerAnswer.Raise(BeforeWindowClosedEvent, Me)
            If oParent Is Nothing Then
                oApplication.OnWindowClosed(Me)
            Else
                oParent.Windows.colWindows.Remove(Me)
            End If
            If Not blnClosing Then
                frm.Close()
                frm.Dispose()
            End If
        End Sub
    End Class

    ''' <summary>The form of a drawing window.</summary>
    Friend Class DrawingForm
        Inherits System.Windows.Forms.Form
        Private ReadOnly oWindow As Window
        Private ReadOnly cmbPages As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
        Private ReadOnly lvwShapes As New ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False, .Dock = DockStyle.Fill}
        Private blnUpdating As Boolean
        Private blnClickPending As Boolean

        Friend Sub New(Window As Window)
            oWindow = Window
            Size = New System.Drawing.Size(800, 560)
            KeyPreview = True
            lvwShapes.Columns.Add("Name", 160)
            lvwShapes.Columns.Add("Text", 360)
            lvwShapes.Columns.Add("ID", 60)
            Dim pnlBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = False}
            pnlBar.Controls.Add(New Label With {.Text = "Page:", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)})
            pnlBar.Controls.Add(cmbPages)
            pnlBar.Controls.Add(MakeButton("Add page", AddressOf AddPage_Click))
            pnlBar.Controls.Add(MakeButton("Rectangle", AddressOf Rectangle_Click))
            pnlBar.Controls.Add(MakeButton("Text...", AddressOf Text_Click))
            pnlBar.Controls.Add(MakeButton("Delete", AddressOf Delete_Click))
            pnlBar.Controls.Add(MakeButton("Save", AddressOf Save_Click))
            Controls.Add(lvwShapes)
            Controls.Add(pnlBar)
            AddHandler cmbPages.SelectedIndexChanged, AddressOf Pages_SelectedIndexChanged
            AddHandler lvwShapes.SelectedIndexChanged, AddressOf Shapes_SelectedIndexChanged
            AddHandler lvwShapes.DoubleClick, AddressOf Shapes_DoubleClick
            RefreshAll()
        End Sub

        Private Function MakeButton(strText As String, handler As EventHandler) As Button
            Dim btn As New Button With {.Text = strText, .AutoSize = True}
            AddHandler btn.Click, handler
            Return btn
        End Function

        Friend Sub RefreshAll()
            Text = oWindow.Caption
            blnUpdating = True
            cmbPages.Items.Clear()
            For Each oPage As Page In oWindow.Document.Pages
                cmbPages.Items.Add(oPage.Name)
            Next
            If oWindow.oPage IsNot Nothing Then cmbPages.SelectedIndex = oWindow.oPage.Index - 1
            blnUpdating = False
            RefreshShapes()
        End Sub

        Friend Sub RefreshShapes()
            blnUpdating = True
            lvwShapes.Items.Clear()
            If oWindow.oPage IsNot Nothing Then
                For Each oShape As Shape In oWindow.oPage.Shapes
                    Dim itm As New ListViewItem(New String() {oShape.Name, oShape.Text.Replace(vbLf, " "), oShape.ID.ToString}) With {.Tag = oShape}
                    itm.Selected = oWindow.colSelected.Contains(oShape)
                    lvwShapes.Items.Add(itm)
                Next
            End If
            blnUpdating = False
        End Sub

        Friend Sub ShowSelection()
            blnUpdating = True
            For Each itm As ListViewItem In lvwShapes.Items
                itm.Selected = oWindow.colSelected.Contains(CType(itm.Tag, Shape))
            Next
            blnUpdating = False
        End Sub

        Private Sub Pages_SelectedIndexChanged(sender As Object, e As EventArgs)
            If blnUpdating OrElse cmbPages.SelectedIndex < 0 Then Return
            oWindow.Page = oWindow.Document.Pages(cmbPages.SelectedIndex + 1)
        End Sub

        Private Sub Shapes_SelectedIndexChanged(sender As Object, e As EventArgs)
            If blnUpdating OrElse blnClickPending Then Return
            ' As on the host, a click is one change: it ends first, then the window takes the focus, then the selection moves.
            blnClickPending = True
            BeginInvoke(New MethodInvoker(AddressOf Shapes_ClickDone))
        End Sub

        Private Sub Shapes_ClickDone()
            blnClickPending = False
            Dim colClicked As List(Of Shape) = lvwShapes.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CType(i.Tag, Shape)).ToList
            ' A click into a window that isn't the active one activates it first, as the host does.
            If oWindow.Application.ActiveWindow IsNot oWindow Then oWindow.OnActivated()
            lvwShapes.Focus()
            oWindow.SetSelection(colClicked)
        End Sub

        ''' <summary>A double click runs the shape's EventDblClick; the stand-in knows QUEUEMARKEREVENT.</summary>
        Private Sub Shapes_DoubleClick(sender As Object, e As EventArgs)
            If lvwShapes.SelectedItems.Count <> 1 Then Return
            Dim oShape As Shape = CType(lvwShapes.SelectedItems(0).Tag, Shape)
            Dim m = System.Text.RegularExpressions.Regex.Match(oShape.Cells("EventDblClick").Formula, "QUEUEMARKEREVENT\(\s*""([^""]*)""\s*\)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If m.Success Then oWindow.Application.QueueMarkerEvent(m.Groups(1).Value)
        End Sub

        Private Sub AddPage_Click(sender As Object, e As EventArgs)
            Dim oPage As Page = oWindow.Document.Pages.Add()
            oWindow.Page = oPage
        End Sub

        ''' <summary>Draws a 40 mm x 20 mm rectangle, placed a little apart from the last one.</summary>
        Private Sub Rectangle_Click(sender As Object, e As EventArgs)
            If oWindow.oPage Is Nothing Then Return
            Dim dblX As Double = (20 + 10 * (oWindow.oPage.Shapes.Count Mod 10)) / 25.4
            Dim dblY As Double = (150 - 10 * (oWindow.oPage.Shapes.Count Mod 10)) / 25.4
            Dim oShape As Shape = oWindow.oPage.DrawRectangle(dblX, dblY, dblX + 40 / 25.4, dblY + 20 / 25.4)
            oWindow.SetSelection(New List(Of Shape) From {oShape})
        End Sub

        Private Sub Text_Click(sender As Object, e As EventArgs)
            If oWindow.colSelected.Count <> 1 Then Return
            Dim oShape As Shape = oWindow.colSelected(0)
            Dim strText As String = Microsoft.VisualBasic.Interaction.InputBox("Text of " & oShape.Name, Text, oShape.Text)
            oShape.Text = strText
            oShape.OnExitedTextEdit()
        End Sub

        Private Sub Delete_Click(sender As Object, e As EventArgs)
            Dim oSel As Selection = oWindow.Selection
            oSel.Delete()
        End Sub

        Private Sub Save_Click(sender As Object, e As EventArgs)
            Try
                If oWindow.Document.Path <> "" Then
                    oWindow.Document.Save()
                Else
                    Using dlg As New SaveFileDialog With {.Filter = "Drawing (*.vsd)|*.vsd", .FileName = oWindow.Document.Name}
                        If dlg.ShowDialog(Me) = DialogResult.OK Then oWindow.Document.SaveAs(dlg.FileName)
                    End Using
                End If
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, Text)
            End Try
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Delete AndAlso lvwShapes.Focused Then Delete_Click(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnActivated(e As EventArgs)
            MyBase.OnActivated(e)
            oWindow.OnActivated()
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If oWindow.Form Is Me AndAlso oWindow.OnUserClosing() Then e.Cancel = True
        End Sub
    End Class

    ''' <summary>The form of an anchored add-in window. It takes in the form the add-in parents into
    ''' its handle (recorded by the native user32 stand-in) and shows it while that form is visible.</summary>
    Friend Class AnchorForm
        Inherits System.Windows.Forms.Form
        Private ReadOnly oWindow As Window
        Private WithEvents timAdopt As New Timer With {.Interval = 200}

        <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="FindWindowExA")>
        Private Shared Function FindWindowEx(hwndParent As Long, hwndChildAfter As Long, lpszClass As String, lpszWindow As String) As Long
        End Function

        <System.Runtime.InteropServices.DllImport("user32")>
        Private Shared Function IsWindowVisible(hwnd As Long) As Boolean
        End Function

        Friend Sub New(Window As Window)
            oWindow = Window
            Text = Window.Caption
            FormBorderStyle = FormBorderStyle.SizableToolWindow
            ShowInTaskbar = False
            KeyPreview = True
            timAdopt.Start()
        End Sub

        Private Sub timAdopt_Tick(sender As Object, e As EventArgs) Handles timAdopt.Tick
            Try
                Dim hChild As Long = FindWindowEx(Handle.ToInt64, 0, Nothing, Nothing)
                While hChild <> 0
                    Dim frm As Form = TryCast(Control.FromHandle(New IntPtr(hChild)), Form)
                    If frm IsNot Nothing AndAlso frm IsNot Me AndAlso Not frm.IsDisposed Then
                        If frm.Parent IsNot Me Then
                            frm.TopLevel = False
                            frm.FormBorderStyle = FormBorderStyle.None
                            frm.Dock = DockStyle.Fill
                            Controls.Add(frm)
                        End If
                        frm.Visible = IsWindowVisible(hChild)
                    End If
                    hChild = FindWindowEx(Handle.ToInt64, hChild, Nothing, Nothing)
                End While
            Catch ex As Exception
                ' Without the native stand-in the add-in's form stays where it is.
                timAdopt.Stop()
            End Try
        End Sub

        ''' <summary>A key typed in the add-in's form reaches it only when the add-in claims it; the host keeps the others.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If oWindow.oParent IsNot Nothing Then e.SuppressKeyPress = Not oWindow.oParent.OnKeystroke(&H100, e.KeyValue)
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If oWindow.Form Is Me AndAlso oWindow.OnUserClosing() Then e.Cancel = True
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then timAdopt.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
