' Holds process-wide state shared by every control instance: sign-in values, the database object,
' the selected-folder result and display settings, all written by properties and read by
' DisplayFolderBrowser.
Imports LFSO92Lib.LFDatabase
Imports LFSO92Lib.LFFolder

Module ModuleLFFolderBrowser
    '=======================================================================================================
    'Declare public variables
    '=======================================================================================================
    Public gstrUserName As String
    Public gstrPassword As String
    Public gstrSelFolder As String
    Public gstrDatabase As String
    Public gstrInitialPath As String
    Public gLFDatabase As LFSO92Lib.LFDatabase
    Public gContainerWindowHandle As Integer
    Public gstrLanguage As String
End Module
