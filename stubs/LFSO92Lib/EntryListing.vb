' Stand-in for the repository server library LFSO92Lib, which can't be had here: the listing of a
' folder's children, row by row and column by column, loaded in blocks.

Public Enum Column_Type
    FLAG_COL_ENTRY_NUM
    FLAG_COL_NAME
    FLAG_COL_TYPE
    FLAG_COL_SHORTCUT
    FLAG_COL_HAS_CHILDREN
    FLAG_COL_COLOR
End Enum

Public Enum Entry_Filter
    TOC_TYPE_FOLDER = 1
End Enum

Public Interface LFEntryListingParams
    Sub AddStandardColumn(ByVal column As Column_Type)
    Property IncludeShortcuts() As Boolean
    Property TocTypeFilter() As Entry_Filter
End Interface

Public Class LFEntryListingParamsClass
    Implements LFEntryListingParams

    Friend ReadOnly Columns As New List(Of Column_Type)

    Public Sub AddStandardColumn(ByVal column As Column_Type) Implements LFEntryListingParams.AddStandardColumn
        Columns.Add(column)
    End Sub

    Public Property IncludeShortcuts() As Boolean Implements LFEntryListingParams.IncludeShortcuts
    Public Property TocTypeFilter() As Entry_Filter Implements LFEntryListingParams.TocTypeFilter
End Class

Public Interface ILFEntryListing
    ReadOnly Property RowCount() As Integer
    Sub PreloadData(ByVal startRow As Integer, ByVal count As Integer)
    Function DatumByColType(ByVal row As Integer, ByVal column As Column_Type) As Object
    Function DatumByColTypeAsString(ByVal row As Integer, ByVal column As Column_Type) As String
    Sub Dispose()
End Interface

Friend Class LFEntryListing
    Implements ILFEntryListing

    Private ReadOnly database As LFDatabase
    Private rows As List(Of XElement)
    Private ReadOnly columns As List(Of Column_Type)
    Private ReadOnly loaded As New HashSet(Of Integer)

    Friend Sub New(ByVal db As LFDatabase, ByVal entries As List(Of XElement), ByVal listedColumns As List(Of Column_Type))
        database = db
        rows = entries
        columns = listedColumns
    End Sub

    ''' <summary>
    ''' Every row that passed the params, loaded or not.
    ''' </summary>
    Public ReadOnly Property RowCount() As Integer Implements ILFEntryListing.RowCount
        Get
            Return rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Loads the rows from startRow (1-based) on, as many as count and as there are.
    ''' </summary>
    Public Sub PreloadData(ByVal startRow As Integer, ByVal count As Integer) Implements ILFEntryListing.PreloadData
        database.CheckConnected()
        For row As Integer = Math.Max(startRow, 1) To Math.Min(startRow + count - 1, rows.Count)
            loaded.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' A column added with AddStandardColumn, or the entry number, of a loaded row. The shortcut
    ''' column holds the target's entry number, and DBNull when the row is not a shortcut; the
    ''' colour column holds DBNull when the entry has none.
    ''' </summary>
    Public Function DatumByColType(ByVal row As Integer, ByVal column As Column_Type) As Object Implements ILFEntryListing.DatumByColType
        If Not loaded.Contains(row) Then
            Throw New COMException("Row " & row & " of the listing is not loaded.")
        End If
        If column <> Column_Type.FLAG_COL_ENTRY_NUM AndAlso Not columns.Contains(column) Then
            Throw New COMException("The column " & column.ToString() & " is not in the listing.")
        End If
        Dim entry As XElement = rows(row - 1)
        Select Case column
            Case Column_Type.FLAG_COL_ENTRY_NUM
                Return database.IdOf(entry)
            Case Column_Type.FLAG_COL_NAME
                Return entry.@name
            Case Column_Type.FLAG_COL_TYPE
                Return CInt(If(entry.@type, "0"))
            Case Column_Type.FLAG_COL_SHORTCUT
                If entry.Name = "shortcut" Then Return database.IdOf(database.FolderAt(entry.@target))
                Return DBNull.Value
            Case Column_Type.FLAG_COL_HAS_CHILDREN
                Return entry.HasElements
            Case Else
                If entry.@color Is Nothing Then Return DBNull.Value
                Return CInt(entry.@color)
        End Select
    End Function

    Public Function DatumByColTypeAsString(ByVal row As Integer, ByVal column As Column_Type) As String Implements ILFEntryListing.DatumByColTypeAsString
        Return Convert.ToString(DatumByColType(row, column))
    End Function

    Public Sub Dispose() Implements ILFEntryListing.Dispose
        rows = New List(Of XElement)
        loaded.Clear()
    End Sub
End Class
