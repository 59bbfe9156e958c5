/*
 * Declares an exception type deriving from ApplicationException, whose constructors pass an
 * optional message and cause straight to the base class.
 */
using System;

namespace TmsnetPlugin
{
    public class TmsRenvevikKitToolException : ApplicationException
    {
        public TmsRenvevikKitToolException()
        {
        }

        public TmsRenvevikKitToolException(string message)
            : base(message)
        { 
        }

        /// <summary>
        /// Wraps a lower-level failure so it stays reachable through InnerException.
        /// </summary>
        public TmsRenvevikKitToolException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
