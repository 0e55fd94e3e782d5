' Stand-in for the repository server library LFSO92Lib, which can't be had here: one database of
' the repository file, its options, its entries and the attributes of its users.

Public Interface ILFDatabaseOptions
    Function GetOptionByName(ByVal name As String) As String
End Interface

Public Class LFDatabase
    Implements ILFDatabaseOptions

    Friend ReadOnly Element As XElement
    Private ReadOnly repositoryFile As String
    ' The root folder is entry 1; the folders and shortcuts follow in the file's order.
    Private ReadOnly entries As List(Of XElement)

    Friend Sub New(ByVal databaseElement As XElement, ByVal file As String)
        Element = databaseElement
        repositoryFile = file
        entries = Element.DescendantsAndSelf().Where(Function(e) e Is Element OrElse e.Name = "folder" OrElse e.Name = "shortcut").ToList()
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return Element.@name
        End Get
    End Property

    ''' <summary>
    ''' The connection signed in to this database, or Nothing when none is.
    ''' </summary>
    Public Property CurrentConnection() As LFConnection

    Public ReadOnly Property DatabaseOptions() As ILFDatabaseOptions
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The value of the database's option, or "" when it has none by that name.
    ''' </summary>
    Private Function GetOptionByName(ByVal optionName As String) As String Implements ILFDatabaseOptions.GetOptionByName
        Return If(Element.<option>.Where(Function(o) o.@name = optionName).Select(Function(o) o.@value).FirstOrDefault(), "")
    End Function

    Public Function GetEntryByID(ByVal id As Integer) As ILFEntry
        CheckConnected()
        If id < 1 OrElse id > entries.Count Then
            Throw New COMException("Entry " & id & " was not found in database " & Name & ".")
        End If
        Dim entry As XElement = entries(id - 1)
        If entry.Name = "shortcut" Then
            Return New LFShortcut(Me, entry)
        End If
        Return New LFFolder(Me, entry)
    End Function

    Public Function GetTrusteeAttributesBySidEx(ByVal sid As String, ByVal attributeName As String, ByVal size As Integer) As ILFTrusteeAttributes
        CheckConnected()
        Return New LFTrusteeAttributes(repositoryFile & ".attributes", Name, sid)
    End Function

    Friend Sub CheckConnected()
        If CurrentConnection Is Nothing Then
            Throw New COMException("There is no session with database " & Name & ".")
        End If
    End Sub

    Friend Function IdOf(ByVal entry As XElement) As Integer
        Return entries.IndexOf(entry) + 1
    End Function

    ''' <summary>
    ''' "\" for the root folder, "\A\B" below it.
    ''' </summary>
    Friend Function PathOf(ByVal entry As XElement) As String
        If entry Is Element Then Return "\"
        Return String.Concat(entry.AncestorsAndSelf().TakeWhile(Function(e) e IsNot Element).Reverse().Select(Function(e) "\" & e.@name))
    End Function

    ''' <summary>
    ''' The folder at a path such as "\A\B"; a missing folder fails.
    ''' </summary>
    Friend Function FolderAt(ByVal folderPath As String) As XElement
        Dim folder As XElement = Element
        For Each part As String In folderPath.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            folder = folder.<folder>.FirstOrDefault(Function(f) f.@name = part)
            If folder Is Nothing Then Throw New COMException("The folder " & folderPath & " was not found in database " & Name & ".")
        Next
        Return folder
    End Function
End Class
