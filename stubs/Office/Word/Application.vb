' Stand-in for Word (Microsoft.Office.Interop.Word): the Application interface; CreateObject("Word.Application") makes an ApplicationClass.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3001"), CoClass(GetType(ApplicationClass))>
    Public Interface Application
        Inherits _Application
    End Interface
End Namespace
