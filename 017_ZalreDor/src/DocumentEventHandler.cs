/*
 * Connects a SolidWorks document's events to parameterless public methods of a handler subclass,
 * found by reflection through a fixed table of event and method names. AttachEventHandlers picks
 * the event interface from the document type, binds each event that has a matching method, and
 * records every binding. DetachEventHandlers removes the recorded bindings and then calls the
 * add-in's DetachModelEventHandler for the document.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace ZalreDor
{
    /// <summary>
    /// Base of the per-document handlers: attaches the document's events (part, assembly or
    /// drawing events) to the handler's methods of the same meaning (OnDestroy, OnNewSelection,
    /// ...), where the handler has one.
    /// </summary>
    public class DocumentEventHandler
    {
        /// <summary>
        /// Events not listed here, or listed but with no matching method on the handler, are
        /// skipped.
        /// </summary>
        private static readonly Dictionary<string, string> HandlerNames = new Dictionary<string, string>
        {
            { "ActiveConfigChangePostNotify", "OnActiveConfigChangePostNotify" },
            { "DestroyNotify", "OnDestroy" },
            { "FileReloadNotify", "OnFileReload" },
            { "NewSelectionNotify", "OnNewSelection" },
        };

        protected ISldWorks iSwApp;
        protected ModelDoc2 document;
        protected SwAddin userAddin;
        /// <summary>
        /// Holds each bound event with its delegate, so detaching removes exactly the delegates
        /// that were added.
        /// </summary>
        private readonly List<KeyValuePair<EventInfo, Delegate>> attached = new List<KeyValuePair<EventInfo, Delegate>>();

        public DocumentEventHandler(ModelDoc2 modDoc, SwAddin addin)
        {
            document = modDoc;
            userAddin = addin;
            iSwApp = userAddin.SwApp;
        }

        private Type EventInterface()
        {
            // Parts, assemblies and drawings get an event interface; any other type yields null,
            // and Attach then returns false without binding anything.
            switch ((swDocumentTypes_e)document.GetType())
            {
                case swDocumentTypes_e.swDocPART: return typeof(DPartDocEvents_Event);
                case swDocumentTypes_e.swDocASSEMBLY: return typeof(DAssemblyDocEvents_Event);
                case swDocumentTypes_e.swDocDRAWING: return typeof(DDrawingDocEvents_Event);
                default: return null;
            }
        }

        public virtual bool AttachEventHandlers()
        {
            Type events = EventInterface();
            if (events == null)
                return false;
            foreach (EventInfo info in events.GetEvents())
            {
                // Only public instance methods with no parameters match, and GetType() is the
                // runtime subclass, so methods declared there are found.
                MethodInfo method = HandlerNames.TryGetValue(info.Name, out string name) ? GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.Public, null, Type.EmptyTypes, null) : null;
                if (method == null)
                    continue;
                // CreateDelegate throws if the method's signature does not fit the event's
                // delegate type.
                Delegate handler = Delegate.CreateDelegate(info.EventHandlerType, this, method);
                info.AddEventHandler(document, handler);
                attached.Add(new KeyValuePair<EventInfo, Delegate>(info, handler));
            }
            return true;
        }

        public virtual bool DetachEventHandlers()
        {
            foreach (KeyValuePair<EventInfo, Delegate> entry in attached)
                entry.Key.RemoveEventHandler(document, entry.Value);
            // Clearing lets a later Attach start fresh; without it, a second Detach would try to
            // remove the same handlers again.
            attached.Clear();
            userAddin.DetachModelEventHandler(document);
            return true;
        }
    }
}
