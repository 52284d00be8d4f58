namespace DraveTra.PWBom
{
    /// <summary>
    /// Kinds of a bill-of-materials property (BomProperty): where its value comes from.
    /// </summary>
    public enum PropertyType_e
    {
        PropertyType_Unknown,
        PropertyType_PlainText,
        PropertyType_BOMField,
        PropertyType_CustomInfo,
        PropertyType_CustomInfoSheet,
        PropertyType_PWBomFunction
    }
}
