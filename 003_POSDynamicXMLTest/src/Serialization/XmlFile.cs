using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace POSDynamicXMLTest.Serialization
{
    /// <summary>
    /// Reads and writes the XML files of the tool: specifications and call lists.
    /// </summary>
    internal static class XmlFile
    {
        /// <summary>
        /// Opens the file even when it does not exist, so a missing file throws.
        /// </summary>
        public static T Read<T>(string path)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(T));
            FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read);
            XmlReaderSettings settings = new XmlReaderSettings();
            // Ignoring the DTD and clearing the resolver stops the file from loading external
            // entities or documents.
            settings.DtdProcessing = DtdProcessing.Ignore;
            settings.XmlResolver = null;
            XmlReader reader = XmlReader.Create(fs, settings);
            try
            {
                return (T)serializer.Deserialize(reader);
            }
            finally
            {
                reader.Close();
                fs.Close();
            }
        }

        /// <summary>
        /// The old file is deleted first so that a shorter new document leaves no trailing bytes
        /// from the previous one.
        /// </summary>
        public static void Write(object document, string fileAndPath)
        {
            XmlSerializer serializer = new XmlSerializer(document.GetType());
            if (File.Exists(fileAndPath))
            {
                File.Delete(fileAndPath);
            }
            // The stream is not closed if Serialize throws.
            FileStream aFile = new FileStream(fileAndPath, FileMode.OpenOrCreate, FileAccess.Write);
            serializer.Serialize(aFile, document);
            aFile.Close();
        }
    }
}
