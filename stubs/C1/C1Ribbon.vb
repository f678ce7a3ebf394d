' Stand-in for the ComponentOne C1Ribbon status bar parts (C1.Win.C1Ribbon: C1StatusBar, RibbonLabel,
' RibbonSeparator), which are not available here. Only the members that the project's code calls
' are present; they are plain WinForms status strip items.

Imports System.Collections.ObjectModel

Namespace C1.Win.C1Ribbon

    ''' <summary>A text (and optional image) shown in a status bar.</summary>
    Public Class RibbonLabel
        Inherits ToolStripStatusLabel
        Public Property SmallImage As Image
            Get
                Return Image
            End Get
            Set(value As Image)
                Image = value
            End Set
        End Property
    End Class

    Public Class RibbonSeparator
        Inherits ToolStripSeparator
    End Class

    ''' <summary>Items of one side of a status bar.</summary>
    Public Class RibbonItemCollection
        Inherits Collection(Of ToolStripItem)
        Private ReadOnly _bar As C1StatusBar
        Private ReadOnly _right As Boolean
        Friend Sub New(bar As C1StatusBar, right As Boolean)
            _bar = bar : _right = right
        End Sub
        Public Sub AddRange(items As ToolStripItem())
            For Each it As ToolStripItem In items : Add(it) : Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As ToolStripItem)
            MyBase.InsertItem(index, item)
            _bar.Place(item, _right, index)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            _bar.Items.Remove(Me(index))
            MyBase.RemoveItem(index)
        End Sub
        Protected Overrides Sub ClearItems()
            For Each it As ToolStripItem In Me : _bar.Items.Remove(it) : Next
            MyBase.ClearItems()
        End Sub
    End Class

    ''' <summary>A status bar with a left and a right pane of items.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private ReadOnly _spring As New ToolStripStatusLabel With {.Spring = True}
        Public ReadOnly Property LeftPaneItems As RibbonItemCollection
        Public ReadOnly Property RightPaneItems As RibbonItemCollection
        Public Sub New()
            LeftPaneItems = New RibbonItemCollection(Me, False)
            RightPaneItems = New RibbonItemCollection(Me, True)
            Items.Add(_spring)
        End Sub
        Friend Sub Place(item As ToolStripItem, right As Boolean, index As Integer)
            Dim s As Integer = Items.IndexOf(_spring)
            Items.Insert(If(right, s + 1 + index, index), item)
        End Sub
    End Class

End Namespace
