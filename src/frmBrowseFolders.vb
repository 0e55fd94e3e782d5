' Shows a folder tree for the database in gLFDatabase and lets the user pick one folder.
' InitializeTree sets the language and icons, builds the root node, fills it through
' GetSubFolders, walks gstrInitialPath to preselect a folder, and restores the saved window
' bounds. tvwFolders_BeforeExpand then swaps placeholder children for real ones as nodes open.
' Each node's Tag holds its entry ID as a string, which GetSubFolders and cmdOK_Click pass back to
' GetEntryByID, and a lone child tagged "0" marks a folder whose children are not loaded yet. OK
' writes the chosen path to gstrSelFolder, and closing saves the bounds as a per-user attribute.
Imports LFSO92Lib
Imports System.Runtime.InteropServices


Friend Class frmBrowseFolders
    Inherits System.Windows.Forms.Form

    Private Const ICON_OPENFOLDER As String = "OpenFolder.ico"
    Private Const ICON_CLOSEDFOLDER As String = "Folder.ico"

    ''' <summary>
    ''' Win32 colour integers, which ColorTranslator.FromWin32 reads with red in the low byte;
    ''' GetSubFolders uses the same encoding for the colour column.
    ''' </summary>
    Private Const Color_lightgreen As Integer = 11665329
    Private Const Color_lightyellow As Integer = 11665407
    Private Const Color_lightRed As Integer = 11645439
    Private Const Color_pink As Integer = 16757247
    Private Const Color_lavendar As Integer = 16757169
    Private Const Color_lightBlue As Integer = 16777137
    Private Const Color_White As Integer = 16777215
    Private Const Color_olive As Integer = 46009
    Private Const Color_lightOlive As Integer = 11588294
    Private Const Color_tan As Integer = 9428471
    Private Const Color_lightOrange As Integer = 9026297
    Private Const Color_blue As Integer = 15251357
    Private Const Color_grey As Integer = 12566463
    Private Const Color_green As Integer = 8035122
    Private Const Color_brown As Integer = 3185095
    Private Const Color_Orange As Integer = 877282
    Private Const Color_purple As Integer = 7029907
    Private Const Color_steelGrey As Integer = 9730411
    Private Const Color_darkgrey As Integer = 7303023
    Private Const Color_DarkGreen As Integer = 2854710
    Private Const Color_DarkOlive As Integer = 4557687
    Private Const Color_Red As Integer = 2431681
    Private Const Color_DarkPurple As Integer = 10698588
    Private Const Color_DarkBLue As Integer = 10836008
    Private Const Color_SuperDarkGrey As Integer = 5197647
    Private Const Color_Unspecified As Integer = 0

    ''' <summary>
    ''' Becomes iconGen.DefaultColors in InitializeTree in this order, converted one by one with
    ''' FromWin32; the last entry is Color_Unspecified (0).
    ''' </summary>
    Private Shared ReadOnly ColorList As Integer() = New Integer() _
         {Color_lightgreen, Color_lightyellow, Color_lightRed, _
          Color_pink, Color_lavendar, Color_lightBlue, _
          Color_White, Color_olive, Color_lightOlive, _
          Color_tan, Color_lightOrange, Color_blue, Color_grey, Color_green, _
          Color_brown, Color_Orange, Color_purple, Color_steelGrey, Color_darkgrey, _
          Color_DarkGreen, Color_DarkOlive, Color_Red, Color_DarkPurple, _
          Color_DarkBLue, Color_SuperDarkGrey, Color_Unspecified}
    ''' <summary>
    ''' Created and loaded with base images in InitializeTree; GetSubFolders asks it for icon
    ''' indexes, so InitializeTree must run before any folder is listed.
    ''' </summary>
    Private iconGen As IconGenerator
    ''' <summary>
    ''' Three-letter code from LanguageISOToLanguage, used as a prefix on resource keys in Load; if
    ''' it is still Nothing there, the concatenation gives the plain key.
    ''' </summary>
    Private Language As String

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' If there is no selected node or the lookup raises, the assignment is skipped and the
        ' form still closes, leaving gstrSelFolder as it was.
        On Error Resume Next
        ' The node Tag is the entry ID string stored by InitializeTree or GetSubFolders.
        gstrSelFolder = gstrDatabase + gLFDatabase.GetEntryByID(tvwFolders.SelectedNode.Tag).FullPath
        Me.Close()
    End Sub

    Private Sub frmBrowseFolders_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any failure while saving the bounds is ignored so that closing is never blocked.
        On Error Resume Next
        Dim OldBounds As Rectangle = Bounds
        Dim attrNameWindowPos As String = "[Settings]LFSOFolderBrowserPos"
        Dim pAttr As LFSO92Lib.ILFTrusteeAttributes = gLFDatabase.GetTrusteeAttributesBySidEx(gLFDatabase.CurrentConnection.SID, attrNameWindowPos, 1000)
        ' Stored as left,top,right,bottom; InitializeTree subtracts to get width and height back,
        ' e.g. "10,20,410,320" restores a 400 by 300 window at (10,20).
        Dim strNewPos As String = OldBounds.Left & "," & OldBounds.Top & "," & OldBounds.Right & "," & OldBounds.Bottom

        pAttr.PutAttribute(attrNameWindowPos, strNewPos)
        ' PutAttribute only stages the value; Update writes it for the current connection's SID,
        ' so each user keeps their own position.
        pAttr.Update()
    End Sub

    ''' <summary>
    ''' Compares case-sensitively against lowercase prefixes, so callers lowercase first, as
    ''' InitializeTree does. The first matching prefix wins, e.g. "de-ch" gives "deu". Anything
    ''' unlisted, including "pt-pt" or "zh-cn", falls through to "eng".
    ''' </summary>
    Public Function LanguageISOToLanguage(ByVal strLanguageISO As String) As String
        If (strLanguageISO.StartsWith("ar")) Then
            Return "ara"
        ElseIf (strLanguageISO.StartsWith("de")) Then
            Return "deu"
        ElseIf (strLanguageISO.StartsWith("es")) Then
            Return "esp"
        ElseIf (strLanguageISO.StartsWith("zh-hant")) Then
            Return "cht"
        ElseIf (strLanguageISO.StartsWith("zh-hans")) Then
            Return "chs"
        ElseIf (strLanguageISO.StartsWith("fr")) Then
            Return "fra"
        ElseIf (strLanguageISO.StartsWith("he")) Then
            Return "heb"
        ElseIf (strLanguageISO.StartsWith("it")) Then
            Return "ita"
        ElseIf (strLanguageISO.StartsWith("ja")) Then
            Return "jpn"
        ElseIf (strLanguageISO.StartsWith("pt-br")) Then
            Return "ptb"
        ElseIf (strLanguageISO.StartsWith("ru")) Then
            Return "rus"
        ElseIf (strLanguageISO.StartsWith("ko")) Then
            Return "kor"
        ElseIf (strLanguageISO.StartsWith("vi")) Then
            Return "vnm"
        ElseIf (strLanguageISO.StartsWith("th")) Then
            Return "tha"
        ElseIf (strLanguageISO.StartsWith("tr")) Then
            Return "trk"
        Else
            Return "eng"
        End If
    End Function

    Sub InitializeTree()
        On Error GoTo Init_Err
        ' Language sources are tried in order: the global setting, the per-user registry value,
        ' the machine registry value, then the UI culture. Only a Nothing moves on to the next
        ' source.
        Language = gstrLanguage

        If (Language Is Nothing) Then
            Language = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Laserfiche\Client8\Profile\Options", "LanguageISO", Nothing)
        End If

        If (Language Is Nothing) Then
            Language = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Laserfiche\Client8\Profile\Options", "LanguageISO", Nothing)
        End If

        If (Language Is Nothing) Then
            ' CurrentUICulture.Name is "" for the invariant culture, which maps to "eng" below.
            Language = System.Globalization.CultureInfo.CurrentUICulture.Name
        End If

        If (Not Language Is Nothing) Then
            Language = Language.ToLower()
            Language = LanguageISOToLanguage(Language)
            ' Right-to-left layout is switched on only for Arabic or Hebrew, and only when the
            ' form is not already right-to-left.
            If ((Language.Contains("ara") Or Language.Contains("heb")) And Not Me.RightToLeft = Windows.Forms.RightToLeft.Yes) Then
                Me.tvwFolders.RightToLeft = Windows.Forms.RightToLeft.Yes
                Me.tvwFolders.RightToLeftLayout = True
                Me.RightToLeftLayout = True
                Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                Me.Label1.RightToLeft = Windows.Forms.RightToLeft.Yes
            End If
        End If

        Cursor = System.Windows.Forms.Cursors.WaitCursor
        iconGen = New IconGenerator
        ' FromWin32 turns each integer in ColorList into a Color for the generator.
        iconGen.DefaultColors = Array.ConvertAll(Of Integer, Color)(ColorList, AddressOf ColorTranslator.FromWin32)

        ' Greyscale bitmaps per entry type and open/closed state, together with the shortcut
        ' overlay, are the inputs from which iconGen makes coloured icons.
        iconGen(IconGenerator.IconEntryType.Folder, IconGenerator.IconNodeState.Closed) = CType(imlSmallStaticIcons.Images.Item("FolderGreyscale.ico"), System.Drawing.Bitmap)
        iconGen(IconGenerator.IconEntryType.Folder, IconGenerator.IconNodeState.Opened) = CType(imlSmallStaticIcons.Images.Item("OpenFolderGreyscale.ico"), System.Drawing.Bitmap)
        iconGen(IconGenerator.IconEntryType.RecordFolder, IconGenerator.IconNodeState.Closed) = CType(imlSmallStaticIcons.Images.Item("RecordFolderGreyscale.ico"), System.Drawing.Bitmap)
        iconGen(IconGenerator.IconEntryType.RecordFolder, IconGenerator.IconNodeState.Opened) = CType(imlSmallStaticIcons.Images.Item("RecordFolderOpenGreyscale.ico"), System.Drawing.Bitmap)
        iconGen(IconGenerator.IconEntryType.RecordSeries, IconGenerator.IconNodeState.Closed) = CType(imlSmallStaticIcons.Images.Item("RecordSeriesGreyscale.ico"), System.Drawing.Bitmap)
        iconGen(IconGenerator.IconEntryType.RecordSeries, IconGenerator.IconNodeState.Opened) = CType(imlSmallStaticIcons.Images.Item("RecordSeriesOpenGreyscale.ico"), System.Drawing.Bitmap)
        iconGen.DefaultOverlay(IconGenerator.IconOverlays.Shortcut) = CType(imlSmallStaticIcons.Images.Item("Shortcut.bmp"), System.Drawing.Bitmap)

        ' Full-colour bitmaps for the same six type and state pairs.
        iconGen.LaserficheIcon(IconGenerator.IconEntryType.Folder, IconGenerator.IconNodeState.Closed) = CType(imlSmallStaticIcons.Images.Item(ICON_CLOSEDFOLDER), System.Drawing.Bitmap)
        iconGen.LaserficheIcon(IconGenerator.IconEntryType.Folder, IconGenerator.IconNodeState.Opened) = CType(imlSmallStaticIcons.Images.Item(ICON_OPENFOLDER), System.Drawing.Bitmap)
        iconGen.LaserficheIcon(IconGenerator.IconEntryType.RecordFolder, IconGenerator.IconNodeState.Closed) = CType(imlSmallStaticIcons.Images.Item("RecordFolder.ico"), System.Drawing.Bitmap)
        iconGen.LaserficheIcon(IconGenerator.IconEntryType.RecordFolder, IconGenerator.IconNodeState.Opened) = CType(imlSmallStaticIcons.Images.Item("RecordFolderOpen.ico"), System.Drawing.Bitmap)
        iconGen.LaserficheIcon(IconGenerator.IconEntryType.RecordSeries, IconGenerator.IconNodeState.Closed) = CType(imlSmallStaticIcons.Images.Item("RecordSeries.ico"), System.Drawing.Bitmap)
        iconGen.LaserficheIcon(IconGenerator.IconEntryType.RecordSeries, IconGenerator.IconNodeState.Opened) = CType(imlSmallStaticIcons.Images.Item("RecordSeriesOpen.ico"), System.Drawing.Bitmap)

        ' Generated icons are added to the dynamic list first, then every static image is appended
        ' under its own key. The tree's single image list therefore serves both the index-based
        ' icons from GetNearestIconIndex and the string-keyed root and placeholder icons.
        iconGen.AddToIconList(imlSmallDynamicIcons)

        For Each strImageKey As String In imlSmallStaticIcons.Images.Keys
            imlSmallDynamicIcons.Images.Add(strImageKey, imlSmallStaticIcons.Images.Item(strImageKey))
        Next

        tvwFolders.ImageList = imlSmallDynamicIcons

        ' "1" is used as the root entry's ID: it becomes the node key and the Tag that
        ' GetSubFolders and cmdOK_Click pass to GetEntryByID.
        Dim strKey As String = "1"
        With tvwFolders
            Dim nodX As TreeNode = .Nodes.Add(strKey, gstrDatabase, ICON_CLOSEDFOLDER, ICON_OPENFOLDER)
            .SelectedNode = nodX
            .ShowRootLines = True
            .PathSeparator = "\"
            nodX.Tag = strKey

            ' Loads only the root's direct children; deeper levels get placeholders until
            ' expanded.
            GetSubFolders(nodX, False)
            If (nodX.GetNodeCount(False) > 0) Then
                nodX.Expand()

                Dim sPathBuf As String
                Dim nPos As Short
                Dim sPath As String
                Dim nodeTemp As TreeNode
                Dim I As Integer
                Dim bFoundChildNode As Boolean
                Dim bOpenedTree As Boolean

                ' Walks gstrInitialPath one backslash-separated segment at a time. It expands and
                ' selects each matching child, and stops at the first segment with no match.
                If Len(gstrInitialPath) Then
                    I = 1
                    nodeTemp = nodX
                    sPathBuf = gstrInitialPath
                    Do
                        nPos = InStr(sPathBuf, "\")
                        ' One leading backslash is dropped, so "\A\B" and "A\B" walk the same.
                        If nPos = 1 Then
                            sPathBuf = Mid(sPathBuf, 2)
                            nPos = InStr(sPathBuf, "\")
                        End If
                        If nPos = 0 Then
                            nPos = Len(sPathBuf) + 1
                        End If
                        sPath = Strings.Left(sPathBuf, nPos - 1)

                        If I = 1 Then
                            If (StrComp(nodeTemp.Text, gstrDatabase, CompareMethod.Text) <> 0) And Len(sPath) > 0 Or StrComp(sPath, gstrDatabase, CompareMethod.Text) <> 0 Then
                                I = I + 1
                            End If
                        End If

                        If I <> 1 Then
                            nodX = nodeTemp.FirstNode
                            bFoundChildNode = False
                            'search for child node with path
                            Do While Not nodX Is Nothing
                                If (StrComp(nodX.Text, sPath, CompareMethod.Text) = 0) Then
                                    bFoundChildNode = True
                                    Exit Do
                                End If
                                nodX = nodX.NextNode
                            Loop

                            'search for child node without path if we haven't found it yet
                            If (Not bFoundChildNode) And (I = 2 Or bOpenedTree) Then
                                nodX = nodeTemp.FirstNode
                                Do While Not nodX Is Nothing
                                    If (InStr(nodX.Text, sPath, CompareMethod.Text)) Then
                                        bFoundChildNode = True
                                        bOpenedTree = True 'if we have to use this one more than once we open the whole tree
                                        Exit Do
                                    End If
                                    nodX = nodX.NextNode
                                Loop
                            End If

                            If bFoundChildNode Then
                                ' A lone child tagged 0 is the placeholder from GetSubFolders;
                                ' removing it before reloading avoids showing it beside the real
                                ' children. Expand below then finds no placeholder, so
                                ' BeforeExpand does not load the node again.
                                If nodX.GetNodeCount(False) = 1 Then
                                    If CDbl(nodX.FirstNode.Tag) = 0 Then
                                        nodX.Nodes.Remove(nodX.FirstNode)
                                    End If
                                End If
                                GetSubFolders(nodX, False)
                                nodX.Expand()
                                tvwFolders.SelectedNode = nodX
                                nodeTemp = nodX
                            End If

                            ' When neither pass matched, nodX ends the search loop as Nothing, so
                            ' the walk stops at the deepest folder found.
                            If nodX Is Nothing Then
                                Exit Do
                            End If
                        End If

                        sPathBuf = Mid(sPathBuf, nPos + 1)
                        I = I + 1

                    Loop Until Len(sPathBuf) = 0
                End If

            End If
        End With

        Dim strKeyWindowPos As String = "[Settings]LFSOFolderBrowserPos"
        ' The same per-user attribute that frmBrowseFolders_Closing writes.
        Dim pAttr As LFSO92Lib.ILFTrusteeAttributes = gLFDatabase.GetTrusteeAttributesBySidEx(gLFDatabase.CurrentConnection.SID, strKeyWindowPos, 10000)

        If Not pAttr Is Nothing Then
            'if any error reading values skip reading in the values
            On Error Resume Next
            Dim old_pos() As String
            Dim loc As String

            Dim nOldWidth As Integer
            Dim nOldHeight As Integer
            Dim nOldLeft As Integer
            Dim nOldTop As Integer

            If pAttr.HasAttribute(strKeyWindowPos) Then
                loc = pAttr.GetAttribute(strKeyWindowPos)
                old_pos = loc.Split(","c)
                ' Only a four-part value is used; anything else keeps the designer's size and
                ' start position.
                If old_pos.Length = 4 Then
                    nOldLeft = old_pos(0)
                    nOldTop = old_pos(1)
                    nOldWidth = CType(old_pos(2), Double) - old_pos(0)
                    nOldHeight = CType(old_pos(3), Double) - old_pos(1)

                    'use defaults if values are invalid
                    nOldLeft = Math.Max(0, nOldLeft)
                    nOldTop = Math.Max(0, nOldTop)
                    nOldWidth = Math.Max(nOldWidth, 100)
                    nOldHeight = Math.Max(nOldHeight, 100)
                    Me.SetBounds(nOldLeft, nOldTop, nOldWidth, nOldHeight)
                    ' Manual start position stops the form from moving itself on show and
                    ' overriding SetBounds.
                    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                End If
            End If
            On Error GoTo 0
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
' Any error while building the tree closes the form.
Init_Err:
        Me.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the folders and folder shortcuts under ParentNode's entry and adds one node per row.
    ''' With CheckChildren True, each non-shortcut child is loaded one more level right away.
    ''' Otherwise a placeholder marks children that are known to exist.
    ''' </summary>
    Private Sub GetSubFolders(ByRef ParentNode As TreeNode, ByRef CheckChildren As Boolean)
        On Error GoTo GetSubFolders_Err
        Dim bResetCursor As Boolean

        ' Only the call that set the wait cursor resets it, so nested calls from InitializeTree,
        ' BeforeExpand or recursion leave the outer caller to restore it.
        If Me.Cursor <> Cursors.WaitCursor Then
            bResetCursor = True
            Me.Cursor = Cursors.WaitCursor
        End If

        Dim nRow As Integer

        Dim pLFEntry As LFSO92Lib.ILFEntry = gLFDatabase.GetEntryByID(ParentNode.Tag)

        ' An entry type of -1 is handled as a shortcut: the listing is taken from the entry it
        ' points to, so expanding a shortcut node shows the target's folders.
        If pLFEntry.EntryType = -1 Then
            Dim pShortcut As LFSO92Lib.LFShortcut = pLFEntry
            pLFEntry = pShortcut.EntryReferenced
        End If
        Dim pFolder As LFFolder = pLFEntry
        Dim colNodes As System.Windows.Forms.TreeNodeCollection = ParentNode.Nodes
        Dim pEntryListingParams As LFSO92Lib.LFEntryListingParams = New LFSO92Lib.LFEntryListingParamsClass

        pEntryListingParams.AddStandardColumn(Column_Type.FLAG_COL_NAME)
        pEntryListingParams.AddStandardColumn(Column_Type.FLAG_COL_TYPE)
        pEntryListingParams.AddStandardColumn(Column_Type.FLAG_COL_SHORTCUT)
        pEntryListingParams.AddStandardColumn(Column_Type.FLAG_COL_HAS_CHILDREN)
        pEntryListingParams.AddStandardColumn(Column_Type.FLAG_COL_COLOR)

        pEntryListingParams.IncludeShortcuts = True
        ' Only folder-type entries and shortcuts are listed, which is why every node is a folder
        ' or a folder shortcut.
        pEntryListingParams.TocTypeFilter = Entry_Filter.TOC_TYPE_FOLDER

        Dim pEntryListing As ILFEntryListing = pFolder.GetEntryListing(pEntryListingParams, 500)

        Dim nFlags As Integer
        Dim strNodeTag As String
        Dim nodX As TreeNode
        Dim bIsShortcut As Boolean
        Dim bHasColor As Boolean

        ' Rows are 1-based. Every 500th row asks for another block of 500 starting at that row,
        ' matching the 500 that GetEntryListing loads first.
        For nRow = 1 To pEntryListing.RowCount
            If nRow Mod 500 = 0 Then
                pEntryListing.PreloadData(nRow, 500)
            End If
            ' A non-null shortcut column marks the row as a shortcut.
            bIsShortcut = (Not IsDBNull(pEntryListing.DatumByColType(nRow, Column_Type.FLAG_COL_SHORTCUT)))
            nFlags = pEntryListing.DatumByColType(nRow, Column_Type.FLAG_COL_TYPE)

            Dim iconType As IconGenerator.IconEntryType
            ' The 64 bit is tested first, so a value with both 64 and 128 set, such as 192, shows
            ' as a record folder.
            If ((nFlags And 64) = 64) Then
                iconType = IconGenerator.IconEntryType.RecordFolder
            Else
                If ((nFlags And 128) = 128) Then
                    iconType = IconGenerator.IconEntryType.RecordSeries
                Else
                    iconType = IconGenerator.IconEntryType.Folder
                End If
            End If

            Dim iconOverlay As IconGenerator.IconOverlays = IconGenerator.IconOverlays.None
            If (bIsShortcut) Then
                iconOverlay = iconOverlay Or IconGenerator.IconOverlays.Shortcut
            End If

            Dim iconColor As Color = Color.Black

            ' A null or 0 colour keeps the icon black.
            bHasColor = (Not IsDBNull(pEntryListing.DatumByColType(nRow, Column_Type.FLAG_COL_COLOR)))

            If (bHasColor) Then
                Dim nFolderColor As Int32 = pEntryListing.DatumByColType(nRow, Column_Type.FLAG_COL_COLOR)
                bHasColor = (nFolderColor <> 0)
                If (bHasColor) Then
                    iconColor = ColorTranslator.FromWin32(nFolderColor)
                End If
            End If

            ' Closed and open icons are looked up separately; the tree shows the open one while
            ' the node is selected.
            Dim closedIndex As Integer = iconGen.GetNearestIconIndex(iconType, IconGenerator.IconNodeState.Closed, iconColor, iconOverlay)
            Dim openIndex As Integer = iconGen.GetNearestIconIndex(iconType, IconGenerator.IconNodeState.Opened, iconColor, iconOverlay)

            Dim strEntryName As String = pEntryListing.DatumByColTypeAsString(nRow, Column_Type.FLAG_COL_NAME)

            ' The entry number becomes both the node key and the Tag that later GetEntryByID calls
            ' use.
            strNodeTag = pEntryListing.DatumByColType(nRow, Column_Type.FLAG_COL_ENTRY_NUM).ToString()

            nodX = colNodes.Add(strNodeTag, strEntryName, closedIndex)
            nodX.SelectedImageIndex = openIndex
            nodX.Tag = strNodeTag

            If CheckChildren And (Not bIsShortcut) Then
                GetSubFolders(nodX, False)
            Else
                'don't check for sub folder on shortcuts for performance reasons,
                'or for known leaf nodes
                If (Not bIsShortcut) Then
                    If pEntryListing.DatumByColType(nRow, Column_Type.FLAG_COL_HAS_CHILDREN) Then
                        ' The placeholder's empty key and Tag "0" are what BeforeExpand and
                        ' InitializeTree look for before loading real children. It also makes the
                        ' plus sign appear without fetching the child's contents.
                        Dim expandNode As TreeNode = nodX.Nodes.Add("", "", ICON_CLOSEDFOLDER)
                        expandNode.Tag = "0"
                        expandNode.Collapse()
                    End If
                End If
            End If

            nodX.Collapse()

        Next nRow
        ' On the error path the message box shows the library's text, and any nodes added before
        ' the failure stay in the tree.
        pEntryListing.Dispose()
        If (bResetCursor) Then
            Cursor = System.Windows.Forms.Cursors.Default
        End If
        Exit Sub
