''' <summary>
''' Drives the Main browser form over temporary folders. Browse shows the form and calls its private
''' LoadFolder and SelectFolder, as a Folder start would; tests then select nodes, press buttons and
''' call handlers by reflection inside Answer. The tree holds only folders, and selecting one fills
''' lstFiles with its files' names, extensions and modified times. One test swaps the application's
''' command line to start Main from a link. Another opens FormCopy directly to check that both forms
''' mark and refuse a folder that cannot be listed.
''' </summary>
Public Class MainTests

    ''' <summary>Main with folder as its tree's root, as Main_Load opens a ?Folder= start.</summary>
    Private Function Browse(folder As String) As Main
        ' This form is not in a Using block, because the caller owns and disposes the form that is
        ' returned.
        Dim form As New Main()
        ' The form is shown first and then its root is loaded and selected, all inside Answer so
        ' that any box is dismissed.
        Answer(Sub()
                   form.Show()
                   ' Passing Nothing as the parent node makes folder the root of the tree.
                   Calls(form, "LoadFolder", folder, Nothing)
                   Calls(form, "SelectFolder", folder)
               End Sub)
        Return form
    End Function

    <Fact>
    Public Sub BrowseShowsTheFolderTreeAndItsFiles()
        ' sub/deep/ and empty/ are created as folders only, so before any selection sub shows one
        ' child node and empty shows none.
        Dim folder As String = NewFolder("a.txt", "b.docx", "sub/s.txt", "sub/deep/", "empty/")
        Using form As Main = Browse(folder)
            Dim root As TreeNode = form.trFolders.Nodes(0)
            Assert.Equal(folder, root.Text)
            ' The tree holds only folders; files go to lstFiles.
            Assert.Equal({"empty", "sub"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
            Assert.Equal(1, root.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "sub").Nodes.Count)
            Assert.Equal(0, root.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "empty").Nodes.Count)
            Dim item As ListViewItem = form.lstFiles.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "a.txt")
            Assert.Equal(".txt", item.SubItems(1).Text)
            ' Column 2 is the last write time on a 12-hour clock, with the day before the month.
            Assert.Equal(File.GetLastWriteTime(Path.Combine(folder, "a.txt")).ToString("hh:mm:ss tt dd/MM/yy"), item.SubItems(2).Text)
            ' Icons in ImageList1 are keyed by extension.
            Assert.True(form.ImageList1.Images.ContainsKey(".txt"))
            ' The count is two because the folders are not listed among the files.
            Assert.Equal(2, form.lstFiles.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAFolderLoadsItsSubfoldersAndListsItsFiles()
        Dim folder As String = NewFolder("a.txt", "sub/s.txt", "sub/deep/d.txt")
        Using form As Main = Browse(folder)
            ' sub is the root's only child, so Nodes(0) is sub.
            Dim subNode As TreeNode = form.trFolders.Nodes(0).Nodes(0)
            Answer(Sub() form.trFolders.SelectedNode = subNode)
            Assert.Equal({"deep"}, subNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"s.txt"}, form.lstFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' txtPath follows the selected folder.
            Assert.Equal(Path.Combine(folder, "sub"), form.txtPath.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnClicksSortAscendingThenDescendingAndAnotherColumnAscendingAgain()
        ' C.doc is capitalised to show that sorting ignores case.
        Dim folder As String = NewFolder("b.txt", "C.doc", "a.xls")
        Using form As Main = Browse(folder)
            Dim names As Func(Of String()) = Function() form.lstFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
            ' The first click on column 0 sorts ascending: a, b, C, with case ignored.
            Calls(form, "lstFiles_ColumnClick", form.lstFiles, New ColumnClickEventArgs(0))
            Assert.Equal({"a.xls", "b.txt", "C.doc"}, names())
            ' Clicking the same column again reverses the order to descending.
            Calls(form, "lstFiles_ColumnClick", form.lstFiles, New ColumnClickEventArgs(0))
            Assert.Equal({"C.doc", "b.txt", "a.xls"}, names())
            ' A new column starts ascending; by extension, .doc, .txt, .xls gives C, b, a.
            Calls(form, "lstFiles_ColumnClick", form.lstFiles, New ColumnClickEventArgs(1))
            Assert.Equal({"C.doc", "b.txt", "a.xls"}, names())
            ' A second click on column 1 reverses it to .xls, .txt, .doc.
            Calls(form, "lstFiles_ColumnClick", form.lstFiles, New ColumnClickEventArgs(1))
            Assert.Equal({"a.xls", "b.txt", "C.doc"}, names())
        End Using
    End Sub

    <Fact>
    Public Sub UpSelectsTheParentFolderOrSaysInvalidPath()
        Dim folder As String = NewFolder("sub/s.txt")
        Using form As Main = Browse(folder)
            ' sub is selected first so that Up has a parent to move to.
            Answer(Sub() form.trFolders.SelectedNode = form.trFolders.Nodes(0).Nodes(0))
            Answer(Sub() form.btnUp.PerformClick())
            Assert.Same(form.trFolders.Nodes(0), form.trFolders.SelectedNode)
            Assert.Equal(folder, form.txtPath.Text)
            ' At the tree's root, Up says Invalid path even though the folder has a parent on
            ' disk, and txtPath stays as it was.
            Assert.Contains("Invalid path", Answer(Sub() form.btnUp.PerformClick()))
            Assert.Equal(folder, form.txtPath.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshListsFilesAddedSince()
        Dim folder As String = NewFolder("a.txt")
        Using form As Main = Browse(folder)
            ' The file is written after browsing, so it shows only once Refresh lists the folder
            ' again.
            File.WriteAllText(Path.Combine(folder, "new.txt"), "")
            Answer(Sub() form.btnRefresh.PerformClick())
            Assert.Contains("new.txt", form.lstFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
    End Sub

    <Fact>
    Public Sub EnterInThePathBoxSelectsItsFolderOrSaysInvalidPath()
        Dim folder As String = NewFolder("sub/s.txt")
        Using form As Main = Browse(folder)
            ' Character 13 is the Enter key, which the handler acts on.
            Dim enter As New KeyPressEventArgs(ChrW(13))
            form.txtPath.Text = Path.Combine(folder, "sub")
            ' Enter on a valid path selects the matching tree node.
            Answer(Sub() Calls(form, "txtPath_KeyPress", form.txtPath, enter))
            Assert.Same(form.trFolders.Nodes(0).Nodes(0), form.trFolders.SelectedNode)
            form.txtPath.Text = Path.Combine(folder, "nowhere")
            ' An unknown folder is refused, and txtPath goes back to the last selected folder
            ' instead of keeping the typed text.
            Assert.Contains("Invalid path", Answer(Sub() Calls(form, "txtPath_KeyPress", form.txtPath, enter)))
            Assert.Equal(Path.Combine(folder, "sub"), form.txtPath.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheListedFileAndALinkOpensNoProgram()
        Dim folder As String = NewFolder("a.txt")
        ' The test watches the double-click through the console and expects the file's full path
        ' on standard output.
        Using form As Main = Browse(folder), output As New StringWriter()
            Dim console As TextWriter = System.Console.Out
            System.Console.SetOut(output)
            Try
                form.lstFiles.Items(0).Selected = True
                Answer(Sub() Calls(form, "lstFiles_DoubleClick", form.lstFiles, EventArgs.Empty))
            Finally
                ' The console is restored in Finally so that a failure doesn't leave later tests
                ' writing into this writer.
                System.Console.SetOut(console)
            End Try
            Assert.Equal(Path.Combine(folder, "a.txt"), output.ToString().Trim())
        End Using
        ' A link naming a program is refused, not started: Main_Load reads it as the start's argument.
        Dim arguments As FieldInfo = GetType(ApplicationServices.ConsoleApplicationBase).GetField("arguments", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The application's command-line arguments are set by reflection to a cimsfe link; the
        ' upper-case EXE shows that the extension check ignores case.
        arguments.SetValue(Global.BRABEVIO.FileExplorer.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({"cimsfe://?File=" & Path.Combine(folder, "setup.EXE")}))
        Try
            Using form As New Main()
                ' Show runs the form's load, which reads the link and refuses it, even though the
                ' file does not exist.
                Assert.Contains("A program cannot be opened from a link.", Answer(AddressOf form.Show))
            End Using
        Finally
            ' The arguments are reset to Nothing in Finally so that later tests start without any.
            arguments.SetValue(Global.BRABEVIO.FileExplorer.My.MyProject.Application, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AFolderThatCannotBeListedIsMarkedAndRefusedInBothForms()
        ' gone is never created, so listing it fails.
        Dim folder As String = NewFolder("sub/")
        Using form As Main = Browse(folder)
            Dim gone As String = Path.Combine(folder, "gone")
            ' With the root as the parent node, LoadFolder adds gone under it even though gone
            ' does not exist.
            Answer(Sub() Calls(form, "LoadFolder", gone, form.trFolders.Nodes(0)))
            Dim node As TreeNode = form.trFolders.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "gone")
            ' The unreadable folder's node is marked with image 3.
            Assert.Equal(3, node.ImageIndex)
            ' Selecting the marked node brings up a permissions message.
            Assert.Contains("You do not have permissions to access this folder.", Answer(Sub() form.trFolders.SelectedNode = node))
        End Using
        ' FormCopy is opened directly, with its path boxes filled before Show so that both trees
        ' load from folder.
        Using copy As New FormCopy()
            copy.txtFrom.Text = folder
            copy.txtTo.Text = folder
            Answer(AddressOf copy.Show)
            Dim gone As String = Path.Combine(folder, "gone")
            Dim root As TreeNode = copy.tvTo.Nodes(0)
            ' LoadTrees takes a folder, a parent node and a tree, and it marks the unreadable
            ' folder the same way LoadFolder does in Main.
            Answer(Sub() Calls(copy, "LoadTrees", gone, root, copy.tvTo))
            Dim node As TreeNode = root.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "gone")
            Assert.Equal(3, node.ImageIndex)
            Assert.Contains("You do not have permissions to access this folder.", Answer(Sub() copy.tvTo.SelectedNode = node))
        End Using
    End Sub

End Class
