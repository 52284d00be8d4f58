// Stand-in for the way SolidWorks raises an add-in's events (application, documents, model
// views): each handler is called in turn; one that fails is reported and the others still run,
// as SolidWorks goes on after a failing handler (SwHost does the same for a callback).
using System;
using System.Reflection;

namespace SolidWorks.Interop.Impl
{
    internal static class SwEvents
    {
        /// <summary>Calls the event's handlers with the arguments; a handler's error is printed
        /// (<c>event &lt;name&gt; failed: &lt;message&gt;</c>, the name from the delegate type,
        /// e.g. ActiveDocChangeNotify). Returns the last result a handler gave (null: none).</summary>
        internal static object Raise(Delegate handlers, params object[] args)
        {
            object result = null;
            if (handlers == null)
                return null;
            foreach (Delegate handler in handlers.GetInvocationList())
            {
                try
                {
                    result = handler.DynamicInvoke(args);
                }
                catch (TargetInvocationException ex)
                {
                    string name = handler.GetType().Name;
                    name = name.Substring(name.IndexOf('_') + 1).Replace("EventHandler", "");
                    Console.WriteLine("event " + name + " failed: " + ex.InnerException.Message);
                }
            }
            return result;
        }
    }
}
