Option Strict On

Imports System.IO

Public Class FolderTree

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetInitialValue()

    End Sub

#Region " Public Procedures "

    ''' <summary>The root path of the treeview.</summary>
    Public Property RootPath() As String
        Get
            Return mRootPath
        End Get
        Set(ByVal Value As String)
            mRootPath = Value
            SetTreeViewNodes(mRootPath)
        End Set
    End Property

    ''' <summary>The path of the currently selected node in the treeview.</summary>
    Public ReadOnly Property CurrentPath() As String
        Get
            Return mCurrentPath
        End Get
    End Property

    ''' <summary>Sets the initial property values of this control.</summary>
    Protected Sub SetInitialValue()
        ' Runs after InitializeComponent because TreeView1 must already exist.
        SetTreeViewPos()
    End Sub

    ''' <summary>Fired when a node of the treeview is selected.</summary>
    Public Event AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

#End Region

#Region " Private Procedures "

    ''' <summary>Creates the treeview nodes.</summary>
    ''' <param name="rootFolder">The path of the root node.</param>
    Private Sub SetTreeViewNodes(ByVal rootFolder As String)
        With Me.TreeView1
            .Nodes.Clear()

            Dim rootNode As TreeNode
            rootNode = New TreeNode(rootFolder)
            .Nodes.Add(rootNode)
            .BeginUpdate()
            ' Loads only the root's direct subfolders; deeper levels wait for expansion.
            CreateNodes(rootNode)
            .EndUpdate()

            rootNode = Nothing
        End With
    End Sub

    ''' <summary>Populates the treeview with nodes.</summary>
    ''' <param name="node">The treenode where the nodes will be created.</param>
    Private Sub CreateNodes(ByVal node As TreeNode)
        Dim curFolder As DirectoryInfo
        Dim subNode As TreeNode
        Dim sFolder As DirectoryInfo

        ' An unreadable or missing folder ends the load silently, keeping the nodes added so far.
        Try
            curFolder = New DirectoryInfo(GetPath(node))

            For Each sFolder In curFolder.GetDirectories
                subNode = node.Nodes.Add(sFolder.Name)
                ' The placeholder child makes the expand sign appear without loading the next
                ' level; it is added only when the folder has at least one subfolder.
                If IsSubDir(subNode) = True Then subNode.Nodes.Add("Dummy")

                subNode = Nothing
            Next

            curFolder = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Determines if a node of the treeview contains a sub-node.</summary>
    ''' <param name="node">The node to be checked if it contains a sub-node.</param>
    Private Function IsSubDir(ByVal node As TreeNode) As Boolean
        Try
            Dim dir As DirectoryInfo
            dir = New DirectoryInfo(GetPath(node))

            ' Returns False when listing fails, so such folders show no expand sign.
            If dir.GetDirectories.Length <> 0 Then
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>Gets the path of the file/folder in the system.</summary>
    ''' <param name="node">The node where the full path is to be obtained.</param>
    Private Function GetPath(ByVal node As TreeNode) As String
        If node.Parent Is Nothing Then
            ' Only the root node holds a full path and others hold a folder name, so "C:\Data" and
            ' "Logs" give "C:\Data\Logs".
            Return node.Text
        Else
            Return Path.Combine(GetPath(node.Parent), node.Text)
        End If
    End Function

    ''' <summary>Sets the position and size of the treeview control.</summary>
    Private Sub SetTreeViewPos()
        With Me.TreeView1
            .Location = New Point(0, 0)
            .Size = Me.Size
        End With
    End Sub

#End Region

#Region " Private Events "

    ''' <summary>Fired when the control is resized.</summary>
    Private Sub FolderTree_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetTreeViewPos()
    End Sub

    ''' <summary>Fired when a node under the treeview is about to be expanded.</summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' Clearing drops the placeholder or an earlier load, so each expand re-reads the disk
        ' without duplicate nodes.
        e.Node.Nodes.Clear()
        CreateNodes(e.Node)
    End Sub

    ''' <summary>Fired after a node in the treeview is selected.</summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Set before raising the event so handlers reading CurrentPath see the new folder.
        mCurrentPath = GetPath(e.Node)
        RaiseEvent AfterSelect(Me, e)
    End Sub

#End Region

#Region " Private Declaration "

    Private mRootPath As String
    Private mCurrentPath As String

#End Region

End Class
