''' <summary>
''' Does a host program's part for the tests: writes the repository file that the stand-in reads,
''' makes the control with its sign-in set, and runs DisplayFolderBrowser with the dialog that it
''' shows handed to the test, which closes it.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Host
    Public Const AttributeName As String = "[Settings]LFSOFolderBrowserPos"

    Public Function Sample() As XElement
        Return _
            <repository>
                <database name="SAMPLE">
                    <option name="DisplayName" value="Sample Repository"/>
                    <user name="admin" password="secret"/>
                    <user name="guest" password="guest"/>
                    <folder name="Big">
                        <%= From i In Enumerable.Range(1, 501) Select <folder name=<%= "F" & i.ToString("000") %>/> %>
                    </folder>
                    <folder name="Projects">
                        <folder name="2026" color="11665329">
                            <folder name="Plans"><folder name="Drafts"/></folder>
                        </folder>
                        <folder name="Archive" color="255"/>
                    </folder>
                    <folder name="Contracts" type="128"><folder name="Acme" type="64"/></folder>
                    <shortcut name="Plans shortcut" target="\Projects\2026\Plans"/>
                </database>
            </repository>
    End Function

    ''' <summary>
    ''' Writes the repository to a new file, points the stand-in at it and returns its path.
    ''' </summary>
    Public Function UseRepository(ByVal repository As XElement) As String
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "lfso92-" & Guid.NewGuid().ToString("N") & ".xml")
        repository.Save(file)
        Environment.SetEnvironmentVariable("LFSO92_REPOSITORY", file)
        Return file
    End Function

    ''' <summary>
    ''' Signs in to the sample database as a host does and returns it.
    ''' </summary>
    Public Function SignIn(ByVal user As String, ByVal password As String) As LFDatabase
        Dim database As LFDatabase = New LFApplication().GetAllDatabases(False).First(Function(d) d.Name = "SAMPLE")
        Dim connection As New LFConnection With {.UserName = user, .Password = password}
        connection.Create(database)
        Return database
    End Function

    ''' <summary>
    ''' A new control on a new sample repository, signed in as admin, in English, with no initial
    ''' path: the settings are shared by every control, so each test sets them all.
    ''' </summary>
    Public Function NewControl(Optional ByVal initialPath As String = "", Optional ByVal language As String = "en") As LFFolderBrowserCtrl
        UseRepository(Sample())
        Dim control As New LFFolderBrowserCtrl
        control.UserName = "admin"
        control.Password = "secret"
        control.Database = "SAMPLE"
        control.InitialPath = initialPath
        control.Language = language
        Return control
    End Function

    ''' <summary>
    ''' Calls DisplayFolderBrowser; once a window shows, hands it to act on the UI thread, then
    ''' closes it if act did not. A failure inside act is thrown after the call returns.
    ''' </summary>
    Public Function Browse(ByVal control As LFFolderBrowserCtrl, ByVal act As Action(Of Form)) As String
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible)
                If shown Is Nothing Then Return
                timer.Stop()
                Try
                    act(shown)
                Catch ex As Exception
                    failure = ex
                End Try
                If shown.Visible Then shown.Close()
            End Sub
        timer.Start()
        Dim result As String = control.DisplayFolderBrowser()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception("The dialog's check failed", failure)
        Return result
    End Function

    ''' <summary>
    ''' Chooses the folder at a path of node texts below the root and presses OK.
    ''' </summary>
    Public Function Choose(ByVal control As LFFolderBrowserCtrl, ByVal path As String) As String
        Return Browse(control, Sub(f)
                                   Dim dialog As frmBrowseFolders = f
                                   dialog.tvwFolders.SelectedNode = NodeAt(dialog, path)
                                   dialog.cmdOK.PerformClick()
                               End Sub)
    End Function

    ''' <summary>
    ''' The node at a path of node texts below the root, such as "Projects\2026".
    ''' </summary>
    Public Function NodeAt(ByVal dialog As frmBrowseFolders, ByVal path As String) As TreeNode
        Dim node As TreeNode = dialog.tvwFolders.Nodes(0)
        For Each part As String In path.Split("\"c)
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = part)
        Next
        Return node
    End Function
End Module
