/*
 * Base for script classes that run an operation inside a named trace activity and return an error
 * result instead of letting any exception escape. The static constructor gives each closed generic
 * type a logger named after the assembly of T.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    public abstract class KfxScript<T>
    {
        static KfxScript()
        {
            Logger = Diagnostics.Logger.GetAssemblyLogger<T>();
        }

        protected static Diagnostics.Logger Logger { get; private set; }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "We have to catch exceptions to pass correct error codes back to the COM client")]
        protected KfxReturnValue PerformOperation(string operationName, Func<KfxReturnValue> operation)
        {
            // initial error state
            var actionResult = KfxReturnValue.KFX_REL_ERROR;

            using (Logger.StartNewActivity(operationName))
            {
                try
                {
                    // If operation throws, actionResult keeps KFX_REL_ERROR and the full exception
                    // text is logged as an error, so the caller receives that value instead of the
                    // exception.
                    actionResult = operation();
                }
                catch (Exception ex)
                {
                    Logger.LogError(ex.ToString());
                }
                Logger.LogVerbose("KC result: {0}", actionResult);
            }

            return actionResult;
        }
    }
}
