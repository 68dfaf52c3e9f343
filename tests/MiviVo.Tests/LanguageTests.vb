Imports GarviFen

Public Class LanguageTests

    Private Shared Sub WriteLanguage(sDir As String, sFile As String, sLocalName As String, sTitle As String)
        File.WriteAllText(Path.Combine(sDir, sFile),
            "<?xml version=""1.0""?><Language xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:type=""ApplicationStrings"">" &
            "<LocalName>" & sLocalName & "</LocalName><AppTitle>" & sTitle & "</AppTitle></Language>")
    End Sub

    ''' <summary>The files of the Languages folder load as ApplicationStrings, as frmMDIMain.InitialiseLanguage
    ''' loads them, and a later file with the same LocalName replaces the earlier one.</summary>
    <Fact>
    Public Sub LanguageFilesLoadAsApplicationStringsAndALaterFileReplacesTheEarlier()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "lang-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Try
            LanguageLibrary.Languages.Clear()
            WriteLanguage(sDir, "Francais.xml", "Francais", "Titre")
            LanguageLibrary.Initialise(sDir, New ApplicationStrings(), "Francais")
            Assert.Equal("Titre", DirectCast(LanguageLibrary.CurrentLanguage, ApplicationStrings).AppTitle)

            WriteLanguage(sDir, "Francais2.xml", "Francais", "Nouveau titre")
            File.Delete(Path.Combine(sDir, "Francais.xml"))
            LanguageLibrary.Initialise(sDir, New ApplicationStrings(), "Francais")
            Assert.Equal(1, LanguageLibrary.Languages.Count)
            Assert.Equal("Nouveau titre", DirectCast(LanguageLibrary.CurrentLanguage, ApplicationStrings).AppTitle)

            ' A language that no file supplies keeps the English defaults of ApplicationStrings.
            LanguageLibrary.Initialise(sDir, New ApplicationStrings(), "English")
            Assert.Equal(New ApplicationStrings().AppTitle, DirectCast(LanguageLibrary.CurrentLanguage, ApplicationStrings).AppTitle)
        Finally
            Directory.Delete(sDir, True)
        End Try
    End Sub

End Class
