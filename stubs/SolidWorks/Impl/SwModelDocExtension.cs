// Stand-in for the SolidWorks ModelDocExtension of a document.
using System;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        public bool DeleteAttachment(string FileName) => throw new NotImplementedException();

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        public int GetAttachmentCount() => throw new NotImplementedException();

        public object GetAttachments(ref object Attachments) => throw new NotImplementedException();

        public object GetCoordinateSystemTransformByName(string NameIn) => throw new NotImplementedException();

        public object GetLastFeatureAdded() => throw new NotImplementedException();

        public object GetOLEObjects(int Options) => throw new NotImplementedException();

        public bool InsertAttachment(string FileName, bool Link) => throw new NotImplementedException();

        public TableAnnotation InsertGeneralTableAnnotation(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns) => throw new NotImplementedException();

        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption) => throw new NotImplementedException();
    }
}
