''' <summary>An example host: one FolderTree fills the form, whose title shows the selected folder.</summary>
Public Class MainForm
    Inherits Form

    Private WithEvents FolderTree1 As New FolderTree

    ''' <param name="RootPath">The folder shown at the root of the tree.</param>
    Public Sub New(ByVal RootPath As String)
        FolderTree1.Dock = DockStyle.Fill
        FolderTree1.RootPath = RootPath
        Me.Controls.Add(FolderTree1)
    End Sub

    ''' <summary>Starts the form on the first command-line argument, or on the current folder.</summary>
    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Application.Run(New MainForm(If(args.Length > 0, args(0), Environment.CurrentDirectory)))
    End Sub

    ''' <summary>Fired when a folder of the tree is selected.</summary>
    Private Sub FolderTree1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles FolderTree1.AfterSelect
        Me.Text = FolderTree1.CurrentPath
    End Sub

End Class
