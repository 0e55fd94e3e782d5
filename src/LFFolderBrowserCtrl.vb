' Exposes a scriptable control that shows a modal folder-browsing dialog and returns the chosen
' folder. It signs in to a repository database by name, unless the host has already supplied a
' database object. Properties only copy values into module-wide fields, and DisplayFolderBrowser
' reads those fields, so they must be set before it is called. The IObjectSafety methods answer
' the host's safety queries. They turn the interface pointer into a braced GUID string through
' GetIID and compare it with fixed lists.
Imports LFSO92Lib


<System.Runtime.InteropServices.ProgId("LFSOFolderBrowser92.LFFolderBrowserCtrl"), System.Runtime.InteropServices.Guid("c3a1629e-8ff0-48b0-a254-bb0fd505f519")> Public Class LFFolderBrowserCtrl
    Inherits System.Windows.Forms.UserControl
    Implements IObjectSafety

    ''' <summary>
    ''' Runs the designer setup first, then clears the shared database reference through
    ''' UserControl_Initialize.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        UserControl_Initialize()

    End Sub

    ''' <summary>
    ''' The supported options are set to 3 before riid is checked. If no GUID group matches, an
    ''' error is raised. Otherwise the enabled value is 1 or 2, depending on the matching group and
    ''' whether its flag is set, and 0 when the flag is off.
    ''' </summary>
    Private Sub IObjectSafety_GetInterfaceSafetyOptions(ByVal riid As Integer, ByRef pdwSupportedOptions As Integer, ByRef pdwEnabledOptions As Integer) Implements IObjectSafety.GetInterfaceSafetyOptions
            Dim strGUID As String

            pdwSupportedOptions = 3

            ' A zero riid leaves pdwEnabledOptions unchanged and raises nothing.
            If riid Then
                strGUID = GetIID(riid)
                Select Case strGUID
                    Case "{00020400-0000-0000-C000-000000000046}"
                        pdwEnabledOptions = IIf(m_fSafeForScripting, 1S, 0)
                    Case "{0000010A-0000-0000-C000-000000000046}", "{00000109-0000-0000-C000-000000000046}", "{37D84F60-42CB-11CE-8135-00AA004BB851}"
                        pdwEnabledOptions = IIf(m_fSafeForInitializing, 2S, 0)
                    Case Else
                        Err.Raise(-2147467262)
                End Select
            Else
                'nothing to do
            End If
    End Sub

    ''' <summary>
    ''' A request is accepted only when the bits set in both the mask and the enabled value equal
    ''' exactly that group's single option, and the group's flag is on. For example, mask 3 and
    ''' enabled 3 give 3, not 1, so a first-group request fails even when m_fSafeForScripting is
    ''' true. Unlisted GUIDs raise a different error code than rejected requests.
    ''' </summary>
    Private Sub IObjectSafety_SetInterfaceSafetyOptions(ByVal riid As Integer, ByVal dwOptionsSetMask As Integer, ByVal dwEnabledOptions As Integer) Implements IObjectSafety.SetInterfaceSafetyOptions
            Dim strGUID As String

            If riid Then
                strGUID = GetIID(riid)
                Select Case strGUID
                    Case "{00020400-0000-0000-C000-000000000046}"
                        If (dwEnabledOptions And dwOptionsSetMask) <> 1 Then
                            Err.Raise(-2147467259)
                        Else
                            If Not m_fSafeForScripting Then Err.Raise(-2147467259)
                        End If
                    Case "{0000010A-0000-0000-C000-000000000046}", "{00000109-0000-0000-C000-000000000046}", "{37D84F60-42CB-11CE-8135-00AA004BB851}"
                        If (dwEnabledOptions And dwOptionsSetMask) <> 2 Then
                            Err.Raise(-2147467259)
                        Else
                            If Not m_fSafeForInitializing Then Err.Raise(-2147467259)
                        End If
                    Case Else
                        Err.Raise(-2147467262)
                End Select
            Else
                'nothing to do
            End If
    End Sub

    ''' <summary>
    ''' Reads a GUID laid out in memory at the address riid: a 4-byte field, two 2-byte fields at
    ''' offsets 4 and 6, and 8 bytes from offset 8. Format "B" gives braces and hyphens with
    ''' lowercase hex, so ToUpper is needed for the case labels in the safety methods to match.
    ''' </summary>
    Private Function GetIID(ByVal riid As Integer) As String
        Dim udtGUID As basSafeCtl.udtGUID

        udtGUID = New basSafeCtl.udtGUID
        udtGUID.Initialize()
        Dim pIID As New IntPtr(riid)
        udtGUID.Data1 = Marshal.ReadInt32(pIID)
        udtGUID.Data2 = Marshal.ReadInt16(pIID, 4)
        udtGUID.Data3 = Marshal.ReadInt16(pIID, 6)
        Marshal.Copy(IntPtr.Add(pIID, 8), udtGUID.Data4, 0, 8)

        GetIID = New Guid(udtGUID.Data1, udtGUID.Data2, udtGUID.Data3, udtGUID.Data4).ToString("B").ToUpper()

    End Function


#Region "Folder Browser Properties"

    '=======================================================================================================
    'Set/Get UserName
    '=======================================================================================================
    Public Property UserName() As String
        Get
            UserName = gstrUserName
        End Get
        Set(ByVal Value As String)
            gstrUserName = Value
        End Set
    End Property
    ''' <summary>
    ''' The password can only be set. It is passed to a connection only when DisplayFolderBrowser
    ''' has to sign in itself.
    ''' </summary>
    Public WriteOnly Property Password() As String
        Set(ByVal Value As String)
            gstrPassword = Value
        End Set
    End Property
    '=======================================================================================================
    'Set/get database name
    '=======================================================================================================
    Public Property Database() As String
        Get
            Database = gstrDatabase
        End Get
        Set(ByVal Value As String)
            gstrDatabase = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored in module state only and is not read by this class.
    ''' </summary>
    Public WriteOnly Property InitialPath() As String
        Set(ByVal Value As String)
            gstrInitialPath = Value
        End Set
    End Property
    ''' <summary>
    ''' A supplied object makes DisplayFolderBrowser skip the sign-in and leave that object's
    ''' connection untouched afterwards.
    ''' </summary>
    Public WriteOnly Property DatabaseObject() As Object
        Set(ByVal Value As Object)
            gLFDatabase = Value
        End Set
    End Property
    Public WriteOnly Property Language() As Object
        Set(ByVal Value As Object)
            ' CStr converts whatever the host passes, and the text is stored in lowercase.
            gstrLanguage = CStr(Value).ToLower()
        End Set
    End Property
    Public Property ContainerWindowHandle() As Integer
        Get
            ContainerWindowHandle = gContainerWindowHandle
        End Get
        Set(ByVal value As Integer)
            gContainerWindowHandle = value
        End Set
    End Property

