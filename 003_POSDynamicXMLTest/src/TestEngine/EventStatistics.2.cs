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
        /// Unlike StatusUpdateStatistics, this passes EEventType.None to the base, so a data event
        /// is not recorded under a distinct event type.
        /// </summary>
        public DataEventStatistics( int status )
            : base( EEventType.None ) {
            
                _status = status;
        }

        public int Status {
            get {
                return _status;
            }
        }
    }
}