GetSubFolders_Err:
        MsgBox(Err.Description)
        If (bResetCursor) Then
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Squared distance over the H, L and S components with no square root, which gives the same
    ''' nearest result in comparisons. For example, differences of 3 in H and 4 in L give 25.
    ''' </summary>
    Private Function GetHSLDistance(ByRef first As RGBHSL.HSL, ByRef second As RGBHSL.HSL) As Double
        Return Math.Pow(first.H - second.H, 2) + Math.Pow(first.L - second.L, 2) + Math.Pow(first.S - second.S, 2)
    End Function

    ''' <summary>
    ''' Replaces nFolderColor in place with the closest entry of the 1-based collection by HSL
    ''' distance. Ties keep the earlier entry, and an empty collection leaves the value unchanged.
    ''' </summary>
    Private Sub GetNearestCommonColor(ByRef nFolderColor As Int32, ByVal collCommonColor As Collection)
        Dim folderColor As Color = ColorTranslator.FromWin32(nFolderColor)
        Dim folderHSL As RGBHSL.HSL = RGBHSL.RGB_to_HSL(folderColor)

        Dim commonColor As Color
        Dim commonHSL As RGBHSL.HSL
        Dim distance As Double
        Dim minDistance As Double = Double.MaxValue
        Dim i As Integer

        For i = 1 To collCommonColor.Count
            commonColor = ColorTranslator.FromWin32(collCommonColor(i))
            commonHSL = RGBHSL.RGB_to_HSL(commonColor)
            distance = GetHSLDistance(folderHSL, commonHSL)
            If minDistance > distance Then
                minDistance = distance
                nFolderColor = collCommonColor(i)
            End If
        Next
    End Sub

    Private Sub frmBrowseFolders_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Resource keys are the language code followed by the string ID.
        Text = My.Resources.ResourceManager.GetString(Language + "str105")
        Label1.Text = My.Resources.ResourceManager.GetString(Language + "str103")
        cmdOK.Text = My.Resources.ResourceManager.GetString(Language + "str104")
        cmdCancel.Text = My.Resources.ResourceManager.GetString(Language + "str101")

        ' A missing resource returns Nothing, which VB's = treats as equal to "". So if any one
        ' caption lacks a translation, all four fall back to the unprefixed keys together.
        If Text = "" Or Label1.Text = "" Or cmdOK.Text = "" Or cmdCancel.Text = "" Then
            Language = Nothing
            Text = My.Resources.ResourceManager.GetString("str105")
            Label1.Text = My.Resources.ResourceManager.GetString("str103")
            cmdOK.Text = My.Resources.ResourceManager.GetString("str104")
            cmdCancel.Text = My.Resources.ResourceManager.GetString("str101")
        End If
    End Sub

    Private Sub tvwFolders_BeforeExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwFolders.BeforeExpand
        Dim bResetCursor As Boolean
        Dim nodeExpanding As TreeNode = eventArgs.Node
        On Error GoTo tv_Err

        If Me.Cursor <> System.Windows.Forms.Cursors.WaitCursor Then
            bResetCursor = True
            Cursor = System.Windows.Forms.Cursors.WaitCursor
        End If

        ' A node holding only the Tag-"0" placeholder is loaded now; nodes already loaded, or
        ' shortcuts without placeholders, are left as they are.
        If nodeExpanding.GetNodeCount(False) = 1 Then
            If CInt(nodeExpanding.FirstNode.Tag) = 0 Then
                nodeExpanding.Nodes.Remove(nodeExpanding.FirstNode)
                GetSubFolders(nodeExpanding, False)
            End If
        End If

        If nodeExpanding.GetNodeCount(False) > 0 Then
            ' Lets pending messages run so the newly added children are painted before the
            ' expansion finishes.
            Application.DoEvents()
        End If
        tvwFolders.Refresh()
        If bResetCursor Then
            Me.Cursor = Cursors.Default
        End If
        Exit Sub
' Any failure during expansion closes the form; the message appears only when the form is already
' showing.
tv_Err:
        If (Me.Visible) Then
            MsgBox("Error expanding folder tree. Form will close.  " + Err.Description)
        End If
        If bResetCursor Then
            Me.Cursor = Cursors.Default
        End If
        Me.Close()
    End Sub

End Class
