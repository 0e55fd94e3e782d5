' Stand-in for the repository server library LFSO92Lib, which can't be had here: a user's
' attributes, kept in a file beside the repository file so that they outlast the program.
Public Interface ILFTrusteeAttributes
    Function HasAttribute(ByVal name As String) As Boolean
    Function GetAttribute(ByVal name As String) As String
    Sub PutAttribute(ByVal name As String, ByVal value As String)
    Sub Update()
End Interface

Friend Class LFTrusteeAttributes
    Implements ILFTrusteeAttributes

    Private ReadOnly file As String
    Private ReadOnly document As XDocument
    Private ReadOnly trustee As XElement

    Friend Sub New(ByVal attributesFile As String, ByVal databaseName As String, ByVal sid As String)
        file = attributesFile
        document = If(IO.File.Exists(file), XDocument.Load(file), New XDocument(<attributes/>))
        trustee = document.Root.<trustee>.FirstOrDefault(Function(t) t.@database = databaseName AndAlso t.@sid = sid)
        If trustee Is Nothing Then
            trustee = <trustee database=<%= databaseName %> sid=<%= sid %>/>
            document.Root.Add(trustee)
        End If
    End Sub

    Private Function Find(ByVal name As String) As XElement
        Return trustee.<attribute>.FirstOrDefault(Function(a) a.@name = name)
    End Function

    Public Function HasAttribute(ByVal name As String) As Boolean Implements ILFTrusteeAttributes.HasAttribute
        Return Find(name) IsNot Nothing
    End Function

    ''' <summary>
    ''' The attribute's value; one the user doesn't have fails.
    ''' </summary>
    Public Function GetAttribute(ByVal name As String) As String Implements ILFTrusteeAttributes.GetAttribute
        Return Find(name).@value
    End Function

    Public Sub PutAttribute(ByVal name As String, ByVal value As String) Implements ILFTrusteeAttributes.PutAttribute
        Dim attribute As XElement = Find(name)
        If attribute Is Nothing Then
            attribute = <attribute name=<%= name %>/>
            trustee.Add(attribute)
        End If
        attribute.@value = value
    End Sub

    ''' <summary>
    ''' Stores the attributes in the file.
    ''' </summary>
    Public Sub Update() Implements ILFTrusteeAttributes.Update
        document.Save(file)
    End Sub
End Class
