' Stand-in for the SelravioPDFClass PDF library (outside code that is not to be had): the outline
' tree (PDFBookMarks, myTreeNode) and the framed thumbnail (MyPictureBox).
Imports UglyToad.PdfPig.Outline

Namespace SelravioPDFClass

    ''' <summary>An outline item: the page it goes to (1-based), or the address of a web link.</summary>
    Public Class myTreeNode
        Inherits TreeNode
        Public Page As Integer = 0
        Public WebLink As String = ""

        Public Sub New(ByVal Title As String)
            MyBase.New(Title)
        End Sub
    End Class

    ''' <summary>The document's outline as a tree.</summary>
    Public Class PDFBookMarks
        Inherits TreeView

        Public Shadows Event AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs, ByVal myNode As myTreeNode)
        Public Event RightMouseUP(ByVal sender As Object, ByVal e As MouseEventArgs, ByVal myNode As myTreeNode)
        Public Event Mouse_Hover(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>Fills the tree from the document's outline.</summary>
        Public WriteOnly Property PDFObject() As pdf
            Set(ByVal value As pdf)
                Nodes.Clear()
                If value Is Nothing Then Exit Property
                Fill(Nodes, value.Outline())
                ExpandAll()
            End Set
        End Property

        Private Shared Sub Fill(ByVal Target As TreeNodeCollection, ByVal Marks As IReadOnlyList(Of BookmarkNode))
            If Marks Is Nothing Then Exit Sub
            For Each Mark As BookmarkNode In Marks
                Dim Node As New myTreeNode(Mark.Title)
                If TypeOf Mark Is DocumentBookmarkNode Then Node.Page = DirectCast(Mark, DocumentBookmarkNode).PageNumber
                If TypeOf Mark Is UriBookmarkNode Then Node.WebLink = DirectCast(Mark, UriBookmarkNode).Uri
                Target.Add(Node)
                Fill(Node.Nodes, Mark.Children)
            Next
        End Sub

        Public WriteOnly Property Select_Node() As myTreeNode
            Set(ByVal value As myTreeNode)
                SelectedNode = value
            End Set
        End Property

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            Dim Node As myTreeNode = TryCast(e.Node, myTreeNode)
            If Node IsNot Nothing Then RaiseEvent AfterSelect(Me, e, Node)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim Node As myTreeNode = TryCast(GetNodeAt(e.Location), myTreeNode)
            If e.Button = MouseButtons.Right And Node IsNot Nothing Then RaiseEvent RightMouseUP(Me, e, Node)
        End Sub

        Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
            MyBase.OnMouseHover(e)
            RaiseEvent Mouse_Hover(Me, e)
        End Sub
    End Class

    ''' <summary>A thumbnail that can be framed: WithBorder draws a BorderPixel wide frame of BorderColor.</summary>
    Public Class MyPictureBox
        Inherits PictureBox
        Private Style As ButtonBorderStyle = ButtonBorderStyle.None
        Private Framed As Boolean = False
        Private FrameColor As Color = Color.Red
        Private FrameWidth As Integer = 1

        Public Shadows Property BorderStyle() As ButtonBorderStyle
            Get
                Return Style
            End Get
            Set(ByVal value As ButtonBorderStyle)
                Style = value
                Invalidate()
            End Set
        End Property

        Public Property WithBorder() As Boolean
            Get
                Return Framed
            End Get
            Set(ByVal value As Boolean)
                Framed = value
                Invalidate()
            End Set
        End Property

        Public Property BorderColor() As Color
            Get
                Return FrameColor
            End Get
            Set(ByVal value As Color)
                FrameColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderPixel() As Integer
            Get
                Return FrameWidth
            End Get
            Set(ByVal value As Integer)
                FrameWidth = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Framed And Style <> ButtonBorderStyle.None Then
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, FrameColor, FrameWidth, Style, FrameColor, FrameWidth, Style, FrameColor, FrameWidth, Style, FrameColor, FrameWidth, Style)
            End If
        End Sub
    End Class
End Namespace
