using System;

namespace POSDynamicXMLTest.TestEngine {
    /// <summary>
    /// Stores statistical values of device events which might be checked
    /// from an external script
    /// </summary>
    public class EventStatistics {
        private EEventType _eventType = EEventType.None;
        /// <summary>
        /// Timestamp when this event was received
        /// </summary>
        private DateTime _receivedStamp = DateTime.Now;

        /// <summary>
        /// The type is fixed at construction and has no setter, so subclasses pass their own type
        /// to the base constructor.
        /// </summary>
        public EventStatistics(EEventType eventType) {
            _eventType = eventType;
        }

        /// <summary>
        /// The type of POS-for.Net event, which is stored in this object, e.g. OutputComplete event
        /// </summary>
        public EEventType EventType {
            get { return _eventType; }
        }

        /// <summary>
        /// Timestamp when this event was received
        /// </summary>
        public DateTime ReceivedStamp {
            get { return _receivedStamp; }
        }
    }
}
