' Stand-in for the repository server library LFSO92Lib, which can't be had here: a session with a
' database, signed in with a user and password of the repository file.

Public Class LFConnection
    Private database As LFDatabase

    Public Property UserName() As String
    Public Property Password() As String
    Public Property ApplicationName() As String

    ''' <summary>
    ''' Signs in to the database; a user and password that it doesn't hold fail.
    ''' </summary>
    Public Sub Create(ByVal db As LFDatabase)
        If Not db.Element.<user>.Any(Function(u) u.@name = UserName AndAlso u.@password = Password) Then
            Throw New COMException("The user name or password is not valid for database " & db.Name & ".", &H80070005)
        End If
        database = db
        db.CurrentConnection = Me
    End Sub

    ''' <summary>
    ''' Names the signed-in user.
    ''' </summary>
    Public ReadOnly Property SID() As String
        Get
            Return UserName
        End Get
    End Property

    ''' <summary>
    ''' Ends the session: the database's calls fail after it.
    ''' </summary>
    Public Sub Terminate()
        If database IsNot Nothing AndAlso database.CurrentConnection Is Me Then
            database.CurrentConnection = Nothing
        End If
        database = Nothing
    End Sub
End Class
