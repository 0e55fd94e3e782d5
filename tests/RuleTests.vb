''' <summary>
''' The rules that the jobs rest on: the language codes and the choice of icon colour.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Only the traditional and simplified Chinese tags and Brazilian Portuguese are known among
    ''' the "zh" and "pt" codes; the rest, and "", give English.
    ''' </summary>
    <Theory>
    <InlineData("zh-hant-tw", "cht")>
    <InlineData("zh-hans", "chs")>
    <InlineData("zh-tw", "eng")>
    <InlineData("pt-br", "ptb")>
    <InlineData("pt-pt", "eng")>
    <InlineData("", "eng")>
    Public Sub LanguageCodesMapByPrefix(ByVal iso As String, ByVal language As String)
        Assert.Equal(language, New frmBrowseFolders().LanguageISOToLanguage(iso))
    End Sub

    ''' <summary>
    ''' A default colour is found as itself, an equal colour that is not the same known colour by
    ''' the search, and no colours give 0; the index follows the image list's layout.
    ''' </summary>
    <Fact>
    Public Sub TheNearestDefaultColourAndItsIcon()
        Dim generator As New IconGenerator
        Assert.Equal(0, generator.GetNearestDefaultColor(Color.Green))
        generator.DefaultColors = {Color.Blue, Color.Red, Color.Yellow, Color.Black}
        Assert.Equal(2, generator.GetNearestDefaultColor(Color.Yellow))
        Assert.Equal(1, generator.GetNearestDefaultColor(Color.FromArgb(255, 0, 0)))
        Assert.Equal(41, generator.GetNearestIconIndex(IconGenerator.IconEntryType.RecordFolder, IconGenerator.IconNodeState.Opened, Color.Yellow, IconGenerator.IconOverlays.Shortcut))
    End Sub
End Class
