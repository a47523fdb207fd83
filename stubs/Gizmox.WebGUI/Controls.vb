' Stand-in for the web UI framework (Gizmox.WebGUI.Forms), built on System.Windows.Forms.
' Each control inherits its System.Windows.Forms class and adds only what the module uses;
' web-only properties (CustomTemplate, AllowDrag, borders) are plain stored values.
Imports SWF = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    ''' <summary>The framework's control base, as an interface every stand-in control implements.</summary>
    Public Interface Control
        Property Dock As SWF.DockStyle
        Property Visible As Boolean
    End Interface

    ''' <summary>
    ''' A window. ShowDialog does not block: it shows the form and returns at once, and a Dispose
    ''' while the form is open waits until it is closed.
    ''' </summary>
    Public Class Form
        Inherits SWF.Form
        Implements Control

        Private _closed As Boolean
        Private _disposePending As Boolean

        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property BorderStyle As BorderStyle

        Public Shadows Event FormClosing As FormClosingEventHandler
        Public Shadows Event FormClosed As FormClosedEventHandler

        ''' <summary>
        ''' Shows the form over the active form and returns without waiting for it to close; until it
        ''' closes, the program's other windows take no input (see <see cref="ModalDialogs"/>).
        ''' </summary>
        Public Shadows Function ShowDialog() As SWF.DialogResult
            Dim active = SWF.Form.ActiveForm
            If Owner Is Nothing AndAlso active IsNot Nothing AndAlso active IsNot Me Then Owner = active
            ModalDialogs.Open(Me)
            Show()
            Return SWF.DialogResult.None
        End Function

        Protected Overrides Sub OnFormClosing(e As SWF.FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            Dim args As New FormClosingEventArgs(e.CloseReason, e.Cancel)
            RaiseEvent FormClosing(Me, args)
            e.Cancel = args.Cancel
        End Sub

        ''' <summary>A pop-up is shown whole: once shown, the form grows until the children docked at its top and bottom fit.</summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Dim altura = Controls.Cast(Of SWF.Control).Where(Function(c) c.Visible AndAlso (c.Dock = SWF.DockStyle.Top OrElse c.Dock = SWF.DockStyle.Bottom)).Sum(Function(c) c.Height)
            If altura > ClientSize.Height Then ClientSize = New Drawing.Size(ClientSize.Width, altura)
        End Sub

        Protected Overrides Sub OnFormClosed(e As SWF.FormClosedEventArgs)
            _closed = True
            ModalDialogs.Shown.Remove(Me)
            MyBase.OnFormClosed(e)
            RaiseEvent FormClosed(Me, New FormClosedEventArgs(e.CloseReason))
            If _disposePending Then Dispose()
        End Sub

        ''' <summary>Disposing an open form (e.g. at End Using after ShowDialog) is put off until it closes.</summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Visible AndAlso Not _closed Then
                _disposePending = True
                Return
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' As in the web framework, a form shown with ShowDialog keeps the user away from the windows
    ''' behind it until it closes: while dialogs are open, mouse and keyboard input to every other open
    ''' form is dropped, and only the last dialog opened (with its drop-downs) takes it, as do the forms
    ''' System.Windows.Forms shows modally above it (its open-file dialog, …).
    ''' </summary>
    Friend Class ModalDialogs
        Implements SWF.IMessageFilter

        Friend Shared ReadOnly Shown As New List(Of Form)
        Private Shared _filter As ModalDialogs

        Friend Shared Sub Open(dialog As Form)
            If _filter Is Nothing Then
                _filter = New ModalDialogs
                SWF.Application.AddMessageFilter(_filter)
            End If
            Shown.Add(dialog)
            For Each behind As SWF.Form In SWF.Application.OpenForms
                ReleaseCapture(behind)
            Next
        End Sub

        ''' <summary>The control of a window behind that a mouse press opened the dialog from gives the mouse up: the release it waits for no longer reaches it.</summary>
        Private Shared Sub ReleaseCapture(c As SWF.Control)
            If c.Capture Then c.Capture = False
            For Each child As SWF.Control In c.Controls
                ReleaseCapture(child)
            Next
        End Sub

        Public Function PreFilterMessage(ByRef m As SWF.Message) As Boolean Implements SWF.IMessageFilter.PreFilterMessage
            Const WM_KEYFIRST = &H100, WM_KEYDOWN = &H100, WM_KEYLAST = &H109, WM_MOUSEFIRST = &H200, WM_LBUTTONDOWN = &H201, WM_MOUSELAST = &H20E
            If Not ((m.Msg >= WM_KEYFIRST AndAlso m.Msg <= WM_KEYLAST) OrElse (m.Msg >= WM_MOUSEFIRST AndAlso m.Msg <= WM_MOUSELAST)) Then Return False
            Dim top = Shown.LastOrDefault(Function(f) f.Visible AndAlso Not f.IsDisposed)
            Dim window = TryCast(SWF.Control.FromChildHandle(m.HWnd)?.TopLevelControl, SWF.Form)
            ' Esc closes the dialog, as the close button of the framework's dialog title does (without a
            ' window manager the window has no title bar).
            If window IsNot Nothing AndAlso window Is top AndAlso m.Msg = WM_KEYDOWN AndAlso CInt(m.WParam) = SWF.Keys.Escape Then
                top.Close()
                Return True
            End If
            If top Is Nothing OrElse window Is Nothing OrElse window Is top OrElse window.Modal Then Return False
            ' A click on a window behind brings the dialog back to the front.
            If m.Msg = WM_LBUTTONDOWN Then top.Activate()
            Return True
        End Function
    End Class

    ''' <summary>A user control whose Load runs when it is added to a parent, not when its form is shown.</summary>
    Public Class UserControl
        Inherits SWF.UserControl
        Implements Control

        Private _loaded As Boolean

        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(value As BorderStyle)
                MyBase.BorderStyle = CType(value, SWF.BorderStyle)
            End Set
        End Property

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent IsNot Nothing Then OnLoad(EventArgs.Empty)
        End Sub

        ''' <summary>Raises Load once: on the first parent, and not again when the handle is created.</summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            If _loaded Then Return
            _loaded = True
            MyBase.OnLoad(e)
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class Panel
        Inherits SWF.Panel
        Implements Control

        Public Property CustomTemplate As String

        ''' <summary>The framework lays a shown panel out again when it renders it, so resuming lays out what was added meanwhile.</summary>
        Public Shadows Sub ResumeLayout(performLayout As Boolean)
            MyBase.ResumeLayout(performLayout OrElse IsHandleCreated)
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class FlowLayoutPanel
        Inherits SWF.FlowLayoutPanel
        Implements Control

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class GroupBox
        Inherits SWF.GroupBox
        Implements Control

        Public Property CustomTemplate As String

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class Label
        Inherits SWF.Label
        Implements Control

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class Button
        Inherits SWF.Button
        Implements Control

        Public Property CustomTemplate As String

        ''' <summary>The framework's small buttons (20 pixels high, captions such as "|||" or "Ex") show their caption: one too high for the space inside the border and padding, where System.Windows.Forms draws none, is drawn over the whole button.</summary>
        Protected Overrides Sub OnPaint(e As SWF.PaintEventArgs)
            MyBase.OnPaint(e)
            If SWF.TextRenderer.MeasureText(Text, Font).Height <= ClientSize.Height - Padding.Vertical - 8 Then Return
            SWF.TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, If(Enabled, ForeColor, SystemColors.GrayText),
                                      SWF.TextFormatFlags.HorizontalCenter Or SWF.TextFormatFlags.VerticalCenter Or SWF.TextFormatFlags.SingleLine Or SWF.TextFormatFlags.NoPadding)
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class CheckBox
        Inherits SWF.CheckBox
        Implements Control

        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property Description As String

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class RadioButton
        Inherits SWF.RadioButton
        Implements Control

        Public Property CustomTemplate As String

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    ''' <summary>A combo box that binds its data source at once, before it is on a shown form.</summary>
    Public Class ComboBox
        Inherits SWF.ComboBox
        Implements Control

        Public Sub New()
            BindingContext = New SWF.BindingContext()
        End Sub

        Public Property CustomTemplate As String
        Public Property AllowDrag As Boolean

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class TextBox
        Inherits SWF.TextBox
        Implements Control

        Public Property CustomTemplate As String
        Public Property AllowDrag As Boolean

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class DateTimePicker
        Inherits SWF.DateTimePicker
        Implements Control

        Public Property CustomTemplate As String
        Public Property CalendarFirstDayOfWeek As Day

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class PictureBox
        Inherits SWF.PictureBox
        Implements Control

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    ''' <summary>A tab control that raises SelectedIndexChanging (cancellable) before a page is selected.</summary>
    Public Class TabControl
        Inherits SWF.TabControl
        Implements Control, ISupportInitialize

        Public Event SelectedIndexChanging As TabControlCancelEventHandler

        Protected Overrides Sub OnSelecting(e As SWF.TabControlCancelEventArgs)
            Dim args As New TabControlCancelEventArgs(TryCast(e.TabPage, TabPage), e.Cancel)
            RaiseEvent SelectedIndexChanging(Me, args)
            e.Cancel = args.Cancel
            MyBase.OnSelecting(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class TabPage
        Inherits SWF.TabPage
        Implements Control

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            MyBase.New(text)
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class ToolTip
        Inherits SWF.ToolTip
    End Class

    Public Class ContextMenu
        Inherits SWF.ContextMenu
    End Class

    Public Class MenuItem
        Inherits SWF.MenuItem
    End Class

    ''' <summary>The mouse cursors the module sets.</summary>
    Public NotInheritable Class Cursors
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property [Default] As SWF.Cursor
            Get
                Return SWF.Cursors.Default
            End Get
        End Property

        Public Shared ReadOnly Property Hand As SWF.Cursor
            Get
                Return SWF.Cursors.Hand
            End Get
        End Property

        Public Shared ReadOnly Property WaitCursor As SWF.Cursor
            Get
                Return SWF.Cursors.WaitCursor
            End Get
        End Property
    End Class

    Public Class FormClosingEventArgs
        Inherits SWF.FormClosingEventArgs

        Public Sub New(closeReason As SWF.CloseReason, cancel As Boolean)
            MyBase.New(closeReason, cancel)
        End Sub
    End Class

    Public Delegate Sub FormClosingEventHandler(sender As Object, e As FormClosingEventArgs)

    Public Class FormClosedEventArgs
        Inherits SWF.FormClosedEventArgs

        Public Sub New(closeReason As SWF.CloseReason)
            MyBase.New(closeReason)
        End Sub
    End Class

    Public Delegate Sub FormClosedEventHandler(sender As Object, e As FormClosedEventArgs)

    Public Class TabControlCancelEventArgs
        Inherits CancelEventArgs

        Public Sub New(tabPage As TabPage, cancel As Boolean)
            MyBase.New(cancel)
            Me.TabPage = tabPage
        End Sub

        Public ReadOnly Property TabPage As TabPage
    End Class

    Public Delegate Sub TabControlCancelEventHandler(sender As Object, e As TabControlCancelEventArgs)

End Namespace
