/*
 * Holds one BOM property as a type tag, a raw payload string and a value string. A property is
 * filled either through TrySetTypedValue, which maps a type name to a PropertyType_e and stores
 * the text as payload, or through SetPlainText, which stores the text as both payload and value.
 * The getters then read back the tag, payload and value.
 */
using System;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorksTools;
using SolidWorksTools.File;
using System.Runtime.CompilerServices;
using DraveTra.PWBom;
namespace BomProperties
{
    class BomProperty
    {
        private PropertyType_e propertyType;
        private string payload;
        private string value;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public BomProperty()
        {
            // Both strings start empty rather than null, so an unset property reads back "" with
            // PropertyType_Unknown.
            payload = "";
            value            = "";
            propertyType            = PropertyType_e.PropertyType_Unknown;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TrySetTypedValue(string typeName, string text)
        {
                        // Matching ignores case, so "bomField" selects BOMFIELD; a null typeName
                        // throws.
                        switch(typeName.ToUpper()) 
            {
                case "BOMFIELD":
                    propertyType = PropertyType_e.PropertyType_BOMField;
                    break;
                case "CUSTOMINFO":
                    propertyType = PropertyType_e.PropertyType_CustomInfo;
                    break;
                case "CUSTOMINFOSHEET":
                    propertyType = PropertyType_e.PropertyType_CustomInfoSheet;
                    break;
                case "PWBOMFUNCTION":
                    propertyType = PropertyType_e.PropertyType_PWBomFunction;
                    break;
                default:
                    {
                    // An unknown name returns before the payload is assigned, leaving the earlier
                    // type and payload as they were.
                    return false;
                    }
            }

            // Value is not changed here and keeps what it held before.
            payload = text;
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool SetPlainText(string text)
        {
            propertyType = PropertyType_e.PropertyType_PlainText;
            payload = text;
            // Plain text is its own value, so Value equals the payload.
            value = text;
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public PropertyType_e GetPropertyType()
        {
            return propertyType;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetPayload()
        {
            return payload;
        }

        public string Value
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return   value; }
        }
    }
}
