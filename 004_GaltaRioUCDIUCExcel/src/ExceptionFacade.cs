using System;
using System.Runtime.ExceptionServices;

namespace GaltaRio.UC.DI_UCExcel
{
    /// <summary>
    /// Hands an exception caught by the control on to its caller, with its own stack trace.
    /// </summary>
    internal static class ExceptionFacade
    {
        public static void ThrowException(Exception ex)
        {
            ExceptionDispatchInfo.Capture(ex).Throw();
        }
    }
}
