/*
 * A sink for DFeatMgrViewEvents notifications: each of its three methods passes its ref argument
 * to the matching public delegate field and returns that delegate's result, or 0 when the field is
 * null. The constructor is internal, so only code in this assembly creates it, and it starts with
 * a zero cookie and no delegates.
 */
namespace SldWorks
{
    using System.Runtime.InteropServices;
    
    
    // Event support class for EventType: DFeatMgrViewEvents
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class DFeatMgrViewEvents_SinkHelper : DFeatMgrViewEvents
    {
        public int m_dwCookie;
        
        public DFeatMgrViewEvents_ActivateNotifyEventHandler m_ActivateNotifyDelegate;
        
        public DFeatMgrViewEvents_DeactivateNotifyEventHandler m_DeactivateNotifyDelegate;
        
        public DFeatMgrViewEvents_DestroyNotifyEventHandler m_DestroyNotifyDelegate;
        
        public int ActivateNotify(ref object a)
        {
            // Without this check, an event nobody subscribed to would throw NullReferenceException
            // instead of returning 0.
            if ((this.m_ActivateNotifyDelegate != null))
            {
                // Passing a by ref lets the handler replace the argument and have the caller see
                // the new value.
                return this.m_ActivateNotifyDelegate(ref a);
            }
            else
            {
                return 0;
            }
        }
        
        public int DeactivateNotify(ref object a)
        {
            if ((this.m_DeactivateNotifyDelegate != null))
            {
                return this.m_DeactivateNotifyDelegate(ref a);
            }
            else
            {
                return 0;
            }
        }
        
        public int DestroyNotify(ref object a)
        {
            if ((this.m_DestroyNotifyDelegate != null))
            {
                return this.m_DestroyNotifyDelegate(ref a);
            }
            else
            {
                return 0;
            }
        }
        
        internal DFeatMgrViewEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ActivateNotifyDelegate = null;
            m_DeactivateNotifyDelegate = null;
            m_DestroyNotifyDelegate = null;
        }
    }
}
