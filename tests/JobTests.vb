''' <summary>
''' One test for each job of the control, run as a host runs it.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Choose returns the database's DisplayName option, "Sample Repository", joined by "\" to the
    ''' chosen path below the root, so "Projects" gives "Sample Repository\Projects".
    ''' </summary>
    <Fact>
    Public Sub SignInAndChooseReturnsTheDisplayNameAndPath()
        Dim control As LFFolderBrowserCtrl = NewControl()
        Assert.Equal("Sample Repository\Projects", Choose(control, "Projects"))
        ' Database and UserName still hold what NewControl set after a dialog has run, and a
        ' second dialog on the same control works as the first did.
        Assert.Equal("SAMPLE", control.Database)
        Assert.Equal("admin", control.UserName)
        Assert.Equal("Sample Repository\Contracts", Choose(control, "Contracts"))
    End Sub

    <Fact>
    Public Sub CancelReturnsNothing()
        ' Cancel gives Nothing, which is not the "" that an unknown database gives in the next
        ' test.
        Assert.Null(Browse(NewControl(), Sub(f) CType(f, frmBrowseFolders).cmdCancel.PerformClick()))
    End Sub

    <Fact>
    Public Sub AnUnknownDatabaseIsReportedAndGivesEmpty()
        Dim control As LFFolderBrowserCtrl = NewControl()
        control.Database = "NOPE"
        Dim message As String = Nothing
        ' The window that shows here is the message, not the folder dialog. Its private field
        ' msgbox_text is read by reflection; if that field were absent, GetField would give
        ' Nothing, GetValue would throw, and Browse would rethrow the failure.
        Dim result As String = Browse(control, Sub(f) message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
        Assert.Equal("The database NOPE was not found", message)
        Assert.Equal("", result)
    End Sub

    <Fact>
    Public Sub AHandedInDatabaseIsUsedAndStaysSignedIn()
        ' The database is signed in to as guest outside the control. The settings are shared by
        ' every control, so UserName "nobody" and an empty InitialPath are set to show that the
        ' handed-in connection wins over the leftover settings.
        UseRepository(Sample())
        Dim database As LFDatabase = SignIn("guest", "guest")
        Dim connection As LFConnection = database.CurrentConnection
        Dim control As New LFFolderBrowserCtrl
        control.UserName = "nobody"
        control.InitialPath = ""
        control.DatabaseObject = database
        Assert.Equal("Sample Repository\Contracts", Choose(control, "Contracts"))
        ' The control reports the user of the handed-in session, guest, not the "nobody" it was
        ' given.
        Assert.Equal("guest", control.UserName)
        ' The same connection is still current, so the control neither replaced nor ended it;
        ' GetEntryByID would throw in CheckConnected if it had.
        Assert.Same(connection, database.CurrentConnection)
        Assert.Equal("\", database.GetEntryByID(1).FullPath)
    End Sub

    ''' <summary>
    ''' The deepest matching folder is selected with its parents expanded; a partial first name
    ''' matches, and a missing segment stops the walk at the folder above it.
    ''' </summary>
    <Theory>
    <InlineData("\Sample Repository\Projects\2026\Plans", "Projects\2026\Plans")>
    <InlineData("Projects\2026\Plans", "Projects\2026\Plans")>
    <InlineData("\Proj\20\Pla", "Projects\2026\Plans")>
    <InlineData("\Projects\Nope\Plans", "Projects")>
    <InlineData("\Plans shortcut\Drafts", "Plans shortcut\Drafts")>
    Public Sub InitialPathSelectsTheDeepestMatch(ByVal initialPath As String, ByVal expected As String)
        ' The check starts true and is ANDed over every ancestor, so a single collapsed parent
        ' fails it.
        Dim selected As String = Nothing
        Dim expanded As Boolean = True
        Browse(NewControl(initialPath), Sub(f)
                                            Dim node As TreeNode = CType(f, frmBrowseFolders).tvwFolders.SelectedNode
                                            selected = node.FullPath
                                            Do While node.Parent IsNot Nothing
                                                node = node.Parent
                                                expanded = expanded AndAlso node.IsExpanded
                                            Loop
                                        End Sub)
        ' TreeNode.FullPath joins node texts with "\" from the root, "Sample Repository", so the
        ' expected string gets that prefix.
        Assert.Equal("Sample Repository\" & expected, selected)
        Assert.True(expanded)
    End Sub

    <Fact>
    Public Sub ExpandingAFolderListsItsSubfolders()
        Dim projects As String() = Nothing
        Dim big As Integer
        Browse(NewControl(), Sub(f)
                                 Dim dialog As frmBrowseFolders = f
                                 Dim node As TreeNode = NodeAt(dialog, "Projects")
                                 node.Expand()
                                 projects = node.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                                 node = NodeAt(dialog, "Big")
                                 node.Expand()
                                 big = node.Nodes.Count
                             End Sub)
        Assert.Equal({"2026", "Archive"}, projects)
        Assert.Equal(501, big)
    End Sub

    ''' <summary>
    ''' Each node's closed and open images are those made for its type, its colour or the nearest
    ''' default one, and the shortcut overlay.
    ''' </summary>
    <Fact>
    Public Sub EachFolderGetsTheIconForItsTypeColourAndOverlay()
        ' Each image key reads Kind.State.Colour.Overlay. The type attribute picks the kind: none
        ' gives Folder, 128 gives RecordSeries, 64 gives RecordFolder. The colour 11665329 is hex
        ' B1FFB1 and appears as it is. For Archive's 255 the test expects FFB1B1 as the nearest
        ' default, and the shortcut gets the Shortcut overlay.
        Dim keys As New Dictionary(Of String, String)
        Browse(NewControl(), Sub(f)
                                 Dim dialog As frmBrowseFolders = f
                                 NodeAt(dialog, "Projects").Expand()
                                 NodeAt(dialog, "Contracts").Expand()
                                 For Each path As String In {"Projects", "Projects\2026", "Projects\Archive", "Contracts", "Contracts\Acme", "Plans shortcut"}
                                     Dim node As TreeNode = NodeAt(dialog, path)
                                     keys(path) = dialog.tvwFolders.ImageList.Images.Keys(node.ImageIndex) & " " & dialog.tvwFolders.ImageList.Images.Keys(node.SelectedImageIndex)
                                 Next
                             End Sub)
        Assert.Equal("Folder.Closed.000000.None Folder.Opened.000000.None", keys("Projects"))
        Assert.Equal("Folder.Closed.B1FFB1.None Folder.Opened.B1FFB1.None", keys("Projects\2026"))
        Assert.Equal("Folder.Closed.FFB1B1.None Folder.Opened.FFB1B1.None", keys("Projects\Archive"))
        Assert.Equal("RecordSeries.Closed.000000.None RecordSeries.Opened.000000.None", keys("Contracts"))
        Assert.Equal("RecordFolder.Closed.000000.None RecordFolder.Opened.000000.None", keys("Contracts\Acme"))
        Assert.Equal("Folder.Closed.000000.Shortcut Folder.Opened.000000.Shortcut", keys("Plans shortcut"))
    End Sub

    ''' <summary>
    ''' A language with strings shows them, one without shows the unprefixed ones, and Arabic turns
    ''' the form right to left.
    ''' </summary>
    <Theory>
    <InlineData("DE-de", "Bitte wählen Sie einen Ordner aus oder beenden Sie die Auswahl über 'Abbrechen'.", "Abbrechen", "Ordner in dem angegebenen Pfad anzeigen", False)>
    <InlineData("ja", "Vänligen välj en mapp eller klicka på 'avbryt'", "Avbryt", "Visa mappar som börjar med din inloggningssökväg", False)>
    <InlineData("ar-SA", "اختر فولدرًا أو اضغط [إلغاء] للإغلاق بدون اختيار", "خیار", "تعرض الفولدر باسم المستخدم الحالي", True)>
    Public Sub TheDialogSpeaksTheLanguageAsked(ByVal language As String, ByVal title As String, ByVal cancel As String, ByVal label As String, ByVal expectRightToLeft As Boolean)
        ' "ja" expects the strings shown for a language that has none of its own. Only ar-SA
        ' expects the form turned right to left.
        Dim shown As String() = Nothing
        Dim isRightToLeft As Boolean
        Browse(NewControl(language:=language), Sub(f)
                                                   Dim dialog As frmBrowseFolders = f
                                                   shown = {dialog.Text, dialog.cmdCancel.Text, dialog.Label1.Text}
                                                   isRightToLeft = dialog.RightToLeft = RightToLeft.Yes
                                               End Sub)
        Assert.Equal({title, cancel, label}, shown)
        Assert.Equal(expectRightToLeft, isRightToLeft)
    End Sub

    ''' <summary>
    ''' Closing stores the bounds for the signed-in user, and that user's next dialog opens with
    ''' their size; another user's keeps the default size.
    ''' </summary>
    <Fact>
    Public Sub TheWindowKeepsItsBoundsPerUser()
        ' Bounds are stored as left,top,right,bottom. SetBounds(30, 40, 600, 450) would give
        ' "30,40,630,490", but the test compares with the bounds the form actually took.
        Dim control As LFFolderBrowserCtrl = NewControl()
        Dim saved As Rectangle
        Browse(control, Sub(f)
                            f.SetBounds(30, 40, 600, 450)
                            saved = f.Bounds
                        End Sub)
        ' SignIn reads the attributes file that the control wrote beside the same repository file.
        ' NewControl is not called again, so the repository stays the same.
        Dim stored As String = SignIn("admin", "secret").GetTrusteeAttributesBySidEx("admin", AttributeName, 1000).GetAttribute(AttributeName)
        Assert.Equal(saved.Left & "," & saved.Top & "," & saved.Right & "," & saved.Bottom, stored)

        Dim reopened As Size
        ' Only Database is set, so the user and password come from the shared settings, which are
        ' still admin's.
        control = New LFFolderBrowserCtrl
        control.Database = "SAMPLE"
        Browse(control, Sub(f) reopened = CType(f, frmBrowseFolders).Size)
        Assert.Equal(saved.Size, reopened)

        ' guest has no stored attribute, so the dialog keeps its default size.
        control = New LFFolderBrowserCtrl
        control.UserName = "guest"
        control.Password = "guest"
        control.Database = "SAMPLE"
        Browse(control, Sub(f) reopened = CType(f, frmBrowseFolders).Size)
        Assert.NotEqual(saved.Size, reopened)
    End Sub

    <Fact>
    Public Sub AWrongPasswordFailsTheCall()
        ' The bad password fails in LFConnection.Create with a COMException. Setting the right one
        ' on the same control then works.
        Dim control As LFFolderBrowserCtrl = NewControl()
        control.Password = "wrong"
        Assert.Throws(Of Runtime.InteropServices.COMException)(Function() control.DisplayFolderBrowser())
        control.Password = "secret"
        Assert.Equal("Sample Repository\Projects", Choose(control, "Projects"))
    End Sub
End Class
