using DraveTraLibrary;

namespace DraveTra.QuaneRa
{
    public partial class SwAddin
    {
        /// <summary>
        /// Lets the user place an inserted Wst block with the mouse.
        /// </summary>
        private cDragSWXObject mDragSWXObject;

        /// <summary>
        /// Hands the application's notifications to OnDocChange, OnDocLoad and OnFileNew.
        /// </summary>
        public bool AttachSwEvents()
        {
            m_SldWorks.ActiveDocChangeNotify += OnDocChange;
            m_SldWorks.DocumentLoadNotify2 += OnDocLoad;
            m_SldWorks.FileNewNotify2 += OnFileNew;
            return true;
        }

        public bool DetachSwEvents()
        {
            m_SldWorks.ActiveDocChangeNotify -= OnDocChange;
            m_SldWorks.DocumentLoadNotify2 -= OnDocLoad;
            m_SldWorks.FileNewNotify2 -= OnFileNew;
            return true;
        }

        /// <summary>
        /// Menu "Deaktiviere": the add-in stops following the documents' events.
        /// </summary>
        public void ProcessMenuItem4()
        {
            DetachEventHandlers();
        }

        /// <summary>
        /// Menu "Aktiviere": the add-in follows the documents' events again.
        /// </summary>
        public void ProcessMenuItem9()
        {
            DetachEventHandlers();
            AttachEventHandlers();
        }
    }
}
