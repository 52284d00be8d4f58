namespace DraveTra.QuaviRen
{
    /// <summary>
    /// Whether a drawing text is translated or kept (TranslateItem.Mode, stored as its number).
    /// </summary>
    public enum TranslateItemMode_e
    {
        TranslateItemMode_Translate = 0,
        TranslateItemMode_DontTranslate = 1
    }
}