#End Region

    '=======================================================================================================
    'Display the folder browser
    '=======================================================================================================
    Public Function DisplayFolderBrowser() As String
        Dim bfound As Boolean
        Dim thisdatabase As LFDatabase
        Dim currentConnection As LFConnection
        Dim LFApp As LFApplication

        currentConnection = Nothing
        bfound = False

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' On the sign-in path, the exact name is looked up first in GetAllDatabases(False), then
        ' in GetAllDatabases(True), and the first match gets the new connection.
        If gLFDatabase Is Nothing Then
            currentConnection = New LFConnection
            currentConnection.UserName = gstrUserName
            currentConnection.Password = gstrPassword
            currentConnection.ApplicationName = "Folder Browser Control"

            LFApp = New LFSO92Lib.LFApplication
            For Each thisdatabase In LFApp.GetAllDatabases(False)
                If thisdatabase.Name = gstrDatabase Then
                    currentConnection.Create(thisdatabase)
                    gLFDatabase = thisdatabase
                    bfound = True
                    Exit For
                End If
            Next
            If bfound = False Then
                For Each thisdatabase In LFApp.GetAllDatabases(True)
                    If thisdatabase.Name = gstrDatabase Then
                        currentConnection.Create(thisdatabase)
                        gLFDatabase = thisdatabase
                        bfound = True
                        Exit For
                    End If
                Next
            End If
            ' When neither list has the name, only the error text is set. Cleanup then shows it in
            ' a message box, restores the cursor and returns an empty string.
            If bfound = False Then
                Err.Description = "The database " & gstrDatabase & " was not found"
                GoTo cleanup
            End If
        End If

        ' Cleared so that a folder left from an earlier call is not returned if nothing sets a new
        ' one.
        gstrSelFolder = Nothing
        ' This overwrites the shared Database and UserName values, so reading those properties
        ' afterwards gives the display name and the connection's user. A call that signed in
        ' itself puts the database's name back when it ends.
        gstrDatabase = gLFDatabase.Name
        gstrUserName = CType(gLFDatabase.CurrentConnection, LFConnection).UserName
        ' Errors while reading the DisplayName option are ignored, so gstrDatabase keeps the
        ' database's name. An empty option also falls back to that name.
        On Error Resume Next
        Dim dbOptions As LFSO92Lib.ILFDatabaseOptions
        dbOptions = gLFDatabase.DatabaseOptions
        gstrDatabase = dbOptions.GetOptionByName("DisplayName")
        If gstrDatabase.Length = 0 Then
            gstrDatabase = gLFDatabase.Name
        End If
        On Error GoTo 0

        ' The dialog is modal, so this method waits until it closes and only then reads
        ' gstrSelFolder.
        Dim mybrowser As frmBrowseFolders = New frmBrowseFolders()
        mybrowser.RightToLeft = Me.RightToLeft
        mybrowser.InitializeTree()
        mybrowser.ShowDialog()
        mybrowser.Dispose()

        ' The connection is terminated only when this call created it. A database supplied by the
        ' host keeps its own connection. The next call then signs in again by the database's name.
        If bfound And Not currentConnection Is Nothing Then
            currentConnection.Terminate()
            gstrDatabase = gLFDatabase.Name
            gLFDatabase = Nothing
        End If

        ' Returns Nothing unless gstrSelFolder was set while the dialog was open.
        DisplayFolderBrowser = gstrSelFolder


        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Function

cleanup:
        MsgBox(Err.Description)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        DisplayFolderBrowser = ""

    End Function

    ''' <summary>
    ''' Because gLFDatabase is module-wide, creating any new instance drops a database object
    ''' supplied to an earlier one.
    ''' </summary>
    Private Sub UserControl_Initialize()
        '=======================================================================================================
        'Set the database to nothing
        '=======================================================================================================
        gLFDatabase = Nothing

    End Sub

End Class
