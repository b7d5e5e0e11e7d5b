/*
 * Records one output-complete event with its output ID, typed as OutputComplete by the base
 * constructor.
 */
namespace POSDynamicXMLTest.TestEngine {
    public class OutputCompleteStatistics : EventStatistics {
        private int _outputID = 0;

        public OutputCompleteStatistics(int outputID) : base(EEventType.OutputComplete) {
            _outputID = outputID;
        }

        public int OutputID {
            get { return _outputID; }
        }
    }
}
