using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace DX_STATA.Classes.Instrumentation
{
    /// <summary>
    /// Times the data layer's executions: ExecutionEnd writes the time since the matching
    /// ExecutionStart to the trace.
    /// </summary>
    public class InstrumentationFacade
    {
        private static Dictionary<string, DateTime> moStarted = new Dictionary<string, DateTime>();

        public static void ExecutionStart()
        {
            ExecutionStart(string.Empty);
        }

        public static void ExecutionStart(string sName)
        {
            moStarted[sName] = DateTime.Now;
        }

        public static void ExecutionEnd(string sName)
        {
            DateTime dtStarted;
            if (moStarted.TryGetValue(sName, out dtStarted))
            {
                Trace.WriteLine(sName + ": " + (DateTime.Now - dtStarted).TotalMilliseconds + " ms");
            }
        }
    }
}
