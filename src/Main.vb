Imports System.IO

Public Class Main

  ''' <summary>
  ''' The same instance is set as lstFiles' sorter in New. Changing its SortColumn or Order and then
  ''' calling lstFiles.Sort reorders the list.
  ''' </summary>
  Private m_columnSorter As ListViewColumnSorter
  ''' <summary>
  ''' Folder whose files were last listed. Refresh reloads it, Up goes to its parent, and a typed
  ''' path that is not found puts it back in txtPath.
  ''' </summary>
  Private m_lastPath As String = ""
  'file types that Windows runs as programs or scripts when they are opened
  Private m_programExtensions() As String = {".exe", ".com", ".bat", ".cmd", ".vbs", ".vbe", ".js", ".jse", ".wsf", ".wsh", ".msc", ".cpl", ".scr", ".pif", ".lnk", ".hta", ".msi"}

  ''' <summary>
  ''' lstFiles only exists after InitializeComponent, so the sorter must be attached after that
  ''' call.
  ''' </summary>
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    m_columnSorter = New ListViewColumnSorter

    'for sorting
    lstFiles.ListViewItemSorter = m_columnSorter
  End Sub

  Private Function GetQueryStringParameters() As Specialized.NameValueCollection

    Dim nameValueCollection As Specialized.NameValueCollection
    If (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed) Then

      'publish mode
      Dim queryString As String = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.ActivationUri.Query
      queryString = queryString.Replace("_~_", "%2")
      nameValueCollection = System.Web.HttpUtility.ParseQueryString(queryString)

    Else

      Dim paramList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs

      Dim fullQuery As String = ""
      For Each param As String In paramList
        ' Arguments are joined with no separator, so "a=1" and "&b=2" give "a=1&b=2".
        fullQuery = fullQuery + param.Replace("_~_", "%2")
      Next

      fullQuery = fullQuery.Replace("cimsfe://", "")
      nameValueCollection = System.Web.HttpUtility.ParseQueryString(fullQuery)

    End If
    Return nameValueCollection
  End Function

  ''' <summary>
  ''' Load acts on the parameters present. File opens a document, Folder roots the tree at that
  ''' folder and lists its files, and From with To shows the copy form. Any exception is written to
  ''' the Application event log and shown, and then the form closes.
  ''' </summary>
  Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try

      ' Get Parameters from URL
      Dim nameValueCollection As Specialized.NameValueCollection = GetQueryStringParameters()

      ' ParseQueryString has already decoded the values once; Folder alone goes through UrlDecode
      ' a second time.
      Dim folder As String = System.Web.HttpUtility.UrlDecode(nameValueCollection("Folder"))
      Dim file As String = nameValueCollection("File")

      Dim pathFrom As String = nameValueCollection("From")
      Dim pathTo As String = nameValueCollection("To")

      MessageBox.Show(String.Format("MAIN|{0} {1} {2} {3}", folder, file, pathFrom, pathTo), "Copy Master Documents", MessageBoxButtons.OK, MessageBoxIcon.Error)


      'hide copy form
      FormCopy.Visible = False

      'Open a file
      If (file IsNot Nothing) Then

        ' A literal "&" in the query would split the value into separate pairs, so the value
        ' carries "||" and the "&" is put back here.
        file = file.Replace("||", "&")
        'a link may open a document, not start a program
        If m_programExtensions.Contains(New System.IO.FileInfo(file).Extension.ToLower()) Then
          MsgBox("A program cannot be opened from a link.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error")
        Else
          OpenFile(New System.IO.FileInfo(file))
        End If

        'close this form
        Me.Close()
      End If

      'Open a folder
      If (folder IsNot Nothing) Then

        folder = folder.Replace("||", "&")
        ' Passing Nothing makes the folder the tree root with its immediate subfolders loaded;
        ' SelectFolder then fills the file list.
        LoadFolder(folder, Nothing)
        SelectFolder(folder)
      End If

      'Open from
      If (pathFrom IsNot Nothing And pathTo IsNot Nothing) Then

        ' Asterisks are dropped before "||" is turned back into "&".
        pathFrom = pathFrom.Replace("*", "")
        pathTo = pathTo.Replace("*", "")

        pathFrom = pathFrom.Replace("||", "&")
        pathTo = pathTo.Replace("||", "&")

        ' The presence of a Local key, whatever its value, switches the copy form to its upload
        ' wording.
        Dim upload As Boolean = nameValueCollection("Local") IsNot Nothing
        OpenFrom(pathFrom, pathTo, upload)

        'close this form
        Me.Close()
      End If

      Try
        ' Expands the root; with no Folder parameter the tree has no nodes and the error is
        ' ignored.
        trFolders.Nodes(0).Expand()
      Catch ex As Exception

      End Try

      'format display
      txtPath.Width = Me.Width - 150
      SplitContainer1.Height = Me.Height - 100

      Me.Text = Me.Text + " v2.0.0"
    Catch ex As Exception

      ' Collect Exception Details
      Dim eventLogger As New EventLog()
      eventLogger.Source = "Application"
      Dim eventMessage As String = String.Format("Exception: {0} Stack: {1}", ex.Message, ex.StackTrace)
      eventLogger.WriteEntry(eventMessage, Diagnostics.EventLogEntryType.Error)
      MessageBox.Show(String.Format("An Error has Occurred: {0}", ex.Message), "Copy Master Documents", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Me.Close()

    End Try
  End Sub

  ''' <summary>
  ''' Fills both paths into the copy form, relabels it when uploading, and shows it.
  ''' </summary>
  Private Sub OpenFrom(ByVal pathFrom As String, ByVal pathTo As String, ByVal UploadFile As Boolean)

    FormCopy.txtFrom.Text = pathFrom
    FormCopy.txtTo.Text = pathTo

    If UploadFile Then

      FormCopy.Text = "CIMSability: Upload File"
      FormCopy.lblFrom.Text = "Upload File Location"
      FormCopy.btnFromleft.Text = "Upload File ->"

    End If

    FormCopy.Visible = True
    FormCopy.Show()
  End Sub

  ''' <summary>
  ''' Adds a node whose Tag is the folder's full path. With node_ Nothing it is a root labelled with
  ''' the full path (image 4), and each subfolder is added beneath it. Otherwise it is a child whose
  ''' image is 2 if it holds files and 1 if not. Image 3 marks a folder whose files could not be
  ''' listed.
  ''' </summary>
  Private Sub LoadFolder(ByVal path_ As String, ByRef node_ As TreeNode)
    Dim diPath As New DirectoryInfo(path_)
    Dim nodePath As New TreeNode(diPath.Name)

    nodePath.Tag = diPath.FullName

    MessageBox.Show(String.Format("MAIN|Path: {0} \n Dir: {1}", path_, diPath.FullName), "Copy Master Documents", MessageBoxButtons.OK, MessageBoxIcon.Error)


    If node_ Is Nothing Then
      nodePath.Text = diPath.FullName
      nodePath.ImageIndex = 4
      nodePath.SelectedImageIndex = 4
      trFolders.Nodes.Add(nodePath)
    Else

      Try
        If diPath.GetFiles().Length > 0 Then
          nodePath.ImageIndex = 2
        Else
          nodePath.ImageIndex = 1
        End If
        nodePath.SelectedImageIndex = 0

      Catch ex As Exception
        nodePath.ImageIndex = 3
        nodePath.SelectedImageIndex = 3
      End Try

      node_.Nodes.Add(nodePath)
    End If

    ' If the subfolders cannot be listed the error is ignored, and the node simply has no
    ' children.
    Try
      If node_ Is Nothing Then
        For Each diSub As DirectoryInfo In diPath.GetDirectories
          LoadFolder(diSub.FullName, nodePath)
        Next
      Else
        'only expand if there is a subdirectory
        If diPath.GetDirectories.Count > 0 Then
          ' This untagged "FAKE" child gives the node an expand sign without reading deeper;
          ' SelectNode replaces it with real subfolders.
          nodePath.Nodes.Add("FAKE", "")
        End If
      End If

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' m_lastPath is set before the Try, so even a folder that cannot be read becomes the last path.
  ''' </summary>
  Private Sub SelectFolder(ByVal path_ As String)

    lstFiles.Items.Clear()
    txtPath.Text = path_
    m_lastPath = path_

    Try

      Dim diPath As New DirectoryInfo(path_)
      For Each file As FileInfo In diPath.GetFiles()
        Dim lstItem As New ListViewItem(New String() {file.Name, file.Extension, file.LastWriteTime.ToString("hh:mm:ss tt dd/MM/yy")})

        ' Icons are cached by extension, so the first file of each extension supplies the icon for
        ' the rest. If GetIcon returns Nothing no key is added, and the next file with that
        ' extension tries again.
        If (ImageList1.Images.ContainsKey(file.Extension) = False) Then
          AddImage(file.FullName, file.Extension)
        End If

        lstItem.Tag = file
        lstItem.ImageKey = file.Extension
        lstFiles.Items.Add(lstItem)

      Next
    Catch ex As Exception

    End Try

  End Sub

  Private Sub AddImage(ByVal filename_ As String, ByVal ext_ As String)
    Dim associatedIcon As Icon = IconHelper.GetIcon(filename_)

    If associatedIcon IsNot Nothing Then
      ImageList1.Images.Add(ext_, associatedIcon)
    End If
  End Sub

  Private Sub trFolders_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trFolders.AfterSelect
    SelectNode(e.Node)
  End Sub

  Private Sub trFolders_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trFolders.BeforeExpand
    SelectNode(e.Node)
  End Sub

  ''' <summary>
  ''' Used for both selection and expansion. Nodes are loaded lazily, one level at a time, when
  ''' first reached.
  ''' </summary>
  Private Sub SelectNode(ByVal eNode As TreeNode)

    If eNode.Tag Is Nothing Then
      'test for fake node
      Exit Sub
    End If

    'test for permission denied directory
    If eNode.ImageIndex = 3 Then
      MsgBox("You do not have permissions to access this folder.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error")
      Exit Sub
    End If

    'selecting dummy node
    If eNode.GetNodeCount(False) = 1 Then
      If eNode.Nodes("FAKE") IsNot Nothing Then
        eNode.Nodes("FAKE").Remove()

        Dim diPath As New DirectoryInfo(eNode.FullPath)
        For Each diSub As DirectoryInfo In diPath.GetDirectories
          LoadFolder(diSub.FullName, eNode)
        Next

        If diPath.GetDirectories.Count > 0 Then
          eNode.Expand()
        End If

      End If

    End If

    ' Tag holds the path string set in LoadFolder.
    SelectFolder(eNode.Tag)
  End Sub

  Private Sub lstFiles_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstFiles.ColumnClick

    ' Clicking the sorted column again reverses the order; clicking another column starts that
    ' column ascending.
    If (e.Column = m_columnSorter.SortColumn) Then
      ' Reverse the current sort direction for this column.
      If (m_columnSorter.Order = SortOrder.Ascending) Then
        m_columnSorter.Order = SortOrder.Descending
      Else
        m_columnSorter.Order = SortOrder.Ascending
      End If
    Else
      ' Set the column number that is to be sorted; default to ascending.
      m_columnSorter.SortColumn = e.Column
      m_columnSorter.Order = SortOrder.Ascending
    End If

    ' Perform the sort with these new sort options.
    lstFiles.Sort()

  End Sub

  Private Sub txtPath_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPath.KeyPress
    Try

      Select Case (e.KeyChar)
        Case ControlChars.Cr
          ' Enter searches only nodes already loaded into the tree, so a folder below an
          ' unexpanded node reports "Invalid path".
          Dim oNode As TreeNode = GetNode(txtPath.Text, Nothing)

          If oNode IsNot Nothing Then
            If oNode.ImageIndex = 3 Then
              MsgBox("You do not have permissions to access this folder.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error")
            Else
              trFolders.SelectedNode = oNode
            End If
          Else
            MsgBox("Invalid path", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error")
            txtPath.Text = m_lastPath
          End If

          Exit Sub
      End Select

    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Depth-first search from the root, returning the first node whose Tag equals tag_, or Nothing.
  ''' </summary>
  Private Function GetNode(ByVal tag_ As String, ByRef node_ As TreeNode) As TreeNode

    If node_ Is Nothing Then
      node_ = trFolders.Nodes(0)
    End If

    If node_.Tag = tag_ Then
      Return node_
    Else
      For Each oSubNode As TreeNode In node_.Nodes
        Dim oNode As TreeNode = GetNode(tag_, oSubNode)

        If oNode IsNot Nothing Then
          Return oNode
        End If
      Next
    End If

    Return Nothing
  End Function

  Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
    SelectFolder(m_lastPath)
  End Sub

  Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

    Try

      Dim diPath As New DirectoryInfo(m_lastPath)
      ' A folder above the tree root is not in the tree and gives "Invalid path". At a drive root
      ' Parent is Nothing, and the resulting error is ignored.
      Dim oNode As TreeNode = GetNode(diPath.Parent.FullName, Nothing)

      If oNode IsNot Nothing Then
        trFolders.SelectedNode = oNode
      Else
        MsgBox("Invalid path", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error")
        txtPath.Text = m_lastPath
      End If

    Catch ex As Exception

    End Try
  End Sub

  Private Sub Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    'format display
    txtPath.Width = Me.Width - 150
    SplitContainer1.Height = Me.Height - 100

  End Sub

  Private Sub lstFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFiles.DoubleClick
    Try
      ' With nothing selected, indexing SelectedItems throws and the Catch ignores the
      ' double-click.
      If (lstFiles.SelectedItems(0) IsNot Nothing) Then
        OpenFile(lstFiles.SelectedItems(0).Tag)
      End If
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Starts the file by its name with its own folder as working directory. Dispose only releases
  ''' the Process object; the started application keeps running.
  ''' </summary>
  Private Sub OpenFile(ByVal file As FileInfo)

    Console.WriteLine(file.FullName)

    Dim myProcess As New Process()
    myProcess.StartInfo.WorkingDirectory = file.Directory.FullName
    myProcess.StartInfo.FileName = file.Name
    myProcess.Start()
    myProcess.Dispose()

  End Sub

End Class
