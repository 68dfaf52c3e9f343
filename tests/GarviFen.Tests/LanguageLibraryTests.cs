/*
 * Exercises the static LanguageLibrary against XML language files written into a fresh temporary
 * directory, then checks which language becomes current and what LanguageExists returns. Because
 * Languages is shared static state, the constructor empties it before each test.
 */
using System;
using System.IO;
using GarviFen;
using Xunit;

namespace GarviFen.Tests
{
    public class LanguageLibraryTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance per test, so each test gets its own directory.
        /// </summary>
        readonly string m_dir = Path.Combine(Path.GetTempPath(), "garvifen-" + Guid.NewGuid().ToString("N"));

        public LanguageLibraryTests()
        {
            Directory.CreateDirectory(m_dir);
            // Without this, entries left by an earlier test would break counts such as the 2
            // asserted below.
            LanguageLibrary.Languages.Clear();
        }

        public void Dispose()
        {
            // The recursive delete also removes the written XML files.
            Directory.Delete(m_dir, true);
        }

        void Write(string file, string localName)
        {
            File.WriteAllText(Path.Combine(m_dir, file),
                "<?xml version=\"1.0\"?><Language><LocalName>" + localName + "</LocalName></Language>");
        }

        [Fact]
        public void InitialiseSelectsTheNamedLanguageAndKeepsTheDefaultForAnUnknownOne()
        {
            Write("de.xml", "Deutsch");
            Write("en.xml", "English");
            Language fallback = new Language();

            LanguageLibrary.Initialise(m_dir, fallback, "Deutsch");
            Assert.Equal("Deutsch", LanguageLibrary.CurrentLanguage.LocalName);
            // Two files were written, giving one entry per file.
            Assert.Equal(2, LanguageLibrary.Languages.Count);

            LanguageLibrary.Initialise(m_dir, fallback, "Klingon");
            Assert.Same(fallback, LanguageLibrary.CurrentLanguage);
            // -1 means no match, so the lowercase spelling is not found.
            Assert.Equal(-1, LanguageLibrary.LanguageExists("deutsch"));
        }

        [Fact]
        public void AFileWithoutLocalNameCountsAsEnglish()
        {
            File.WriteAllText(Path.Combine(m_dir, "x.xml"), "<?xml version=\"1.0\"?><Language />");
            LanguageLibrary.InitialiseLanguageLibrary(m_dir, new Language());
            // Index 0 is the single loaded entry, so a missing LocalName yields "English".
            Assert.Equal(0, LanguageLibrary.LanguageExists("English"));
        }

        [Fact]
        public void AFileDeclaringADoctypeIsRefused()
        {
            File.WriteAllText(Path.Combine(m_dir, "x.xml"),
                "<?xml version=\"1.0\"?><!DOCTYPE Language [<!ENTITY e \"x\">]><Language><LocalName>&e;</LocalName></Language>");
            // ThrowsAny also passes for derived exception types.
            Assert.ThrowsAny<InvalidOperationException>(() => LanguageLibrary.InitialiseLanguageLibrary(m_dir, new Language()));
        }
    }
}
