// Stand-in for the SolidWorks Document Manager application: opens the stand-in's XML document
// files (the same form that SwDocument reads and writes) without SolidWorks.
using System;
using System.IO;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    public class DmApplication : SwDMApplication
    {
        /// <summary>Major release counted from 1992 (31 = 2023), as SwApplication's revision.</summary>
        public int Revision { get; set; } = 31;

        public SwDMDocument GetDocument(string FullPathName, SwDmDocumentType docType, bool allowReadOnly, out SwDmDocumentOpenError result)
        {
            if (!File.Exists(FullPathName))
            {
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorFileNotFound;
                return null;
            }
            bool readOnly = (File.GetAttributes(FullPathName) & FileAttributes.ReadOnly) != 0;
            if (readOnly && !allowReadOnly)
            {
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorFileReadOnly;
                return null;
            }
            SwDocument document;
            try
            {
                document = SwDocument.Load(null, FullPathName);
            }
            catch (InvalidOperationException)
            {
                result = SwDmDocumentOpenError.swDmDocumentOpenErrorNonSW;
                return null;
            }
            result = SwDmDocumentOpenError.swDmDocumentOpenErrorNone;
            return new DmDocument(this, document, readOnly);
        }

        public int GetLatestSupportedFileVersion() => Revision;
    }
}
