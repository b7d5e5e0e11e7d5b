/*
 * Records one direct-I/O device event: the event number plus the integer and string the device
 * passed along, fixed at construction and exposed read-only.
 */
namespace POSDynamicXMLTest.TestEngine {
    public class DirectIOEventStatistics : EventStatistics {
        private int _eventNumber = 0;
        private int _data = 0;
        private string _string = string.Empty;

        public DirectIOEventStatistics(int eventNumber, int setData, string setString)
            : base(EEventType.DirectIOEvent) {
            _eventNumber = eventNumber;
            _data = setData;
            _string = setString;
        }

        public int EventNumber {
            get { return _eventNumber; }
        }

        /// <summary>
        /// Holds pData as it was when the recording handler ran.
        /// </summary>
        public int PassedBackData {
            get { return _data; }
        }

        public string PassedBackString {
            get { return _string; }
        }
    }
}
