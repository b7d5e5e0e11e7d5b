using System.Windows.Forms;

namespace POSDynamicXMLTest.TestEngine {
    /// <summary>
    /// Holds the terminal status from one status-update event; it is fixed at construction and
    /// read-only afterwards.
    /// </summary>
    public class StatusUpdateStatistics : EventStatistics {
        private int _status = 0;

        ///
        /// Crée une StatusUpdateStatistics
        ///
        /// <param name = "status">Statut de la borne</param>
        public StatusUpdateStatistics( int status )
            : base( EEventType.StatusUpdate ) {
            
                _status = status;
        }

        public int Status {
            get {return _status;}
        }

    }

    public class DataEventStatistics : EventStatistics {
        private int _status = 0;

        /// <summary>
        /// Like StatusUpdateStatistics, this passes its own event type, EEventType.DataEvent, to
        /// the base, so the filters that match by event type find data events.
        /// </summary>
        public DataEventStatistics( int status )
            : base( EEventType.DataEvent ) {
            
                _status = status;
        }

        public int Status {
            get {
                return _status;
            }
        }
    }
}
