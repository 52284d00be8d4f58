// Stand-in for a SolidWorks Annotation: its position.
using System;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly double[] position;

        public SwAnnotation(double[] position)
        {
            this.position = position;
        }

        public bool DeSelect() => throw new NotImplementedException();

        public object GetAttachedEntities3() => throw new NotImplementedException();

        public int GetAttachedEntityCount3() => throw new NotImplementedException();

        public object GetAttachedEntityTypes() => throw new NotImplementedException();

        public string GetName() => throw new NotImplementedException();

        public object GetNext() => throw new NotImplementedException();

        public object GetNext3() => throw new NotImplementedException();

        public object GetPosition() => position;

        public object GetSpecificAnnotation() => throw new NotImplementedException();

        public object GetTextFormat(int Index) => throw new NotImplementedException();

        public bool IsDangling() => throw new NotImplementedException();

        public bool LoadStyle(string StyleName) => throw new NotImplementedException();

        public object Owner { get { throw new NotImplementedException(); } }

        public int OwnerType { get { throw new NotImplementedException(); } }

        public bool Select2(bool AllowMultiSelect, int Mark) => throw new NotImplementedException();

        public bool Select3(bool AllowMultiSelect, object Data) => throw new NotImplementedException();

        public object SetLeader3(int LeaderStyle, int LeaderSide, bool SmartArrowHeadStyle, bool Perpendicular, bool AllAttached, bool Bent) => throw new NotImplementedException();

        public bool SetName(string NameIn) => throw new NotImplementedException();

        public bool SetPosition(double X, double Y, double Z) => throw new NotImplementedException();

        public bool SetStyleName(string StyleName) => throw new NotImplementedException();

        public bool SetTextFormat(int Index, bool UseDoc, object TextFormat) => throw new NotImplementedException();
    }
}
