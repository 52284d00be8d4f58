// Stand-in for SolidWorksTools.File.BitmapHandler of the SolidWorks add-in template: writes an
// embedded bitmap to a temporary file so that the host can load it by name.
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace SolidWorksTools.File
{
    public class BitmapHandler : IDisposable
    {
        private readonly List<string> files = new List<string>();

        public string CreateFileFromResourceBitmap(string fileName, Assembly assembly)
        {
            using (Stream stream = assembly.GetManifestResourceStream(fileName))
            {
                if (stream == null)
                    return "";
                string path = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(Path.GetTempFileName()) + "_" + fileName);
                using (FileStream output = System.IO.File.Create(path))
                    stream.CopyTo(output);
                files.Add(path);
                return path;
            }
        }

        public void Dispose()
        {
            foreach (string path in files)
            {
                try { System.IO.File.Delete(path); } catch (IOException) { }
            }
            files.Clear();
        }
    }
}
