using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace GarviFen
{
    public class Language
    {
        /// <summary>
        /// A deserialized file without this element keeps this value.
        /// </summary>
        string m_languageName = "English";

        /// <summary>
        /// Holds the name of the Language
        /// </summary>
        public string LocalName
        {
            get { return m_languageName; }
            set { m_languageName = value; }
        }
    }

    public class LanguageLibrary
    {
        static Language m_currentLanguage = null;
        static List<Language> m_languages = new List<Language>();
        static List<Type> m_languageTypes = new List<Type>();

        public static void Initialise(string _dirPath, Language _default, string _language)
        {
            InitialiseLanguageLibrary(_dirPath, _default);
            int index = LanguageExists(_language);
            if (index != -1) // keep the default when the requested language was not loaded
            {
                CurrentLanguage = Languages[index];
            }
        }

        public static void InitialiseLanguageLibrary(string _dirPath, Language _default)
        {
            // Entries already in m_languages are kept across calls; only a later file with the
            // same LocalName replaces one.
            LanguageLibrary.m_languageTypes.Clear(); // clear language types previously added for safety
            // Only the default's runtime type is registered as an extra type, so files declaring
            // any other derived type fail to deserialize.
            LanguageLibrary.m_languageTypes.Add(_default.GetType()); // This ensures our new instance will deserialize to its own type
            // The default is never added to m_languages, so LanguageExists cannot find it by name
            // unless a file supplies that name.
            CurrentLanguage = _default; // assign default as the "current" language 

            // get an array of .xml files for loading from
            string[] files = Directory.GetFiles(_dirPath, "*.xml");

            XmlReaderSettings settings = new XmlReaderSettings();
            // DTDs are refused and no resolver is set, so a file cannot pull in external entities
            // or documents.
            settings.DtdProcessing = DtdProcessing.Prohibit;
            settings.XmlResolver = null;

            foreach (string file in files)
            {
                //open the language
                FileStream rStream = File.OpenRead(file);

                //create deserializer
                XmlSerializer xmlS = new XmlSerializer(typeof(Language), LanguageLibrary.m_languageTypes.ToArray());
                //deserialize language
                Language language;
                // Disposing the reader does not close rStream, so it stays open until
                // rStream.Close below; an exception while deserializing leaves the file open.
                using (XmlReader reader = XmlReader.Create(rStream, settings))
                {
                    language = (Language)xmlS.Deserialize(reader);
                }

                //check language exists if not add it to the Language List
                int i = LanguageExists(language.LocalName);
                if (i == -1) //-1 means not found
                {
                    LanguageLibrary.m_languages.Add(language);
                }
                else // else overwrite the old one
                {
                    LanguageLibrary.m_languages[i] = language;
                }

                //close language file
                rStream.Close();
            }
        }

        public static int LanguageExists(string _name)
        {
            for (int i = 0; i < m_languages.Count; ++i) //count index up to last item in list
            {
                // Matching is exact and case-sensitive; a null _name matches only a language whose
                // LocalName is null.
                if (m_languages[i].LocalName == _name)
                {
                    return i;
                }
            }

            return -1; // default return where no language found
        }

        //getters and setters
        public static Language CurrentLanguage
        {
            get { return m_currentLanguage; }
            set { m_currentLanguage = value; }
        }

        public static List<Language> Languages
        {
            get { return m_languages; }
            // Assigning null makes LanguageExists and InitialiseLanguageLibrary throw.
            set { m_languages = value; }
        }
    }
}
