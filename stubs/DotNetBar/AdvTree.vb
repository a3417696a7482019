' Stand-in for DevComponents DotNetBar's AdvTree (a commercial control that cannot be had here).
' It is a WinForms ListView in details view, so the user really clicks, checks, selects and resizes:
' Node is a ListViewItem, Cell a sub-item and ColumnHeader a list column. Only what the project calls
' or its designer files set is here.
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Namespace DevComponents.AdvTree

    Public Class AdvTree
        Inherits ListView
        Implements ISupportInitialize

        Public Event AfterCheck(sender As Object, e As AdvTreeCellEventArgs)
        Public Event AfterNodeSelect(sender As Object, e As AdvTreeNodeEventArgs)
        Public Event ColumnResized(sender As Object, e As EventArgs)

        Private ReadOnly images As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}

        Public Sub New()
            View = View.Details
            FullRowSelect = True
            HideSelection = False
            SmallImageList = images
            Nodes = New NodeCollection(Me)
        End Sub

        Public ReadOnly Property Nodes As NodeCollection
        ''' <summary>
        ''' BackgroundStyle, Styles and NodeStyle are only stored in this stub and never drawn,
        ''' while in DotNetBar these styles decide how the tree and its nodes look.
        ''' </summary>
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property Styles As New List(Of ElementStyle)
        Public Property NodeStyle As ElementStyle
        ''' <summary>
        ''' Only stored in this stub, so no lines join the nodes, unlike DotNetBar, where the
        ''' connector draws those lines in its colour.
        ''' </summary>
        Public Property NodesConnector As NodeConnector
        Public Property DoubleClickTogglesNode As Boolean
        ''' <summary>
        ''' Only stored in this stub, so rows cannot be dragged, unlike DotNetBar, where this lets
        ''' the user drag nodes within the tree.
        ''' </summary>
        Public Property DragDropEnabled As Boolean
        Public Property DragDropNodeCopyEnabled As Boolean
        Public Property ExpandWidth As Integer
        Public Property GridColumnLines As Boolean
        Public Property PathSeparator As String
        ''' <summary>
        ''' Only stored: the designer files set it and nothing checks it.
        ''' </summary>
        Public Property LicenseKey As String

        Public ReadOnly Property CheckedNodes As List(Of Node)
            Get
                Return Nodes.Where(Function(n) n.Checked).ToList()
            End Get
        End Property

        Public ReadOnly Property SelectedNodes As List(Of Node)
            Get
                Return SelectedItems.Cast(Of Node)().ToList()
            End Get
        End Property

        Public ReadOnly Property SelectedNode As Node
            Get
                Return SelectedNodes.FirstOrDefault()
            End Get
        End Property

        Friend Sub ShowImage(node As Node)
            If node.Image Is Nothing Then Return
            images.Images.Add(node.Image)
            node.ImageIndex = images.Images.Count - 1
        End Sub

        Protected Overrides Sub OnItemChecked(e As ItemCheckedEventArgs)
            MyBase.OnItemChecked(e)
            RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs())
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent AfterNodeSelect(Me, New AdvTreeNodeEventArgs())
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As ColumnWidthChangedEventArgs)
            MyBase.OnColumnWidthChanged(e)
            RaiseEvent ColumnResized(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class NodeCollection
        Implements IEnumerable(Of Node)

        Private ReadOnly tree As AdvTree

        Friend Sub New(tree As AdvTree)
            Me.tree = tree
        End Sub

        Public Function Add(node As Node) As Integer
            tree.Items.Add(node)
            tree.ShowImage(node)
            Return node.Index
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return tree.Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Node
            Get
                Return DirectCast(tree.Items(index), Node)
            End Get
        End Property

        Public Sub Clear()
            tree.Items.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Node) Implements IEnumerable(Of Node).GetEnumerator
            Return tree.Items.Cast(Of Node)().ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A row. Cells(0) is the node's own text, Cells(1) the next column, and so on.
    ''' </summary>
    Public Class Node
        Inherits ListViewItem

        Private imageValue As Image

        Public Sub New(text As String)
            MyBase.New(New ListViewSubItem() {New Cell(text)}, -1)
            Cells = New CellCollection(Me)
        End Sub

        Public ReadOnly Property Cells As CellCollection
        ''' <summary>
        ''' Only stored in this stub. Whether a row shows a check box depends on the list's
        ''' CheckBoxes, which is one setting for every row, unlike DotNetBar, where this shows or
        ''' hides the node's own box.
        ''' </summary>
        Public Property CheckBoxVisible As Boolean

        Public Property Image As Image
            Get
                Return imageValue
            End Get
            Set(value As Image)
                imageValue = value
                Dim tree = TryCast(ListView, AdvTree)
                If tree IsNot Nothing Then tree.ShowImage(Me)
            End Set
        End Property
    End Class

    Public Class CellCollection
        Private ReadOnly node As Node

        Friend Sub New(node As Node)
            Me.node = node
        End Sub

        Public Function Add(cell As Cell) As Integer
            node.SubItems.Add(cell)
            Return node.SubItems.Count - 1
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return node.SubItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Cell
            Get
                Return DirectCast(node.SubItems(index), Cell)
            End Get
        End Property
    End Class

    Public Class Cell
        Inherits ListViewItem.ListViewSubItem

        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class ColumnHeader
        Inherits System.Windows.Forms.ColumnHeader

        Private hiddenFrom As ListView
        Private hiddenAt As Integer

        Public Sub New()
            Width = New ColumnWidth(Me)
        End Sub

        Public Shadows ReadOnly Property Width As ColumnWidth

        ''' <summary>
        ''' A hidden column leaves the list, and comes back at its place when shown again.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return hiddenFrom Is Nothing
            End Get
            Set(value As Boolean)
                If value AndAlso hiddenFrom IsNot Nothing Then
                    hiddenFrom.Columns.Insert(hiddenAt, Me)
                    hiddenFrom = Nothing
                ElseIf Not value AndAlso ListView IsNot Nothing Then
                    hiddenFrom = ListView
                    hiddenAt = Index
                    hiddenFrom.Columns.Remove(Me)
                End If
            End Set
        End Property

        Public Shadows Sub AutoSize()
            AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        End Sub
    End Class

    Public Class ColumnWidth
        Private ReadOnly column As System.Windows.Forms.ColumnHeader

        Friend Sub New(column As System.Windows.Forms.ColumnHeader)
            Me.column = column
        End Sub

        Public Property Absolute As Integer
            Get
                Return column.Width
            End Get
            Set(value As Integer)
                column.Width = value
            End Set
        End Property
    End Class

    Public Class NodeConnector
        Public Property LineColor As Color
    End Class

    Public Class AdvTreeCellEventArgs
        Inherits EventArgs
    End Class

    Public Class AdvTreeNodeEventArgs
        Inherits EventArgs
    End Class

End Namespace
