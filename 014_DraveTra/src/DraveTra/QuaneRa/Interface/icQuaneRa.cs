#pragma warning disable

namespace DraveTra.QuaneRa.Interface
{
    using DraveTra.QuaneRa.Kernel;
    using SolidWorks.Interop.sldworks;
    using SolidWorks.Interop.swconst;
    
    
    /// <summary>
    /// SolidWorks Surface Finish symbol Kernel interface class.
    /// This class define methods that defined into IQuaneRa
    /// interface.
    /// </summary>
    public class icQuaneRa : IQuaneRa
    {
        /// --------------------------------------------------------------------------------
        /// <summary>   SolidWorks icQuaneRa kernel interface class. </summary>
        /// --------------------------------------------------------------------------------
        private cSurfaceFinish QuaneRa;

        /// --------------------------------------------------------------------------------
        /// <summary>   SolidWorks application object. </summary>
        /// --------------------------------------------------------------------------------
        private object swApp;

        /// --------------------------------------------------------------------------------
        /// <summary>   Default constructor. </summary>
        /// --------------------------------------------------------------------------------
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public icQuaneRa(object swapp, bool silent_batch_mode = false)
        {
            this.swApp = swapp;
            if ((swapp != null))
            {
                // The kernel is built only when an application object is given; with a null swapp
                // every interface call returns false instead of throwing.
                this.QuaneRa = new cSurfaceFinish(((SldWorks)(swapp)), null, silent_batch_mode, false);
            }
        }

        /// --------------------------------------------------------------------------------
        /// <summary>   Creates a surface finish symbols on a model. </summary>
        /// 
        /// <param name="INIFilename">          Filename of the ini file. </param>
        /// <param name="AllSheets">            true to all sheets. </param>
        /// 
        /// <returns>   true if it succeeds, false if it fails. </returns>
        /// --------------------------------------------------------------------------------
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        bool IQuaneRa.CreateSymbols(string INIFilename, bool AllSheets)
        {
            if (((this.QuaneRa != null) 
                        && (this.swApp != null)))
            {
                // The active document is fetched on every call rather than cached, so each call
                // works on whichever model is active at that moment.
                IModelDoc2 swmodeld = (IModelDoc2)((ISldWorks)(this.swApp)).ActiveDoc;
                if ((swmodeld == null))
                {
                    return false;
                }
                // Settings are read against the active document, so a failed read stops the call
                // before any symbol options are touched or symbols are created.
                if ((this.QuaneRa.GetOptions.readsettings(swmodeld, INIFilename) == false))
                {
                    return false;
                }
                // Main symbol options are initialised only after the settings file has been read,
                // since they are built from those settings; swapping these two steps would build
                // them from stale or default values.
                this.QuaneRa.Init_MainSymbolOption();
                // UseAllSheets is set after the options are initialised, so the caller's choice is
                // not overwritten by the settings file or by the initialisation.
                this.QuaneRa.GetOptions.UseAllSheets = AllSheets;
                return this.QuaneRa.CreateSymbols();
            }
            return false;
        }

        /// --------------------------------------------------------------------------------
        /// <summary>   Updates a surface finish symbols on a model. </summary>
        /// 
        /// <param name="INIFilename">          Filename of the ini file. </param>
        /// <param name="AllSheets">            true to all sheets. </param>
        /// 
        /// <returns>   true if it succeeds, false if it fails. </returns>
        /// --------------------------------------------------------------------------------
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        bool IQuaneRa.UpdateSymbols(string INIFilename, bool AllSheets)
        {
            if (((this.QuaneRa != null) 
                        && (this.swApp != null)))
            {
                // Update follows the same order as create: read settings, initialise options, then
                // apply the sheet choice, so both calls see the same options.
                IModelDoc2 swmodeld = (IModelDoc2)((ISldWorks)(this.swApp)).ActiveDoc;
                if ((swmodeld == null))
                {
                    return false;
                }
                if ((this.QuaneRa.GetOptions.readsettings(swmodeld, INIFilename) == false))
                {
                    return false;
                }
                this.QuaneRa.Init_MainSymbolOption();
                this.QuaneRa.GetOptions.UseAllSheets = AllSheets;
                return this.QuaneRa.Update();
            }
            return false;
        }

        /// --------------------------------------------------------------------------------
        /// <summary>   Remove surface finish symbols on a model. </summary>
        /// 
        /// <param name="AllSheets">            true to all sheets. </param>
        /// 
        /// <returns>   true if it succeeds, false if it fails. </returns>
        /// --------------------------------------------------------------------------------
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        bool IQuaneRa.RemoveSymbols(bool AllSheets)
        {
            if (((this.QuaneRa != null) 
                        && (this.swApp != null)))
            {
                IModelDoc2 swmodeld = (IModelDoc2)((ISldWorks)(this.swApp)).ActiveDoc;
                if ((swmodeld == null))
                {
                    return false;
                }
                // Removal needs no settings file, so only the sheet choice is applied before
                // symbols are removed.
                this.QuaneRa.GetOptions.UseAllSheets = AllSheets;
                this.QuaneRa.RemoveSymbols();
                // The result of RemoveSymbols is not checked, so any call that reaches this point
                // reports success.
                return true;
            }
            return false;
        }

        /// --------------------------------------------------------------------------------
        /// <summary>   Finaliser. </summary>
        /// --------------------------------------------------------------------------------
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        ~icQuaneRa()
        {
            // Only the reference to the kernel is dropped here; no SolidWorks object is released
            // or closed.
            this.QuaneRa = null;
        }
    }
}
