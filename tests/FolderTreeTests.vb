''' <summary>Runs each job of FolderTree on a folder tree made for the test:
''' root\Data\Logs\Old and root\Empty.</summary>
Public Class FolderTreeTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so tests never share or
    ''' collide on disk; the constructor builds the tree and Dispose removes it.
    ''' </summary>
    Private ReadOnly mRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly mControl As New FolderTree

    Public Sub New()
        ' CreateDirectory also creates the missing parents, so this one call makes Data, Data\Logs
        ' and Data\Logs\Old.
        Directory.CreateDirectory(Path.Combine(mRoot, "Data", "Logs", "Old"))
        Directory.CreateDirectory(Path.Combine(mRoot, "Empty"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mControl.Dispose()
        ' The recursive delete also removes folders that a test adds, such as Data\New.
        Directory.Delete(mRoot, True)
    End Sub

#Region " Tests "

    <Fact>
    Public Sub Show_RootNodeHoldsDirectSubfoldersWithPlaceholders()
        mControl.RootPath = mRoot

        Assert.Equal(1, Tree.Nodes.Count)
        Assert.Equal(mRoot, Tree.Nodes(0).Text)
        Assert.Equal({"Data", "Empty"}, Names(Tree.Nodes(0)))
        ' Before expansion, Data holds a single placeholder child because it has subfolders, while
        ' Empty has none.
        Assert.Equal(1, Child(Tree.Nodes(0), "Data").Nodes.Count)
        Assert.Equal(0, Child(Tree.Nodes(0), "Empty").Nodes.Count)
        Assert.Equal(2, Tree.ImageList.Images.Count)
    End Sub

    <Fact>
    Public Sub Show_MissingRootGivesRootNodeAlone()
        mControl.RootPath = Path.Combine(mRoot, "Missing")

        Assert.Equal(1, Tree.Nodes.Count)
        Assert.Equal(0, Tree.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub Expand_ReadsSubfoldersFromDiskEachTime()
        mControl.RootPath = mRoot
        Tree.Nodes(0).Expand()
        Dim data As TreeNode = Child(Tree.Nodes(0), "Data")

        data.Expand()
        Assert.Equal({"Logs"}, Names(data))
        Assert.Equal(1, Child(data, "Logs").Nodes.Count)

        ' This folder is created after Data was first expanded, so it can only appear if the
        ' second Expand reads the disk again.
        Directory.CreateDirectory(Path.Combine(mRoot, "Data", "New"))
        data.Collapse()
        data.Expand()
        Assert.Equal({"Logs", "New"}, Names(data))
    End Sub

    <Fact>
    Public Sub Select_SetsCurrentPathBeforeRaisingAfterSelect()
        Dim seen As String = Nothing
        ' The handler copies CurrentPath at the moment the event fires, so the final assert shows
        ' the path was already set then.
        AddHandler mControl.AfterSelect, Sub(sender, e) seen = mControl.CurrentPath
        mControl.RootPath = mRoot
        Tree.Nodes(0).Expand()
        Dim data As TreeNode = Child(Tree.Nodes(0), "Data")
        data.Expand()

        Tree.SelectedNode = Child(data, "Logs")

        Assert.Equal(Path.Combine(mRoot, "Data", "Logs"), mControl.CurrentPath)
        Assert.Equal(mControl.CurrentPath, seen)
    End Sub

    <Fact>
    Public Sub Resize_KeepsTreeFillingControl()
        ' Any size works; the tree must stay at the origin and match the control's new size.
        mControl.Size = New Size(220, 90)

        Assert.Equal(Point.Empty, Tree.Location)
        Assert.Equal(mControl.Size, Tree.Size)
    End Sub

#End Region

#Region " Private Procedures "

    ''' <summary>The control's TreeView, reached as a host would, through its child controls.</summary>
    Private ReadOnly Property Tree() As TreeView
        Get
            ' Relies on the TreeView being the control's first child control.
            Return CType(mControl.Controls(0), TreeView)
        End Get
    End Property

    ''' <summary>The sorted texts of a node's children: Mono lists folders in the file system's order.</summary>
    Private Shared Function Names(ByVal node As TreeNode) As String()
        Return node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(s) s).ToArray()
    End Function

    Private Shared Function Child(ByVal node As TreeNode, ByVal text As String) As TreeNode
        ' Single throws when no child or more than one child has this text, which fails the test.
        Return node.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = text)
    End Function

#End Region

End Class
