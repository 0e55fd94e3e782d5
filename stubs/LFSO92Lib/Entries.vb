' Stand-in for the repository server library LFSO92Lib, which can't be had here: the folders and
' shortcuts of a database in the repository file.
Public Interface ILFEntry
    ''' <summary>
    ''' 0 for a folder, -1 for a shortcut.
    ''' </summary>
    ReadOnly Property EntryType() As Integer
    ReadOnly Property FullPath() As String
End Interface

Public Class LFFolder
    Implements ILFEntry

    Private ReadOnly database As LFDatabase
    Private ReadOnly element As XElement

    Friend Sub New(ByVal db As LFDatabase, ByVal folderElement As XElement)
        database = db
        element = folderElement
    End Sub

    Public ReadOnly Property EntryType() As Integer Implements ILFEntry.EntryType
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property FullPath() As String Implements ILFEntry.FullPath
        Get
            Return database.PathOf(element)
        End Get
    End Property

    ''' <summary>
    ''' The children that pass the params, in name order, with the first rowsToLoad rows loaded.
    ''' </summary>
    Public Function GetEntryListing(ByVal params As LFEntryListingParams, ByVal rowsToLoad As Integer) As ILFEntryListing
        Dim rows As List(Of XElement) = element.Elements().Where(Function(e) _
            (e.Name = "folder" AndAlso (params.TocTypeFilter And Entry_Filter.TOC_TYPE_FOLDER) <> 0) OrElse
            (e.Name = "shortcut" AndAlso params.IncludeShortcuts)).OrderBy(Function(e) e.@name, StringComparer.OrdinalIgnoreCase).ToList()
        Dim listing As New LFEntryListing(database, rows, CType(params, LFEntryListingParamsClass).Columns)
        listing.PreloadData(1, rowsToLoad)
        Return listing
    End Function
End Class

Public Class LFShortcut
    Implements ILFEntry

    Private ReadOnly database As LFDatabase
    Private ReadOnly element As XElement

    Friend Sub New(ByVal db As LFDatabase, ByVal shortcutElement As XElement)
        database = db
        element = shortcutElement
    End Sub

    Public ReadOnly Property EntryType() As Integer Implements ILFEntry.EntryType
        Get
            Return -1
        End Get
    End Property

    Public ReadOnly Property FullPath() As String Implements ILFEntry.FullPath
        Get
            Return database.PathOf(element)
        End Get
    End Property

    ''' <summary>
    ''' The folder the shortcut points at.
    ''' </summary>
    Public ReadOnly Property EntryReferenced() As ILFEntry
        Get
            Return New LFFolder(database, database.FolderAt(element.@target))
        End Get
    End Property
End Class
