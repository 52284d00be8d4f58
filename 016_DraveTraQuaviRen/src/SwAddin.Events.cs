using SolidWorks.Interop.sldworks;

namespace DraveTra.QuaviRen
{
    public partial class SwAddin
    {
        /// <summary>
        /// Lets the user place an inserted note block with the mouse.
        /// </summary>
        public DraveTraLibrary.cDragSWXObject DragSWXObject = null;

        /// <summary>
        /// Hands the application's notifications to the On... methods.
        /// </summary>
        public void AttachSwEvents()
        {
            iSwApp.ActiveDocChangeNotify += OnDocChange;
            iSwApp.DocumentLoadNotify2 += OnDocLoad;
            iSwApp.FileNewNotify2 += OnFileNew;
            iSwApp.ActiveModelDocChangeNotify += OnModelChange;
        }

        public void DetachSwEvents()
        {
            iSwApp.ActiveDocChangeNotify -= OnDocChange;
            iSwApp.DocumentLoadNotify2 -= OnDocLoad;
            iSwApp.FileNewNotify2 -= OnFileNew;
            iSwApp.ActiveModelDocChangeNotify -= OnModelChange;
        }
    }
}
