Imports System.IO

Namespace FolderTreeViewUI
    ''' <summary>
    ''' The folder tree: RootPath is its top node, and the subfolders of a node are read when it is
    ''' first expanded. Each node keeps its full path in Tag.
    ''' </summary>
    Public Class UserControl1
        Private _RootPath As String
        ''' <summary>
        ''' Setting it shows the tree again from that folder. A folder that does not exist leaves the
        ''' tree empty.
        ''' </summary>
        Public Property RootPath() As String
            Get
                Return _RootPath
            End Get
            Set(ByVal value As String)
                _RootPath = value
                TreeView1.Nodes.Clear()
                If Directory.Exists(value) Then
                    AddFolder(TreeView1.Nodes, value, value).Expand()
                End If
            End Set
        End Property
        ''' <summary>
        ''' The full path of the selected folder, or "" when none is selected.
        ''' </summary>
        Public Function GetPath() As String
            If TreeView1.SelectedNode Is Nothing Then
                Return ""
            End If
            Return TreeView1.SelectedNode.Tag
        End Function
        ''' <summary>
        ''' The empty child without a Tag stands for the subfolders not read yet, so the node can be
        ''' expanded.
        ''' </summary>
        Private Function AddFolder(ByVal Nodes As TreeNodeCollection, ByVal Name As String, ByVal Path As String) As TreeNode
            Dim Node As TreeNode = Nodes.Add(Name)
            Node.Tag = Path
            Node.Nodes.Add("")
            Return Node
        End Function
        Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
                e.Node.Nodes.Clear()
                ' A folder that cannot be read shows no children.
                Try
                    For Each Folder As DirectoryInfo In New DirectoryInfo(e.Node.Tag).GetDirectories()
                        AddFolder(e.Node.Nodes, Folder.Name, Folder.FullName)
                    Next
                Catch ex As Exception
                End Try
            End If
        End Sub
    End Class
End Namespace
