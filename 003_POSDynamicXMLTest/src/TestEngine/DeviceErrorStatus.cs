using System;

namespace POSDynamicXMLTest.TestEngine
{
    /// <summary>
    /// Class storing device erro results
    /// </summary>
    public class DeviceErrorStatus
    {        
        /// <summary>
        /// Result code stored in the driver
        /// </summary>
        public int ResultCode
        {
            get { return m_resultCode; }
            set { m_resultCode = value; }
        }

        /// <summary>
        /// Extended result code stored in the driver
        /// </summary>
        public int ResultCodeExtended
        {
            get { return m_resultCodeExtended; }
            set { m_resultCodeExtended = value; }
        }

        /// <summary>
        /// String returned by old method ErrorString
        /// </summary>
        public string ErrorString
        {
            // Never null unless a caller assigns null, because the backing field starts as an
            // empty string.
            get { return m_errorString; }
            set { m_errorString = value; }
        }

        /// <summary>
        /// Starts at zero, so a status whose codes were never set reads as result code 0 rather
        /// than an undefined value; the extended code also starts at zero.
        /// </summary>
        private int m_resultCode = 0;
        
        /// <summary>
        /// Extended error code stored
        /// </summary>
        private int m_resultCodeExtended = 0;

        /// <summary>
        /// Error string stored
        /// </summary>
        private string m_errorString = String.Empty;
    }
}
