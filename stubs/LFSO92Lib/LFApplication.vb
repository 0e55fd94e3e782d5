' Stand-in for the repository server library LFSO92Lib, which can't be had here. It reads the
' repository from an XML file: the file named by the environment variable LFSO92_REPOSITORY, or
' SampleRepository.xml beside this assembly.

Public Class LFApplication
    Private databases As List(Of LFDatabase)

    ''' <summary>
    ''' The databases of the repository file. True reads the file again.
    ''' </summary>
    Public Function GetAllDatabases(ByVal refresh As Boolean) As List(Of LFDatabase)
        If refresh OrElse databases Is Nothing Then
            Dim file As String = Environment.GetEnvironmentVariable("LFSO92_REPOSITORY")
            If String.IsNullOrEmpty(file) Then
                file = Path.Combine(Path.GetDirectoryName(GetType(LFApplication).Assembly.Location), "SampleRepository.xml")
            End If
            databases = XDocument.Load(file).Root.<database>.Select(Function(d) New LFDatabase(d, file)).ToList()
        End If
        Return databases
    End Function
End Class
