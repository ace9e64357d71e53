' A form that shows a source folder tree and a destination folder tree, and copies one file from
' the first into the second under a name the user confirms. Folder nodes keep their full path
' string in Tag and file nodes keep a FileInfo, which the copy code uses to tell them apart. Trees
' load one level at a time: LoadTrees adds a "FAKE" placeholder child to each non-empty subfolder,
' and SelectNode swaps it for real content when the node is selected or expanded. The copy button
' builds a proposed name from app settings and asks the user to confirm it, then actualcopying
' copies the file and rebuilds the destination tree.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO

Public Class FormCopy
    '** Declare a reference to the implementation (ColumnSorter)class for this specified tree.
    Private m_columnSorterFrom As ListViewColumnSorter
    Private m_columnSorterTo As ListViewColumnSorter

    Private m_lastPathFrom As String = ""
    Private m_lastPathTo As String = ""

    ''' <summary>
    ''' Holds the node that Validating highlighted when its tree lost focus, so AfterSelect can give
    ''' that node the tree's default colors again once another node is chosen.
    ''' </summary>
    Private _prvSelectedNodeFrom As TreeNode
    Private _prvSelectedNodeTo As TreeNode

    Public Sub New()
        Me.InitializeComponent()

        '** Initialise a new instance of the implementation(ColumnSorter)class and assign it to the ListViewColumnSorter property.
        m_columnSorterFrom = New ListViewColumnSorter()
        m_columnSorterTo = New ListViewColumnSorter()
    End Sub

    ''' <summary>
    ''' Builds both trees from the paths in the text boxes and expands their roots. Any exception is
    ''' written to the Application event log and also shown to the user.
    ''' </summary>
    Private Sub FormCopy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If txtFrom.Text IsNot Nothing Or txtFrom.Text IsNot DBNull.Value Then
                LoadTrees(txtFrom.Text, Nothing, tvFrom)
            End If

            If txtTo.Text IsNot Nothing Or txtTo.Text IsNot DBNull.Value Then
                LoadTrees(txtTo.Text, Nothing, tvTo)
            End If

            ' Nodes(0) is the root node that LoadTrees adds when passed Nothing; if no root was
            ' added, this throws and is handled by the Catch.
            tvFrom.Nodes(0).Expand()
            tvTo.Nodes(0).Expand()
            Me.Activate()

        Catch ex As Exception
            Dim eventLogger As New EventLog
            eventLogger.Source = "Application"
            Dim ErrMsg As String = String.Format("Exception: {0} " & vbCrLf & vbCrLf & "Stack: {1}", ex.Message, ex.StackTrace)
            eventLogger.WriteEntry(ErrMsg, System.Diagnostics.EventLogEntryType.Error)

            MessageBox.Show(String.Format("An Error has Occurred: {0}", ex.Message), "Error: Form Copy", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' With node_ Nothing, adds a root node labelled with the full path (image 4), lists its files,
    ''' and recurses once for each subfolder. With node_ set, it adds only a child folder node and
    ''' does not recurse further, so loading goes one level deep. Example: for a root C:\Docs whose
    ''' subfolder A holds files and B is empty, the tree gets root "C:\Docs" with its files, A
    ''' (image 2, with a FAKE child) and B (image 1, no FAKE child).
    ''' </summary>
    Private Sub LoadTrees(path_ As String, ByRef node_ As TreeNode, ByRef tree_ As TreeView)
        Dim dirInfo As New DirectoryInfo(path_)
        Dim node As New TreeNode(dirInfo.Name)
        ' SelectNode and the copy code read this path string back with CStr/ToString.
        node.Tag = dirInfo.FullName

        MessageBox.Show(String.Format("Path: {0} \n Dir: {1}", path_, dirInfo.FullName), "Copy Master Documents", MessageBoxButtons.OK, MessageBoxIcon.Error)
        If node_ Is Nothing Then
            node.Text = dirInfo.FullName
            node.ImageIndex = 4
            node.SelectedImageIndex = 4

            tree_.Nodes.Add(node)
        Else
            Try
                MessageBox.Show(String.Format("GetFilesLength: {0}", dirInfo.GetFiles().Length), "Copy Master Documents", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If dirInfo.GetFiles().Length > 0 Then
                    node.ImageIndex = 2
                Else
                    node.ImageIndex = 1
                End If

                ' Every child folder that could be read uses image 0 when selected, whether or not
                ' it has files.
                node.SelectedImageIndex = 0
            Catch ex As Exception
                ' GetFiles threw, for example on a folder the user cannot read; image index 3 is
                ' the marker SelectNode checks before it shows the permissions message.
                node.ImageIndex = 3
                node.SelectedImageIndex = 3
            End Try
            node_.Nodes.Add(node)
        End If

        If node_ Is Nothing Then
            SelectFolder(path_, node)
        End If

        Try
            If node_ Is Nothing Then
                For Each dir As DirectoryInfo In dirInfo.GetDirectories()
                    LoadTrees(dir.FullName, node, tree_)
                Next
            Else
                ' The "FAKE" key is the one SelectNode looks up; it makes the tree show an expand
                ' glyph without reading deeper. If listing throws, the exception is discarded and
                ' the folder gets no placeholder.
                If dirInfo.GetDirectories().Count > 0 Or dirInfo.GetFiles().Count > 0 Then
                    node.Nodes.Add("FAKE", "")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds one node per non-hidden file in path_ under node_, with the FileInfo in Tag. Icons are
    ''' cached in imglst by extension, so only the first file with a given extension loads an icon.
    ''' Any exception is discarded, so an unreadable folder simply gets no file nodes.
    ''' </summary>
    Private Sub SelectFolder(path_ As String, ByRef node_ As TreeNode)
        Try
            Dim dirInfo As New DirectoryInfo(path_)

            Dim documents As List(Of FileInfo) = (From s As FileInfo In dirInfo.GetFiles()
                                                  Where
                                                          (s.Attributes And FileAttributes.Hidden) = 0
                                                  Select s).ToList()

            ' Display names are matched to files by position: this list is read by the file's
            ' index in documents, so it needs one entry per file, in the same order.
            Dim worldoxFilename As List(Of String)
            If Worldox.Enabled Then
                worldoxFilename = Worldox.GetWorldoxFilename((From d As FileInfo In documents
                                             Select d.FullName).ToList()
                                             )
            Else
                worldoxFilename = (From d As FileInfo In documents
                                             Select d.Name).ToList()
            End If

            For Each document As FileInfo In documents
                Dim node As New TreeNode(worldoxFilename.Item(documents.IndexOf(document)))
                node.Tag = document

                If Not imglst.Images.ContainsKey(document.Extension) Then
                    AddImage(document.FullName, document.Extension)
                End If

                node.ImageKey = document.Extension
                node.SelectedImageKey = document.Extension

                node_.Nodes.Add(node)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the file selected in tvFrom. It first proposes a name from the settings and lets the
    ''' user edit it, then picks the destination folder from tvTo, confirms any overwrite, and hands
    ''' off to actualcopying. Errors are logged to the Application event log and shown to the user.
    ''' </summary>
    Private Sub btnFromleft_Click(sender As Object, e As EventArgs) Handles btnFromleft.Click
        Try
            Dim fromFileInfo As FileInfo = Nothing
            Dim fileNameFrom As String = Nothing
            Dim proposedFileName As String = Nothing
            Dim toFileName As String = Nothing
            Dim toTargetPath As String = Nothing
            Dim newFileName As String = Nothing


            Dim settings As NameValueCollection = ConfigurationManager.AppSettings()

            ' Only a file node qualifies, meaning one whose Tag is a FileInfo; folder nodes hold a
            ' String and are rejected here.
            If tvFrom.SelectedNode IsNot Nothing AndAlso TypeOf tvFrom.SelectedNode.Tag Is FileInfo Then
                fromFileInfo = DirectCast(tvFrom.SelectedNode.Tag, FileInfo)
            Else
                MessageBox.Show("Please Select a File to Copy.")
                tvFrom.Focus()
                Exit Sub
            End If

            If tvFrom.SelectedNode Is Nothing Then
                MessageBox.Show("Please Select a File to Copy.")
                tvFrom.Focus()
                Exit Sub
            End If

            If Not fromFileInfo.Exists Then
                MessageBox.Show("Please Select a File to Copy.")
                tvFrom.Focus()
                Exit Sub
            End If

            ' The base name comes from the node text when the "Worldox" setting is exactly "true".
            ' Otherwise it is the file name with its extension removed: "Report.docx" has
            ' Extension ".docx", LastIndexOf returns 6, and Remove(6) gives "Report".
            If settings.Item("Worldox") = "true" Then
                fileNameFrom = tvFrom.SelectedNode.Text
            Else
                If Not String.IsNullOrWhiteSpace(fromFileInfo.Extension) Then
                    Dim index As Integer = fromFileInfo.Name.LastIndexOf(fromFileInfo.Extension)
                    If index > -1 Then
                        fileNameFrom = fromFileInfo.Name.Remove(index)
                    End If
                Else
                    fileNameFrom = fromFileInfo.Name
                End If
            End If

            proposedFileName = fileNameFrom

            Dim modifyDocumentNameMode As String = settings.Get("modifyDocumentNameMode")
            Dim modifyDocumentNameType As String = settings.Get("modifyDocumentNameType")
            Dim modifyDocumentNameValue As String = settings.Get("modifyDocumentNameValue")
            Dim modifyDocumentNameSeparator As String = settings.Get("modifyDocumentNameSeparator")
            Dim modifyDocumentNameSelect As String = settings.Get("modifyDocumentNameSelect")

            ' The name is decorated from the settings. For example, postfix with type "string",
            ' value "Copy" and separator "-" turns "Report" into "Report-Copy". For "date", Today
            ' is formatted with the value as the format pattern. An unknown mode or type leaves
            ' the base name unchanged.
            Select Case modifyDocumentNameMode
                Case "prefix"
                    Select Case modifyDocumentNameType
                        Case "date"
                            proposedFileName = Today.ToString(modifyDocumentNameValue) & modifyDocumentNameSeparator & fileNameFrom
                        Case "string"
                            proposedFileName = modifyDocumentNameValue & modifyDocumentNameSeparator & fileNameFrom
                    End Select
                Case "postfix"
                    Select Case modifyDocumentNameType
                        Case "date"
                            proposedFileName = fileNameFrom & modifyDocumentNameSeparator & Today.ToString(modifyDocumentNameValue)
                        Case "string"
                            proposedFileName = fileNameFrom & modifyDocumentNameSeparator & modifyDocumentNameValue
                    End Select
            End Select

            Dim frmModify As New FormModifyFileName()

            frmModify.lblPrompt.Text = "Copy '" & fileNameFrom & "' to :"

            frmModify.txtCopyTo.Text = proposedFileName

            ' Only the exact text "FALSE" puts the caret at the end of the name; any other value,
            ' including a missing setting, selects the whole name.
            If modifyDocumentNameSelect = "FALSE" Then
                frmModify.txtCopyTo.SelectionStart = proposedFileName.Length
            Else
                frmModify.txtCopyTo.SelectAll()
            End If

            frmModify.txtCopyTo.Focus()
            If frmModify.ShowDialog() = DialogResult.OK Then
                newFileName = frmModify.txtCopyTo.Text
            Else
                newFileName = Nothing
            End If

            ' A dialog result other than OK, or an empty name, ends the copy here.
            If newFileName Is Nothing Or newFileName = "" Then
                MessageBox.Show("Copy Cancelled")
                Exit Sub
            End If

            ' Picks the destination folder. With no selection in tvTo it uses the root path in
            ' txtTo. A selected folder node gives its own path, and a selected file node gives its
            ' parent folder's path.
            If newFileName IsNot Nothing Then
                If tvTo.SelectedNode Is Nothing Then
                    toTargetPath = txtTo.Text
                Else
                    If Directory.Exists(tvTo.SelectedNode.Tag.ToString()) Then
                        toTargetPath = CStr(tvTo.SelectedNode.Tag)
                    Else
                        toTargetPath = CStr(tvTo.SelectedNode.Parent.Tag)
                    End If
                End If

                ' A name without the source extension gets it, so "Report" becomes "Report.docx".
                If newFileName.LastIndexOf(fromFileInfo.Extension) = -1 Then
                    toFileName = newFileName & fromFileInfo.Extension
                Else
                    toFileName = newFileName
                End If

                ' File.Copy below runs with overwrite enabled, so answering Yes replaces the
                ' existing file.
                If File.Exists(toTargetPath & "\" & toFileName) Then
                    Dim answer As MsgBoxResult = MsgBox("A File Named " & newFileName & " Already Exists! Do You Still Want To Continue...", MsgBoxStyle.YesNo)
                    If answer = vbNo Then
                        MsgBox("Copy Cancelled")
                    End If
                    If answer = vbYes Then
                        actualcopying(fromFileInfo, newFileName)
                    End If
                Else
                    actualcopying(fromFileInfo, newFileName)
                End If
            End If
        Catch ex As Exception
            Dim eventLogger As New EventLog
            eventLogger.Source = "Application"
            Dim ErrMsg As String = String.Format("Exception: {0} " & vbCrLf & vbCrLf & "Stack: {1}", ex.Message, ex.StackTrace)
            eventLogger.WriteEntry(ErrMsg, System.Diagnostics.EventLogEntryType.Error)

            MessageBox.Show(String.Format("An Error has Occurred: {0}", ex.Message), "Copy Master Documents", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works out the source and destination again from the current selections in both trees, using
    ''' the same folder rules as the click handler. If userFileTo is Nothing, the source node's text
    ''' plus the extension is used as the name. After copying, the destination tree is cleared and
    ''' rebuilt from txtTo, which resets its expansion and selection.
    ''' </summary>
    Private Sub actualcopying(selectedFile As FileInfo, userFileTo As String)
        Dim toTargetPath As String = Nothing
        Dim fromTargetPath As String = Nothing
        Dim ToFilename As String = Nothing

        fromTargetPath = DirectCast(tvFrom.SelectedNode.Tag, FileInfo).FullName

        If tvTo.SelectedNode Is Nothing Then
            toTargetPath = txtTo.Text

            If userFileTo Is Nothing Then
                ToFilename = toTargetPath & "\" & tvFrom.SelectedNode.Text & selectedFile.Extension
            Else
                ' The extension is appended only when the name does not already contain it, so
                ' "Report" becomes "Report.docx" while "Report.docx" stays as it is.
                If Not userFileTo.LastIndexOf(selectedFile.Extension) = -1 Then
                    ToFilename = toTargetPath & "\" & userFileTo
                Else
                    ToFilename = toTargetPath & "\" & userFileTo & selectedFile.Extension
                End If
            End If
        Else
            toTargetPath = tvTo.SelectedNode.Tag.ToString()

            If Directory.Exists(toTargetPath) Then
                If userFileTo Is Nothing Then
                    ToFilename = toTargetPath & "\" & tvFrom.SelectedNode.Text & selectedFile.Extension
                Else
                    If Not userFileTo.LastIndexOf(selectedFile.Extension) = -1 Then
                        ToFilename = toTargetPath & "\" & userFileTo
                    Else
                        ToFilename = toTargetPath & "\" & userFileTo & selectedFile.Extension
                    End If
                End If
            Else
                ' The selected node is a file, so its parent's Tag holds the folder path.
                ToFilename = tvTo.SelectedNode.Parent.Tag + "\" + userFileTo & If(userFileTo.LastIndexOf(selectedFile.Extension) = -1, selectedFile.Extension, "")
            End If
        End If

        System.IO.File.Copy(fromTargetPath, ToFilename, True)
        MessageBox.Show("File Copy Complete!")

        tvTo.Nodes.Clear()
        LoadTrees(txtTo.Text, Nothing, tvTo)
        tvTo.Nodes(0).Expand()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds the icon under the extension key. If IconHelper returns Nothing, nothing is cached, so
    ''' the next file with that extension tries the lookup again.
    ''' </summary>
    Private Sub AddImage(filename_ As String, ext_ As String)
        Dim ico As Icon = IconHelper.GetIcon(filename_)
        If ico IsNot Nothing Then
            Me.imglst.Images.Add(ext_, ico)
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the source tree. Errors are only written to the event log; no message
    ''' box is shown.
    ''' </summary>
    Private Sub btnRefreshFrom_Click(sender As Object, e As EventArgs) Handles btnRefreshFrom.Click
        Try
            If txtFrom.Text IsNot Nothing Or txtFrom.Text IsNot DBNull.Value Then
                tvFrom.Nodes.Clear()
                LoadTrees(txtFrom.Text, Nothing, tvFrom)
            End If
            tvFrom.Nodes(0).Expand()
        Catch ex As Exception
            Dim eventLogger As New EventLog
            eventLogger.Source = "Application"
            Dim ErrMsg As String = String.Format("Exception: {0} " & vbCrLf & vbCrLf & "Stack: {1}", ex.Message, ex.StackTrace)
            eventLogger.WriteEntry(ErrMsg, System.Diagnostics.EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the destination tree. As with the source refresh, errors are only
    ''' logged.
    ''' </summary>
    Private Sub btnRefreshTo_Click(sender As Object, e As EventArgs) Handles btnRefreshTo.Click
        Try
            If txtTo.Text IsNot Nothing Or txtTo.Text IsNot DBNull.Value Then
                tvTo.Nodes.Clear()
                LoadTrees(txtTo.Text, Nothing, tvTo)
            End If

            tvTo.Nodes(0).Expand()
        Catch ex As Exception
            Dim eventLogger As New EventLog
            eventLogger.Source = "Application"
            Dim ErrMsg As String = String.Format("Exception: {0} " & vbCrLf & vbCrLf & "Stack: {1}", ex.Message, ex.StackTrace)
            eventLogger.WriteEntry(ErrMsg, System.Diagnostics.EventLogEntryType.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Validating painted the last selected node with highlight colors so it stays visible while
    ''' the tree is unfocused; now that a new node is selected, the old one gets the tree's default
    ''' colors back.
    ''' </summary>
    Private Sub tvFrom_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvFrom.AfterSelect
        If _prvSelectedNodeFrom IsNot Nothing Then
            _prvSelectedNodeFrom.BackColor = tvFrom.BackColor
            _prvSelectedNodeFrom.ForeColor = tvFrom.ForeColor '<< force fore color to previous value
        End If
    End Sub

    ''' <summary>
    ''' Expanding a node loads its placeholder content first, so the expansion shows the real
    ''' children.
    ''' </summary>
    Private Sub tvFrom_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles tvFrom.BeforeExpand
        SelectNode(e.Node, e.Node.TreeView)
    End Sub

    Private Sub tvFrom_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles tvFrom.BeforeSelect
        SelectNode(e.Node, e.Node.TreeView)
    End Sub

    ''' <summary>
    ''' Loads a folder node on demand. It runs on both BeforeSelect and BeforeExpand, but only a
    ''' node whose single child is the FAKE placeholder gets loaded; removing the placeholder makes
    ''' every later call skip loading. Nodes with no Tag, such as the placeholder itself, are
    ''' ignored.
    ''' </summary>
    Private Sub SelectNode(eNode As TreeNode, ByRef tree_ As TreeView)
        If eNode.Tag Is Nothing Then
            Return
        End If

        ' Image 3 marks a folder whose files could not be listed, so it is never loaded.
        If eNode.ImageIndex = 3 Then
            MsgBox("You do not have permissions to access this folder.", MsgBoxStyle.Information, "Error")
        Else
            If eNode.GetNodeCount(False) = 1 Then
                If eNode.Nodes("FAKE") IsNot Nothing Then
                    'remove FAKE node
                    eNode.Nodes("FAKE").Remove()

                    'Populate with LastPath
                    SelectFolder(CStr(eNode.Tag), eNode)

                    ' FullPath joins the node texts with the tree's PathSeparator; the root's text
                    ' is the full path and child texts are folder names. So with the default "\"
                    ' separator this gives the same folder path as the Tag.
                    Dim dirInfo As New DirectoryInfo(eNode.FullPath)

                    For Each dir As DirectoryInfo In dirInfo.GetDirectories()
                        ' Each subfolder is added as one child node, with its own placeholder when
                        ' it is not empty.
                        LoadTrees(dir.FullName, eNode, tree_)
                    Next

                    'catch expansion nodes
                    If dirInfo.GetDirectories().Count > 0 Then
                        eNode.Expand()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the tree loses focus, the selected node is painted with system highlight colors and
    ''' remembered, so AfterSelect can reset it later.
    ''' </summary>
    Private Sub tvFrom_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tvFrom.Validating
        If tvFrom.SelectedNode IsNot Nothing Then
            tvFrom.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
            tvFrom.SelectedNode.ForeColor = System.Drawing.SystemColors.HighlightText

            _prvSelectedNodeFrom = tvFrom.SelectedNode

        End If
    End Sub


    ''' <summary>
    ''' Same as the source tree: gives the node highlighted on leaving the tree its default colors
    ''' back.
    ''' </summary>
    Private Sub tvTo_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvTo.AfterSelect
        If _prvSelectedNodeTo IsNot Nothing Then
            _prvSelectedNodeTo.BackColor = tvTo.BackColor
            _prvSelectedNodeTo.ForeColor = tvTo.ForeColor '<< force fore color to previous value
        End If
    End Sub

    ''' <summary>
    ''' Expanding a destination node loads its placeholder content first.
    ''' </summary>
    Private Sub tvTo_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles tvTo.BeforeExpand
        SelectNode(e.Node, e.Node.TreeView)
    End Sub

    ''' <summary>
    ''' Selecting a destination node also triggers loading, so a folder chosen as the copy target
    ''' has its files listed.
    ''' </summary>
    Private Sub tvTo_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles tvTo.BeforeSelect
        SelectNode(e.Node, e.Node.TreeView)
    End Sub

    ''' <summary>
    ''' Keeps the chosen destination visibly highlighted while focus moves to the copy button.
    ''' </summary>
    Private Sub tvTo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tvTo.Validating
        If tvTo.SelectedNode IsNot Nothing Then
            tvTo.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
            tvTo.SelectedNode.ForeColor = System.Drawing.SystemColors.HighlightText

            _prvSelectedNodeTo = tvTo.SelectedNode

        End If
    End Sub
End Class
