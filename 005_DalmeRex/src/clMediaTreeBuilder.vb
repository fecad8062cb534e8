' Builds a WinForms TreeView from any media list, either as one flat level of item nodes ordered
' by title or as a folder hierarchy rebuilt from each item's path below a root folder. Callers
' pass delegates for title and path, so items are only type-checked during sorting, where a
' clSongInfo tag marks a file node. In hierarchical mode, folder nodes are created on demand and
' SortTreeNodesRecursive then reorders every level. Exceptions are passed to storeException and
' not rethrown.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Public Class clMediaTreeBuilder

    Public Sub PopulateTreeView(Of T)(tv As TreeView, rootPath As String, medialist As List(Of T), getTitle As Func(Of T, String), getFilePath As Func(Of T, String), itemIcon As Integer, Optional flatView As Boolean = False)
        Try
            tv.Nodes.Clear()
            tv.BeginUpdate()

            Dim rootNode As New TreeNode(Path.GetFileName(rootPath)) With {
                .Tag = rootPath,
                .ImageIndex = 2,
                .SelectedImageIndex = 2
            }

            If flatView Then
                For Each item In medialist.OrderBy(Function(m) getTitle(m), StringComparer.OrdinalIgnoreCase)
                    ' A blank title falls back to the file name without extension, so
                    ' "C:\Music\a.mp3" shows as "a".
                    Dim title = If(Not String.IsNullOrWhiteSpace(getTitle(item)), getTitle(item), Path.GetFileNameWithoutExtension(getFilePath(item)))
                    Dim node As New TreeNode(title) With {
                    .Tag = item,
                    .ImageIndex = itemIcon,
                    .SelectedImageIndex = itemIcon
                }
                    rootNode.Nodes.Add(node)
                Next
            Else
                Dim sorted = medialist.OrderBy(Function(m) getFilePath(m), StringComparer.OrdinalIgnoreCase)

                For Each item In sorted
                    Dim filePath = getFilePath(item)
                    ' Expects each path to start with rootPath: with root "C:\Music",
                    ' "C:\Music\Rock\Live\a.mp3" becomes "Rock\Live\a.mp3" and splits into Rock,
                    ' Live and a.mp3.
                    Dim relativePath = filePath.Substring(rootPath.Length).TrimStart(Path.DirectorySeparatorChar)
                    Dim parts = relativePath.Split(Path.DirectorySeparatorChar)

                    Dim currentNode = rootNode
                    Dim currentPath = rootPath

                    ' Stops before the last part, the file name, so the example creates Rock then
                    ' Live; a file directly in the root creates no folders.
                    For i = 0 To parts.Length - 2 ' Create subfolder nodes
                        Dim folderName = parts(i)
                        currentPath = Path.Combine(currentPath, folderName)

                        ' The case-insensitive lookup reuses an existing branch, so all items in
                        ' one folder share one node.
                        Dim folderNode = currentNode.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text.Equals(folderName, StringComparison.OrdinalIgnoreCase))

                        If folderNode Is Nothing Then
                            ' The tag holds the accumulated folder path, such as "C:\Music\Rock".
                            folderNode = New TreeNode(parts(i)) With {
                            .Tag = currentPath,
                            .ImageIndex = 1,
                            .SelectedImageIndex = 1
                        }
                            currentNode.Nodes.Add(folderNode)
                        End If

                        currentNode = folderNode
                    Next

                    ' Finally, add the file node
                    currentNode.Nodes.Add(New TreeNode(If(Not String.IsNullOrWhiteSpace(getTitle(item)), getTitle(item), Path.GetFileNameWithoutExtension(filePath))) With {
                    .Tag = item,
                    .ImageIndex = itemIcon,
                    .SelectedImageIndex = itemIcon
                })
                Next

                ' Sorting by full path interleaves files and folders, so each level is reordered
                ' afterwards.
                SortTreeNodesRecursive(rootNode) ' Sort all nodes recursively
            End If

            tv.Nodes.Add(rootNode)
            rootNode.Expand()
            ' The root was created with image 2 and now takes the item icon.
            rootNode.ImageIndex = itemIcon
            rootNode.SelectedImageIndex = itemIcon

            tv.EndUpdate()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub SortTreeNodesRecursive(node As TreeNode)
        Try
            ' Sort child nodes - folders first, then files
            Dim sortedNodes = node.Nodes.Cast(Of TreeNode)() _
            .OrderBy(Function(n) If(TypeOf n.Tag Is clSongInfo, 1, 0)) _
            .ThenBy(Function(n) n.Text, StringComparer.OrdinalIgnoreCase) _
            .ToList()

            ' ToList has already copied the nodes, so clearing the collection does not empty the
            ' lazy query's source.
            node.Nodes.Clear()
            node.Nodes.AddRange(sortedNodes.ToArray())

            ' Recursively sort subfolder nodes
            For Each childNode As TreeNode In node.Nodes
                ' Only folder nodes have children, so clSongInfo leaves are not recursed into.
                If Not TypeOf childNode.Tag Is clSongInfo Then
                    SortTreeNodesRecursive(childNode)
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


End Class
