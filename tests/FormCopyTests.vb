''' <summary>
''' Drives FormCopy end to end. Each test builds temporary master and client folders with NewFolder,
''' then opens the copy form through Main's private OpenFrom. It then selects tree nodes, presses
''' buttons and lets Answer reply to the name dialog and the message boxes. The constructor writes a
''' config with no app settings, so each test starts with Worldox off and the name-modifying
''' settings absent; tests that need them call Settings again. Copy returns what the dialogs said,
''' which the tests check alongside the files written into the client folder and the reloaded client
''' tree.
''' </summary>
Public Class FormCopyTests

    Public Sub New()
        ' With no pairs, Settings rewrites the config file to an empty appSettings, which clears
        ' whatever an earlier test set.
        Settings()
    End Sub

    ''' <summary>The copy form as Main opens it for a ?From=master&amp;To=client start.</summary>
    Private Function OpenCopy(master As String, client As String, Optional upload As Boolean = False) As FormCopy
        ' Main serves only as the launcher; the copy form it opens stays open after Main is
        ' disposed, and the lookup below relies on that.
        Using form As New Main()
            ' OpenFrom runs inside Answer so that any message box it raises is dismissed instead
            ' of blocking the test.
            Answer(Sub() Calls(form, "OpenFrom", master, client, upload))
        End Using
        ' Single throws when no copy form, or more than one, is open, so each test must dispose
        ' the form it opened.
        Return Application.OpenForms.OfType(Of FormCopy)().Single()
    End Function

    Private Function Texts(node As TreeNode) As String()
        ' The child texts come in tree order, which is the order in which the form added them;
        ' tests that depend on file-system order sort them first.
        Return node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Private Function Child(node As TreeNode, text As String) As TreeNode
        ' Single fails the test when no child, or more than one, has this text.
        Return node.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = text)
    End Function

    ''' <summary>
    ''' Selects the master file and the client node (none when Nothing), presses the copy button
    ''' and answers the name dialog with name and the message boxes with reply.
    ''' </summary>
    Private Function Copy(form As FormCopy, file As String, name As String, Optional reply As DialogResult = DialogResult.OK, Optional target As TreeNode = Nothing) As List(Of String)
        ' The client node is set before the master node, and the click runs inside Answer so the
        ' name dialog and the boxes it raises get answered; a target of Nothing copies into the
        ' client root.
        Return Answer(Sub()
                          form.tvTo.SelectedNode = target
                          form.tvFrom.SelectedNode = Child(form.tvFrom.Nodes(0), file)
                          form.btnFromleft.PerformClick()
                      End Sub, name, reply)
    End Function

    <Fact>
    Public Sub OpensBothFoldersAsTreesAndLoadsDeeperLevelsOnSelect()
        ' Only one level below each root is loaded when the form opens: sub shows at first, but
        ' deep appears only after sub is selected.
        Dim master As String = NewFolder("one.txt", "sub/s.txt", "sub/deep/x.txt")
        Dim client As String = NewFolder("c.txt")
        Using form As FormCopy = OpenCopy(master, client)
            Assert.True(form.Visible)
            Assert.Equal(master, form.tvFrom.Nodes(0).Text)
            Assert.Equal({"one.txt", "sub"}, Texts(form.tvFrom.Nodes(0)))
            Assert.Equal(client, form.tvTo.Nodes(0).Text)
            Assert.Equal({"c.txt"}, Texts(form.tvTo.Nodes(0)))
            Dim subNode As TreeNode = Child(form.tvFrom.Nodes(0), "sub")
            ' Selecting a node runs the tree's select handler, which loads that folder's children.
            Answer(Sub() form.tvFrom.SelectedNode = subNode)
            ' s.txt comes before deep, so files are added ahead of subfolders rather than in
            ' alphabetical order.
            Assert.Equal({"s.txt", "deep"}, Texts(subNode))
        End Using
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectedFileIntoTheClientUnderTheNewName()
        Dim master As String = NewFolder("two.docx")
        Dim client As String = NewFolder()
        Using form As FormCopy = OpenCopy(master, client)
            ' The name dialog is answered with renamed, and the form adds the source extension,
            ' giving renamed.docx.
            Dim said As List(Of String) = Copy(form, "two.docx", "renamed")
            ' "two selected" means the dialog proposed the file name without its extension, with
            ' all of its text selected.
            Assert.Contains("two selected", said)
            Assert.Contains("File Copy Complete!", said)
            Assert.Equal("two.docx", File.ReadAllText(Path.Combine(client, "renamed.docx")))
            ' The client tree is reloaded after the copy, so the new file shows without a refresh.
            Assert.Equal({"renamed.docx"}, Texts(form.tvTo.Nodes(0)))

            ' The master root is a folder, not a file, so the copy button must ask for a file.
            form.tvFrom.SelectedNode = form.tvFrom.Nodes(0)
            Assert.Contains("Please Select a File to Copy.", Answer(Sub() form.btnFromleft.PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub UploadRetitlesTheCopyForm()
        ' Passing True for upload changes only the form's captions, which are checked below.
        Using form As FormCopy = OpenCopy(NewFolder(), NewFolder(), True)
            Assert.Equal("CIMSability: Upload File", form.Text)
            Assert.Equal("Upload File Location", form.lblFrom.Text)
            Assert.Equal("Upload File ->", form.btnFromleft.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshButtonsReloadEachTreeFromItsRoot()
        Dim master As String = NewFolder("one.txt")
        Dim client As String = NewFolder("c.txt")
        Using form As FormCopy = OpenCopy(master, client)
            ' Files written after the form opens stay hidden until the matching refresh button
            ' reloads that tree from its root; the other tree keeps its old contents.
            File.WriteAllText(Path.Combine(master, "new.txt"), "")
            File.WriteAllText(Path.Combine(client, "new.txt"), "")
            Answer(Sub() form.btnRefreshFrom.PerformClick())
            ' The listing is sorted here because the order in which the file system returns
            ' entries is not fixed.
            Assert.Equal({"new.txt", "one.txt"}, Texts(form.tvFrom.Nodes(0)).OrderBy(Function(t) t))
            Assert.Equal({"c.txt"}, Texts(form.tvTo.Nodes(0)))
            Answer(Sub() form.btnRefreshTo.PerformClick())
            Assert.Equal({"c.txt", "new.txt"}, Texts(form.tvTo.Nodes(0)).OrderBy(Function(t) t))
        End Using
    End Sub

    <Fact>
    Public Sub WorldoxNamesTheTreesAndTheProposedNameOnlyWhenOn()
        Dim master As String = NewFolder("Report.v1.docx")
        Dim client As String = NewFolder()
        ' This is written before OpenCopy, so the form sees Worldox on while it builds its trees.
        Settings("Worldox", "true")
        Using form As FormCopy = OpenCopy(master, client)
            Assert.Equal({"Report.v1"}, Texts(form.tvFrom.Nodes(0)))
            ' The node is found by its Worldox text, and the proposed name is that text; the copy
            ' still receives the source's .docx extension.
            Assert.Contains("Report.v1 selected", Copy(form, "Report.v1", "Worldox"))
            Assert.True(File.Exists(Path.Combine(client, "Worldox.docx")))
        End Using
        ' Enabled compares against exactly "true", so "True" leaves Worldox off and the tree shows
        ' the full file name.
        Settings("Worldox", "True")
        Using form As FormCopy = OpenCopy(master, client)
            Assert.Equal({"Report.v1.docx"}, Texts(form.tvFrom.Nodes(0)))
        End Using
    End Sub

    <Fact>
    Public Sub CloseClosesTheCopyForm()
        Using form As FormCopy = OpenCopy(NewFolder(), NewFolder())
            ' Cancel both closes and disposes the form, so no copy form remains in OpenForms.
            form.btnCancel.PerformClick()
            Assert.True(form.IsDisposed)
            Assert.Empty(Application.OpenForms.OfType(Of FormCopy)())
        End Using
    End Sub

    <Fact>
    Public Sub ACopyIntoAClientFolderThatIsGoneSaysAnErrorHasOccurred()
        Dim master As String = NewFolder("two.docx")
        Dim client As String = NewFolder()
        Using form As FormCopy = OpenCopy(master, client)
            ' Deleting the client folder after the trees have loaded makes the copy itself fail,
            ' and the failure is reported in a message box that begins with a fixed prefix.
            Directory.Delete(client)
            Assert.Contains(Copy(form, "two.docx", "two"), Function(said) said.StartsWith("An Error has Occurred: "))
        End Using
    End Sub

    <Fact>
    Public Sub TheProposedNameFollowsTheModifyDocumentNameSettings()
        ' Today's date in the same format the date cases use, because the proposed name contains
        ' it.
        Dim today As String = Date.Today.ToString("yyyyMMdd")
        ' Each row holds a mode, type, value, separator and select flag, then what the name dialog
        ' shows. Prefix puts the value and separator before the base name (DRAFT-two) and postfix
        ' puts them after it. FALSE leaves the caret at the end instead of selecting everything:
        ' two_v1 is 6 characters long. An unknown mode (suffix) or type (number) leaves the name
        ' as two.
        Dim cases As String()() = {
            New String() {"prefix", "date", "yyyyMMdd", "_", "", today & "_two selected"},
            New String() {"prefix", "string", "DRAFT", "-", "", "DRAFT-two selected"},
            New String() {"postfix", "date", "yyyyMMdd", " ", "", "two " & today & " selected"},
            New String() {"postfix", "string", "v1", "_", "FALSE", "two_v1 caret at 6"},
            New String() {"suffix", "string", "v1", "_", "", "two selected"},
            New String() {"prefix", "number", "1", "_", "", "two selected"}}
        Using form As FormCopy = OpenCopy(NewFolder("two.docx"), NewFolder())
            For Each item As String() In cases
                Settings("modifyDocumentNameMode", item(0), "modifyDocumentNameType", item(1), "modifyDocumentNameValue", item(2),
                         "modifyDocumentNameSeparator", item(3), "modifyDocumentNameSelect", item(4))
                ' A name of Nothing cancels the dialog, so each case ends in Copy Cancelled. The
                ' settings change between copies on one open form, so they are read at each copy.
                Assert.Equal({item(5), "Copy Cancelled"}, Copy(form, "two.docx", Nothing))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheTargetNameGetsTheSourceExtensionUnlessItHasIt()
        Dim client As String = NewFolder()
        Using form As FormCopy = OpenCopy(NewFolder("two.docx"), client)
            ' plain gets .docx appended; kept.docx already ends in the source extension and does
            ' not get a second one.
            Copy(form, "two.docx", "plain")
            Copy(form, "two.docx", "kept.docx")
            Assert.Equal({"kept.docx", "plain.docx"}, Directory.GetFiles(client).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub TheTargetFolderIsTheRootTheSelectedFolderOrTheSelectedFilesFolder()
        Dim client As String = NewFolder("two copy.docx", "csub/inner.txt")
        Using form As FormCopy = OpenCopy(NewFolder("two.docx"), client)
            ' With no client node selected, the file goes to the client root.
            Copy(form, "two.docx", "atRoot")
            Dim folder As TreeNode = Child(form.tvTo.Nodes(0), "csub")
            ' With a folder node as the target, the file goes inside that folder.
            Copy(form, "two.docx", "inFolder", target:=folder)
            ' The node is fetched again because the copy has reloaded the client tree.
            folder = Child(form.tvTo.Nodes(0), "csub")
            ' Selecting csub loads its children so that inner.txt can be found.
            Answer(Sub() form.tvTo.SelectedNode = folder)
            ' With a file node as the target, the copy goes into that file's folder.
            Copy(form, "two.docx", "besideFile", target:=Child(folder, "inner.txt"))
            ' With a root file as the target, the copy goes to the root under the new name and
            ' leaves the selected file alone.
            Copy(form, "two.docx", "renamed", target:=Child(form.tvTo.Nodes(0), "two copy.docx"))
            Assert.Equal({"atRoot.docx", "renamed.docx", "two copy.docx"}, Directory.GetFiles(client).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
            Assert.Equal({"besideFile.docx", "inFolder.docx", "inner.txt"}, Directory.GetFiles(Path.Combine(client, "csub")).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub AnExistingTargetIsKeptOnNoAndOverwrittenOnYesAndCancelOrNoNameCopiesNothing()
        ' Both files start out holding their own names; two.docx is then overwritten with old so
        ' it can be told apart from the master's copy.
        Dim client As String = NewFolder("two.docx", "two.v2.docx")
        Dim target As String = Path.Combine(client, "two.docx")
        File.WriteAllText(target, "old")
        Using form As FormCopy = OpenCopy(NewFolder("two.docx"), client)
            ' Answering No to the overwrite question keeps old and cancels the copy.
            Assert.Contains("Copy Cancelled", Copy(form, "two.docx", "two", DialogResult.No))
            Assert.Equal("old", File.ReadAllText(target))
            ' two.v2 does not end in .docx, so it becomes two.v2.docx, which already exists, and
            ' No keeps it.
            Assert.Contains("Copy Cancelled", Copy(form, "two.docx", "two.v2", DialogResult.No))
            Assert.Equal("two.v2.docx", File.ReadAllText(Path.Combine(client, "two.v2.docx")))
            ' Answering Yes overwrites the file with the master's contents.
            Assert.Contains("File Copy Complete!", Copy(form, "two.docx", "two", DialogResult.Yes))
            Assert.Equal("two.docx", File.ReadAllText(target))
            ' Both a cancelled dialog and an accepted empty name end in Copy Cancelled.
            Assert.Contains("Copy Cancelled", Copy(form, "two.docx", Nothing))
            Assert.Contains("Copy Cancelled", Copy(form, "two.docx", ""))
            ' Only the two original files remain, so no cancelled attempt wrote a file.
            Assert.Equal({target, Path.Combine(client, "two.v2.docx")}, Directory.GetFiles(client).OrderBy(Function(f) f))
        End Using
    End Sub

End Class
