/*
 * Records one device error event as four integers fixed at construction and exposed read-only,
 * while the base class sets the type to error event and stamps the receive time.
 */
namespace POSDynamicXMLTest.TestEngine {
    public class ErrorEventStatistics : EventStatistics {
        private int _resultCode = 0;
        private int _resultCodeExtended = 0;
        private int _errorLocus = 0;
        private int _errorResponse = 0;

        public ErrorEventStatistics(int resultCode, int resultCodeExtended, int errorLocus, int errorResponse)
            : base(EEventType.ErrorEvent) {
            _resultCode = resultCode;
            _resultCodeExtended = resultCodeExtended;
            _errorLocus = errorLocus;
            _errorResponse = errorResponse;
        }

        public int ResultCode {
            get { return _resultCode; }
        }

        public int ResultCodeExtended {
            get { return _resultCodeExtended; }
        }

        public int ErrorLocus {
            get { return _errorLocus; }
        }

        /// <summary>
        /// In frmEventTrap this holds the response the handler wrote back, not a value from the
        /// device.
        /// </summary>
        public int ErrorResponse {
            get { return _errorResponse; }
        }
    }
}
