<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user would: answers its modal boxes, calls its private
''' handlers, makes the folders it browses and sets its app settings.
''' </summary>
Friend Module Ui

    ''' <summary>
    ''' Opens Mono's X display before any form is made: made first by a form off the main thread,
    ''' it sometimes fails for the whole run. Each test calls into this module before it makes a form.
    ''' </summary>
    Sub New()
        GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetMethod("GetInstance").Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs action while a timer answers each modal box: a message box with reply, the name
    ''' dialog with name and its OK button (Cancel when name is Nothing). Returns what the message
    ''' boxes said and, for the name dialog, the proposed name and whether it was selected.
    ''' </summary>
    Public Function Answer(action As Action, Optional name As String = Nothing, Optional reply As DialogResult = DialogResult.OK) As List(Of String)
        Dim said As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not box.Modal Then Continue For
                    Dim dialog As FormModifyFileName = TryCast(box, FormModifyFileName)
                    If dialog Is Nothing Then
                        said.Add(CStr(box.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.DialogResult = reply
                    Else
                        Dim proposed As TextBox = dialog.txtCopyTo
                        said.Add(proposed.Text & If(proposed.SelectionLength = proposed.TextLength, " selected", " caret at " & proposed.SelectionStart))
                        If name Is Nothing Then
                            dialog.CancelButton.PerformClick()
                        Else
                            proposed.Text = name
                            dialog.AcceptButton.PerformClick()
                        End If
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return said
    End Function

    ''' <summary>Calls a private method of the program, as its own code calls it.</summary>
    Public Function Calls(target As Object, method As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' A new folder holding the given files ("sub/a.txt"; a name ending in "/" is a folder).
    ''' Each file holds its own name.
    ''' </summary>
    Public Function NewFolder(ParamArray names() As String) As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "fe-test", Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(root)
        For Each name As String In names
            Dim full As String = Path.Combine(root, name)
            Directory.CreateDirectory(Path.GetDirectoryName(full))
            If Not name.EndsWith("/") Then File.WriteAllText(full, name)
        Next
        Return root
    End Function

    ''' <summary>Writes the app settings the program reads (key, value, key, value, ...).</summary>
    Public Sub Settings(ParamArray pairs() As String)
        Dim adds As String = ""
        For i As Integer = 0 To pairs.Length - 1 Step 2
            adds &= String.Format("<add key=""{0}"" value=""{1}"" />", pairs(i), pairs(i + 1))
        Next
        File.WriteAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile,
                          "<configuration><appSettings>" & adds & "</appSettings></configuration>")
        ' Mono's RefreshSection does nothing, and System.Web swaps in a caching configuration system
        ' of its own: a fresh client one reads the file again.
        Dim manager As Type = GetType(Configuration.ConfigurationManager)
        manager.GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing,
            Activator.CreateInstance(manager.Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True))
    End Sub

End Module
