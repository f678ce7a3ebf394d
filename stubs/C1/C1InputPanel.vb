' Stand-in for the ComponentOne C1InputPanel WinForms control (C1.Win.C1InputPanel), which is not
' available here. Only the members that the project's code calls are present. Each input item wraps
' a plain WinForms control; the panel lays out the items of its Items collection in lines.
'
' Layout: items go left to right; an item whose Break is BreakType.Row ends its line (text boxes,
' combo boxes and check boxes do so by default, labels do not). InputGroupHeader and InputSeparator
' always take a line of their own. Width sets an item's width in pixels.

Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1InputPanel

    ''' <summary>
    ''' This stub's BreakType has only None and Row; ComponentOne's BreakType also has Column and
    ''' Group, so those layouts cannot be expressed here.
    ''' </summary>
    Public Enum BreakType
        None
        Row
    End Enum

    ''' <summary>An item of an input panel, shown through a plain control.</summary>
    Public MustInherit Class InputComponent
        Inherits Component
        Friend MustOverride ReadOnly Property Control As Control
        Friend Panel As C1InputPanel
        Public Property Break As BreakType
        Public Property Name As String
        Public Property Width As Integer
            Get
                Return Control.Width
            End Get
            Set(value As Integer)
                Control.Width = value : Panel?.PerformLayout()
            End Set
        End Property
        Public Property Text As String
            Get
                Return Control.Text
            End Get
            Set(value As String)
                Control.Text = value
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return Control.Enabled
            End Get
            Set(value As Boolean)
                Control.Enabled = value
            End Set
        End Property
        ''' <summary>
        ''' Visible is kept apart from the control and copied to it only in the panel's OnLayout,
        ''' and setting it does not request a layout, so a change shows only at the next layout
        ''' pass; in ComponentOne's InputPanel the item hides or shows at once.
        ''' </summary>
        Public Property Visible As Boolean = True
        Public Property Font As Font
            Get
                Return Control.Font
            End Get
            Set(value As Font)
                Control.Font = value
            End Set
        End Property
        ''' <summary>
        ''' ToolTipText is only stored and never handed to a ToolTip, so no tooltip appears in this
        ''' stub, unlike ComponentOne's InputPanel, which shows the text when the pointer rests on
        ''' the item.
        ''' </summary>
        Public Property ToolTipText As String
        Public Sub Focus()
            Control.Focus()
        End Sub
    End Class

    Public Class InputLabel
        Inherits InputComponent
        Private ReadOnly _label As New System.Windows.Forms.Label With {.AutoSize = False, .Width = 120, .TextAlign = ContentAlignment.MiddleLeft}
        Friend Overrides ReadOnly Property Control As Control
            Get
                Return _label
            End Get
        End Property
    End Class

    Public Class InputGroupHeader
        Inherits InputComponent
        Private ReadOnly _label As New System.Windows.Forms.Label With {.AutoSize = False, .Height = 22, .TextAlign = ContentAlignment.BottomLeft, .BorderStyle = BorderStyle.None}
        Public Sub New()
            _label.Font = New Font(_label.Font, FontStyle.Bold)
            AddHandler _label.Paint, Sub(s, e) e.Graphics.DrawLine(SystemPens.ControlDark, 0, _label.Height - 1, _label.Width, _label.Height - 1)
        End Sub
        Friend Overrides ReadOnly Property Control As Control
            Get
                Return _label
            End Get
        End Property
    End Class

    Public Class InputSeparator
        Inherits InputComponent
        Private ReadOnly _line As New System.Windows.Forms.Label With {.AutoSize = False, .Height = 2, .BorderStyle = BorderStyle.Fixed3D}
        Friend Overrides ReadOnly Property Control As Control
            Get
                Return _line
            End Get
        End Property
    End Class

    Public Class InputTextBox
        Inherits InputComponent
        Private WithEvents _box As New System.Windows.Forms.TextBox With {.Width = 100}
        Public Event TextChanged(sender As Object, e As EventArgs)
        Public Sub New()
            Break = BreakType.Row
        End Sub
        Friend Overrides ReadOnly Property Control As Control
            Get
                Return _box
            End Get
        End Property
        Private Sub _box_TextChanged(sender As Object, e As EventArgs) Handles _box.TextChanged
            RaiseEvent TextChanged(Me, e)
        End Sub
    End Class

    Public Class InputCheckBox
        Inherits InputComponent
        Private WithEvents _box As New System.Windows.Forms.CheckBox With {.Width = 220}
        Public Event CheckedChanged(sender As Object, e As EventArgs)
        Public Sub New()
            Break = BreakType.Row
        End Sub
        Friend Overrides ReadOnly Property Control As Control
            Get
                Return _box
            End Get
        End Property
        Public Property Checked As Boolean
            Get
                Return _box.Checked
            End Get
            Set(value As Boolean)
                _box.Checked = value
            End Set
        End Property
        Private Sub _box_CheckedChanged(sender As Object, e As EventArgs) Handles _box.CheckedChanged
            RaiseEvent CheckedChanged(Me, e)
        End Sub
    End Class

    ''' <summary>An entry of an InputComboBox.</summary>
    Public Class InputOption
        Inherits Component
        Friend Owner As InputComboBox
        Private _text As String = ""
        Public Property Name As String
        Public Property Value As Object
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Owner?.Refill()
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class

    Public Class InputOptionCollection
        Inherits Collection(Of InputOption)
        Private ReadOnly _owner As InputComboBox
        Friend Sub New(owner As InputComboBox)
            _owner = owner
        End Sub
        Public Sub AddRange(items As InputOption())
            For Each it As InputOption In items : Add(it) : Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As InputOption)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            _owner.Refill()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _owner.Refill()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _owner.Refill()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As InputOption)
            item.Owner = _owner
            MyBase.SetItem(index, item)
            _owner.Refill()
        End Sub
    End Class

    Public Class InputComboBox
        Inherits InputComponent
        Private WithEvents _box As New System.Windows.Forms.ComboBox With {.Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
        Public ReadOnly Property Items As InputOptionCollection
        Public Event SelectedIndexChanged(sender As Object, e As EventArgs)
        Public Sub New()
            Break = BreakType.Row
            Items = New InputOptionCollection(Me)
        End Sub
        Friend Overrides ReadOnly Property Control As Control
            Get
                Return _box
            End Get
        End Property
        Public Property DropDownStyle As ComboBoxStyle
            Get
                Return _box.DropDownStyle
            End Get
            Set(value As ComboBoxStyle)
                _box.DropDownStyle = value
            End Set
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return _box.SelectedIndex
            End Get
            Set(value As Integer)
                _box.SelectedIndex = value
            End Set
        End Property
        ''' <summary>Text of the selected option; setting it selects the option with that text.</summary>
        Public Shadows Property Text As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                Dim i As Integer = Items.ToList.FindIndex(Function(o) o.Text = value)
                If i >= 0 OrElse _box.DropDownStyle = ComboBoxStyle.DropDownList Then _box.SelectedIndex = i Else _box.Text = value
            End Set
        End Property
        Friend Sub Refill()
            Dim sel As Integer = _box.SelectedIndex
            _box.BeginUpdate()
            _box.Items.Clear()
            For Each o As InputOption In Items : _box.Items.Add(o.Text) : Next
            _box.EndUpdate()
            If sel < _box.Items.Count Then _box.SelectedIndex = sel
        End Sub
        Private Sub _box_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _box.SelectedIndexChanged
            RaiseEvent SelectedIndexChanged(Me, e)
        End Sub
    End Class

    Public Class InputComponentCollection
        Inherits Collection(Of InputComponent)
        Private ReadOnly _panel As C1InputPanel
        Friend Sub New(panel As C1InputPanel)
            _panel = panel
        End Sub
        Public Sub AddRange(items As InputComponent())
            For Each it As InputComponent In items : Add(it) : Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As InputComponent)
            MyBase.InsertItem(index, item)
            item.Panel = _panel
            _panel.Controls.Add(item.Control)
            _panel.PerformLayout()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            _panel.Controls.Remove(Me(index).Control)
            Me(index).Panel = Nothing
            MyBase.RemoveItem(index)
            _panel.PerformLayout()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each it As InputComponent In Me
                _panel.Controls.Remove(it.Control) : it.Panel = Nothing
            Next
            MyBase.ClearItems()
            _panel.PerformLayout()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As InputComponent)
            RemoveItem(index) : InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>A scrolling panel that lays out its input items in lines.</summary>
    Public Class C1InputPanel
        Inherits Panel
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout(True)
        End Sub
        Public ReadOnly Property Items As InputComponentCollection
        Public Sub New()
            Items = New InputComponentCollection(Me)
            AutoScroll = True
            Padding = New Padding(6)
        End Sub
        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim x As Integer = Padding.Left, y As Integer = Padding.Top + AutoScrollPosition.Y, lineH As Integer = 0
            Dim fullW As Integer = Math.Max(50, ClientSize.Width - Padding.Horizontal)
            For Each it As InputComponent In Items
                Dim c As Control = it.Control
                c.Visible = it.Visible
                If Not it.Visible Then Continue For
                Dim own As Boolean = TypeOf it Is InputGroupHeader OrElse TypeOf it Is InputSeparator
                If (own OrElse x + c.Width > Padding.Left + fullW) AndAlso x > Padding.Left Then
                    x = Padding.Left : y += lineH + 4 : lineH = 0
                End If
                If own Then c.Width = fullW
                c.Location = New Point(x, y)
                lineH = Math.Max(lineH, c.Height)
                x += c.Width + 4
                If own OrElse it.Break = BreakType.Row Then x = Padding.Left : y += lineH + 4 : lineH = 0
            Next
        End Sub
    End Class

End Namespace
