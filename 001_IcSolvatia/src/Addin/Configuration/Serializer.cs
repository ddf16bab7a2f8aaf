using System.IO;
using System.Xml.Serialization;

namespace IcSolvatia.Addin.Configuration
{
    /// <summary>
    /// Reads and writes the configuration classes as XML files.
    /// </summary>
    public static class Serializer
    {
        /// <summary>
        /// Writes the object over the file, making its folder when it is missing.
        /// </summary>
        public static void Save<T>(T item, string path)
        {
            string folder = Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(folder))
            {
                Directory.CreateDirectory(folder);
            }

            using (FileStream stream = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                new XmlSerializer(typeof(T)).Serialize(stream, item);
            }
        }

        public static T Load<T>(string path)
        {
            using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read))
            {
                return (T)new XmlSerializer(typeof(T)).Deserialize(stream);
            }
        }

        /// <summary>
        /// Reads the file without locking it against other readers and writers.
        /// </summary>
        public static T LoadReadOnly<T>(string path)
        {
            using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                return (T)new XmlSerializer(typeof(T)).Deserialize(stream);
            }
        }
    }
}
