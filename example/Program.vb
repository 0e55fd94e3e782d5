''' <summary>
''' Does a host program's part: creates the folder browser control by its ProgId, signs it in and
''' prints the folder chosen.
''' Usage: FolderBrowserExample USER PASSWORD DATABASE [INITIALPATH [LANGUAGE]]
''' </summary>
Module Program
    <STAThread()> Sub Main(ByVal args() As String)
        Dim browser As Object = CreateObject("LFSOFolderBrowser92.LFFolderBrowserCtrl")
        browser.UserName = args(0)
        browser.Password = args(1)
        browser.Database = args(2)
        If args.Length > 3 Then browser.InitialPath = args(3)
        If args.Length > 4 Then browser.Language = args(4)
        Console.WriteLine(browser.DisplayFolderBrowser())
    End Sub
End Module
